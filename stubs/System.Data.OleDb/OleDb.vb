' Stand-in for System.Data.OleDb of the .NET Framework (Mono has no OleDb) for Visual Basic projects, which cannot
' compile the C# stand-in beside it: the members the Visual Basic code calls (025_showReport90 opens an Access file,
' reads its Columns schema rowset and runs a command). Compiled as linked source through OleDb.targets: a type declared
' in source wins over the one in the referenced System.Data. File databases (Microsoft.Jet.OLEDB.*,
' Microsoft.ACE.OLEDB.*) are handed to SQLite (Mono.Data.Sqlite) on the file named by Data Source, found whatever the
' case of its name as Jet finds it; like Jet, a missing file is an error.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        Empty = 0
        SmallInt = 2
        [Integer] = 3
        [Single] = 4
        [Double] = 5
        Currency = 6
        [Date] = 7
        BSTR = 8
        IDispatch = 9
        [Error] = 10
        [Boolean] = 11
        [Variant] = 12
        IUnknown = 13
        [Decimal] = 14
        TinyInt = 16
        UnsignedTinyInt = 17
        UnsignedSmallInt = 18
        UnsignedInt = 19
        BigInt = 20
        UnsignedBigInt = 21
        Filetime = 64
        Guid = 72
        Binary = 128
        [Char] = 129
        WChar = 130
        Numeric = 131
        DBDate = 133
        DBTime = 134
        DBTimeStamp = 135
        PropVariant = 138
        VarNumeric = 139
        VarChar = 200
        LongVarChar = 201
        VarWChar = 202
        LongVarWChar = 203
        VarBinary = 204
        LongVarBinary = 205
    End Enum

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public NotInheritable Class OleDbConnectionStringBuilder
        Inherits DbConnectionStringBuilder

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        <DisplayName("Provider")>
        Public Property Provider As String
            Get
                Return GetString("Provider")
            End Get
            Set(ByVal value As String)
                Me("Provider") = value
            End Set
        End Property

        <DisplayName("Data Source")>
        Public Property DataSource As String
            Get
                Return GetString("Data Source")
            End Get
            Set(ByVal value As String)
                Me("Data Source") = value
            End Set
        End Property

        Private Function GetString(ByVal keyword As String) As String
            Dim value As Object = Nothing
            If TryGetValue(keyword, value) Then Return Convert.ToString(value)
            Return String.Empty
        End Function
    End Class

    Public NotInheritable Class OleDbConnection
        Inherits Component
        Implements IDisposable

        Private _connectionString As String = String.Empty
        Private _inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            _connectionString = If(connectionString, String.Empty)
        End Sub

        Friend ReadOnly Property Inner As SqliteConnection
            Get
                Return _inner
            End Get
        End Property

        Public Sub Open()
            If _inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim builder As New OleDbConnectionStringBuilder(_connectionString)
            Dim provider As String = builder.Provider.Trim()
            If provider.Length = 0 Then
                Throw New ArgumentException("An OLE DB Provider was not specified in the ConnectionString.  An example would be, 'Provider=SQLOLEDB;'.")
            End If
            Dim p As String = provider.ToUpperInvariant()
            If Not (p.StartsWith("MICROSOFT.JET.OLEDB") OrElse p.StartsWith("MICROSOFT.ACE.OLEDB")) Then
                Throw New InvalidOperationException("The '" & provider & "' provider is not registered on the local machine.")
            End If
            Dim path As String = builder.DataSource
            If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
            Dim sqlite As New SqliteConnectionStringBuilder()
            sqlite.DataSource = AsOnDisk(path)
            sqlite.FailIfMissing = True
            Dim inner As New SqliteConnection(sqlite.ConnectionString)
            Try
                inner.Open()
            Catch ex As DbException
                inner.Dispose()
                Throw New OleDbException(ex)
            End Try
            _inner = inner
        End Sub

        ' Jet finds a file whatever the case of its name and of its folders' names, as Windows does: each part of the
        ' path is taken as it is written in its folder (the same case first, else any case).
        Private Shared Function AsOnDisk(ByVal path As String) As String
            Dim name As String = IO.Path.GetFileName(path)
            Dim parent As String = IO.Path.GetDirectoryName(path)
            If String.IsNullOrEmpty(name) OrElse parent Is Nothing Then Return path
            parent = AsOnDisk(parent)
            Dim folder As String = If(parent.Length = 0, ".", parent)
            Dim match As String = Nothing
            If Directory.Exists(folder) Then
                For Each entry As String In Directory.GetFileSystemEntries(folder)
                    Dim found As String = IO.Path.GetFileName(entry)
                    If found = name Then Return IO.Path.Combine(parent, found)
                    If match Is Nothing AndAlso String.Equals(found, name, StringComparison.OrdinalIgnoreCase) Then match = found
                Next
            End If
            Return IO.Path.Combine(parent, If(match, name))
        End Function

        Public Sub Close()
            If _inner IsNot Nothing Then
                _inner.Dispose()
                _inner = Nothing
            End If
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(Me)
        End Function

        ' The OLE DB Columns rowset (TABLE_CATALOG ... DATA_TYPE at index 11) of the tables the restrictions
        ' {catalog, schema, table, column} name, from SQLite's table_info; Nothing in a restriction matches any.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Columns Then Throw New ArgumentException("The schema rowset is not supported.", "schema")
            If _inner Is Nothing Then Throw New InvalidOperationException("The connection is closed.")
            Dim result As New DataTable("Columns")
            For Each name As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME"}
                result.Columns.Add(name, GetType(String))
            Next
            result.Columns.Add("COLUMN_GUID", GetType(Guid))
            result.Columns.Add("COLUMN_PROPID", GetType(Long))
            result.Columns.Add("ORDINAL_POSITION", GetType(Long))
            result.Columns.Add("COLUMN_HASDEFAULT", GetType(Boolean))
            result.Columns.Add("COLUMN_DEFAULT", GetType(String))
            result.Columns.Add("COLUMN_FLAGS", GetType(Long))
            result.Columns.Add("IS_NULLABLE", GetType(Boolean))
            result.Columns.Add("DATA_TYPE", GetType(Integer))
            Dim tableRestriction As String = Restriction(restrictions, 2)
            Dim columnRestriction As String = Restriction(restrictions, 3)
            Dim tables As New List(Of String)()
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type IN ('table', 'view') ORDER BY name", _inner)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        If tableRestriction Is Nothing OrElse String.Equals(r.GetString(0), tableRestriction, StringComparison.OrdinalIgnoreCase) Then tables.Add(r.GetString(0))
                    End While
                End Using
            End Using
            For Each table As String In tables
                Using cmd As New SqliteCommand("PRAGMA table_info(""" & table.Replace("""", """""") & """)", _inner)
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        While r.Read()
                            Dim column As String = Convert.ToString(r("name"))
                            If columnRestriction IsNot Nothing AndAlso Not String.Equals(column, columnRestriction, StringComparison.OrdinalIgnoreCase) Then Continue While
                            Dim row As DataRow = result.NewRow()
                            row("TABLE_NAME") = table
                            row("COLUMN_NAME") = column
                            row("ORDINAL_POSITION") = Convert.ToInt64(r("cid")) + 1
                            row("COLUMN_HASDEFAULT") = Not IsDBNull(r("dflt_value"))
                            If Not IsDBNull(r("dflt_value")) Then row("COLUMN_DEFAULT") = Convert.ToString(r("dflt_value"))
                            row("IS_NULLABLE") = Convert.ToInt64(r("notnull")) = 0
                            row("DATA_TYPE") = CInt(JetType(Convert.ToString(r("type"))))
                            result.Rows.Add(row)
                        End While
                    End Using
                End Using
            Next
            Return result
        End Function

        Private Shared Function Restriction(ByVal restrictions As Object(), ByVal index As Integer) As String
            If restrictions Is Nothing OrElse restrictions.Length <= index OrElse restrictions(index) Is Nothing Then Return Nothing
            Return Convert.ToString(restrictions(index))
        End Function

        ' The OLE DB type Jet reports for a column of the declared type.
        Private Shared Function JetType(ByVal declared As String) As OleDbType
            Dim t As String = declared.ToUpperInvariant()
            If t.Contains("CHAR") OrElse t.Contains("TEXT") OrElse t.Contains("MEMO") OrElse t.Contains("CLOB") Then Return OleDbType.WChar
            If t.Contains("BIT") OrElse t.Contains("BOOL") OrElse t.Contains("YESNO") Then Return OleDbType.Boolean
            If t.Contains("BYTE") OrElse t.Contains("TINYINT") Then Return OleDbType.UnsignedTinyInt
            If t.Contains("SMALLINT") OrElse t.Contains("SHORT") Then Return OleDbType.SmallInt
            If t.Contains("INT") OrElse t.Contains("COUNTER") OrElse t.Contains("LONG") Then Return OleDbType.Integer
            If t.Contains("MONEY") OrElse t.Contains("CURRENCY") Then Return OleDbType.Currency
            If t.Contains("DATE") OrElse t.Contains("TIME") Then Return OleDbType.Date
            If t.Contains("DEC") OrElse t.Contains("NUMERIC") Then Return OleDbType.Numeric
            If t.Contains("SINGLE") OrElse t = "REAL" Then Return OleDbType.Single
            If t.Contains("FLOAT") OrElse t.Contains("DOUBLE") OrElse t.Contains("REAL") Then Return OleDbType.Double
            If t.Contains("GUID") Then Return OleDbType.Guid
            If t.Contains("BLOB") OrElse t.Contains("BINARY") OrElse t.Contains("IMAGE") OrElse t.Length = 0 Then Return OleDbType.Binary
            Return OleDbType.WChar
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public NotInheritable Class OleDbCommand
        Inherits Component
        Implements IDisposable

        Private ReadOnly _connection As OleDbConnection

        Friend Sub New(ByVal connection As OleDbConnection)
            _connection = connection
        End Sub

        Public Property CommandText As String = String.Empty

        Public Function ExecuteNonQuery() As Integer
            If _connection.Inner Is Nothing Then Throw New InvalidOperationException("ExecuteNonQuery requires an open and available Connection. The connection's current state is closed.")
            Using inner As New SqliteCommand(CommandText, _connection.Inner)
                Try
                    Return inner.ExecuteNonQuery()
                Catch ex As DbException
                    Throw New OleDbException(ex)
                End Try
            End Using
        End Function
    End Class

    Public NotInheritable Class OleDbException
        Inherits DbException

        Friend Sub New(ByVal inner As DbException)
            MyBase.New(inner.Message, inner)
            HResult = inner.ErrorCode
        End Sub
    End Class

End Namespace
