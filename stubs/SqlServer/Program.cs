// Stand-in for Microsoft SQL Server: a small server on 127.0.0.1 that speaks TDS as System.Data.SqlClient
// (Mono 6.8) talks it, keeping each database in one SQLite file. Programs and tests reach it through their own
// connection settings ("Data Source=127.0.0.1,14330;Initial Catalog=X;User ID=sa;Password=x"); CI sets
// DUE_SQLSERVER=127.0.0.1,<port> for them.
//
//   mono SqlServer.exe --port 14330 --data <data folder> --schemas <repository root> [--schemas more] [--log]
//   prints "listening 127.0.0.1:14330" when ready.
//
// Protocol: PRELOGIN (answers ENCRYPT_NOT_SUP: no TLS; a client with Encrypt=true is refused), LOGIN7 (any user and
// password; the database comes from the login, "master" when none), SQL batch, RPC (sp_executesql with typed
// parameters; named stored procedures with input/output parameters and a return value), transaction manager
// requests (begin, commit, rollback, save), attention, connection reset. Answers: LOGINACK, ENVCHANGE, INFO, ERROR,
// COLMETADATA/ROW (int, bigint, smallint, tinyint, bit, decimal/numeric, money, float, real, datetime (also for
// date/datetime2), nvarchar (all character types; nvarchar(max) as PLP), varbinary, uniqueidentifier), DONE,
// DONEINPROC, DONEPROC, RETURNSTATUS, RETURNVALUE. Not supported: prepared statements (sp_prepare/sp_execute),
// cursors, MARS, bulk copy, table-valued parameters, Windows authentication.
//
// Databases: <data>/<Name>.sqlite. A database named X exists when it has a file, or when a schema file
// X.schema.sql is found (recursively, skipping bin/obj) under a --schemas folder; then its file is created from
// that schema the first time it is opened (login, USE) or created (CREATE DATABASE). master/tempdb/model/msdb
// always exist (empty). Schema files: batches separated by lines holding only GO, in the T-SQL subset below.
//
// T-SQL subset (everything else is handed to SQLite as written, after the translations listed):
// - Statements: SELECT (incl. SELECT @v = expr, SELECT ... INTO t, WITH cte), INSERT (VALUES/SELECT; INSERT
//   without INTO), UPDATE (SQLite UPDATE ... FROM form), DELETE (DELETE t WHERE ... without FROM), TRUNCATE TABLE,
//   DECLARE @v type [= expr], SET @v = expr (+= etc.), SET NOCOUNT/FMTONLY ON|OFF (other SET options ignored),
//   IF [NOT] EXISTS (...) / IF cond ... ELSE ..., BEGIN ... END, WHILE/BREAK/CONTINUE, BEGIN TRY/CATCH with
//   ERROR_MESSAGE()/ERROR_NUMBER(), RETURN [n], PRINT, RAISERROR(msg, severity, state, args), THROW,
//   EXEC[UTE] [@r =] proc [@p =] value [OUTPUT], ..., EXEC sp_executesql, EXEC('sql') / EXEC(@sql),
//   BEGIN TRAN[SACTION], COMMIT, ROLLBACK [savepoint], SAVE TRAN, USE db.
// - DDL: CREATE TABLE (T-SQL column types kept as declared types; IDENTITY -> INTEGER PRIMARY KEY AUTOINCREMENT;
//   PRIMARY KEY/UNIQUE kept, FOREIGN KEY/CHECK dropped; DEFAULT kept; character and uniqueidentifier columns compare
//   case-insensitively like the default collation), CREATE [UNIQUE] INDEX, CREATE/ALTER VIEW,
//   CREATE/ALTER PROCEDURE name @p type [= default] [OUTPUT], ... AS body (body: any statements above over its
//   parameters; SELECTs return result sets; RETURN n sets the return value), ALTER TABLE ADD/DROP COLUMN (other
//   ALTER TABLE forms are accepted and change nothing), DROP TABLE/VIEW/INDEX/PROCEDURE [IF EXISTS],
//   CREATE DATABASE, DROP DATABASE. CREATE FUNCTION and CREATE TRIGGER are refused.
// - BACKUP DATABASE x TO DISK = 'path' (a copy of the SQLite file; Windows paths lose their drive letter and use
//   '/'), RESTORE DATABASE x FROM DISK = 'path' [WITH ...] (the copy becomes the database file),
//   RESTORE FILELISTONLY / HEADERONLY / VERIFYONLY FROM DISK = 'path'.
// - Expressions: [name] and "name", N'text', 0x.. literals, schema prefixes (dbo., db.dbo., db..) dropped,
//   TOP n / TOP (n) -> LIMIT, table hints WITH (NOLOCK) dropped, '+' next to a string literal or string function ->
//   '||', GETDATE()/SYSDATETIME()/CURRENT_TIMESTAMP, GETUTCDATE(), ISNULL, LEN, DATALENGTH, CHARINDEX, SUBSTRING,
//   LEFT, RIGHT, SPACE, REPLICATE, STR, YEAR/MONTH/DAY, DATEPART, DATEADD, DATEDIFF, CAST/CONVERT (with date styles
//   101/103/104/105/108/112/120/121/126), NEWID(), SCOPE_IDENTITY()/@@IDENTITY/IDENT_CURRENT, @@ROWCOUNT,
//   @@TRANCOUNT, @@ERROR, @@VERSION, DB_ID, DB_NAME, OBJECT_ID, OBJECTPROPERTY(IsTrigger/IsUserTable/IsView/
//   IsProcedure), COL_LENGTH, ISNUMERIC, FLOOR, CEILING, COLLATE.
// - Catalog views: sys.tables, sys.objects, sys.views, sys.procedures, sys.columns, sys.schemas, sys.databases,
//   sys.indexes, sys.triggers, sysobjects, sysdatabases, INFORMATION_SCHEMA.TABLES/COLUMNS/ROUTINES/VIEWS.
// - Values: dates are stored as 'yyyy-MM-dd HH:mm:ss.fff' text, GUIDs as upper-case text, bit as 0/1; result column
//   types come from the declared column types, CAST/CONVERT and the functions used, else from the values.
// - Errors carry SQL Server's numbers where the code may look at them: 208 invalid object, 207 invalid column,
//   2627 duplicate key, 515 NULL into NOT NULL, 2812 unknown procedure, 201 missing parameter, 4060 unknown
//   database at login, 1801 database exists; others 102 with SQLite's message.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    internal static class Program
    {
        static int Main(string[] args)
        {
            int port = 14330;
            string data = null;
            var schemas = new List<string>();
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[++i]); break;
                    case "--data": data = args[++i]; break;
                    case "--schemas": schemas.AddRange(args[++i].Split(new[] { System.IO.Path.PathSeparator, ',' }, StringSplitOptions.RemoveEmptyEntries)); break;
                    case "--log": Engine.Log = true; break;
                    default:
                        Console.Error.WriteLine("usage: SqlServer.exe --port N --data DIR [--schemas DIR]... [--log]");
                        return 2;
                }
            }
            if (data == null)
            {
                Console.Error.WriteLine("usage: SqlServer.exe --port N --data DIR [--schemas DIR]... [--log]");
                return 2;
            }
            Catalog.Instance = new Catalog(data, schemas);
            foreach (var s in Catalog.Instance.SchemaNames) Console.WriteLine("schema: " + s);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("listening 127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            Console.Out.Flush();
            while (true)
            {
                var client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var session = new TdsSession(client);
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }
    }
}
