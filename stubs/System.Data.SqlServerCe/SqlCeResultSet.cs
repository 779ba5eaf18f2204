// Stands in for System.Data.SqlServerCe.SqlCeResultSet, SqlCeUpdatableRecord and ResultSetOptions (SQL Server
// Compact): a table opened directly (CommandType.TableDirect) takes new rows built as records, one INSERT each.
using System.Collections.Generic;

namespace System.Data.SqlServerCe
{
    [Flags]
    public enum ResultSetOptions
    {
        None = 0,
        Updatable = 2,
        Scrollable = 4,
        Sensitive = 8,
        Insensitive = 16,
    }

    public sealed class SqlCeResultSet : IDisposable
    {
        private readonly SqlCeCommand _command;
        private readonly string _table;
        private readonly List<string> _columns = new List<string>();

        internal SqlCeResultSet(SqlCeCommand command, string table)
        {
            _command = command;
            _table = table;
            using (var info = new SqlCeCommand("PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")", command.Connection, command.Transaction))
            using (SqlCeDataReader r = info.ExecuteReader())
            {
                while (r.Read()) _columns.Add(Convert.ToString(r["name"]));
            }
            if (_columns.Count == 0)
                throw new SqlCeException("The specified table does not exist. [ " + table + " ]", null);
        }

        /// <summary>A new record with one field per column of the table, all NULL; a field left unset takes the column's default on Insert</summary>
        public SqlCeUpdatableRecord CreateRecord() { return new SqlCeUpdatableRecord(_columns); }

        /// <summary>Adds the record to the table</summary>
        public void Insert(SqlCeUpdatableRecord record)
        {
            var names = new List<string>();
            var values = new List<string>();
            using (var insert = new SqlCeCommand(null, _command.Connection, _command.Transaction))
            {
                for (int i = 0; i < _columns.Count; i++)
                {
                    if (!record.IsSet(i)) continue;
                    names.Add("\"" + _columns[i].Replace("\"", "\"\"") + "\"");
                    values.Add("@p" + i);
                    insert.Parameters.Add(new SqlCeParameter("@p" + i, record[i] ?? DBNull.Value));
                }
                insert.CommandText = "INSERT INTO \"" + _table.Replace("\"", "\"\"") + "\"" + (names.Count == 0 ? " DEFAULT VALUES"
                    : " (" + string.Join(", ", names) + ") VALUES (" + string.Join(", ", values) + ")");
                insert.ExecuteNonQuery();
            }
        }

        public void Dispose() { }
    }

    public sealed class SqlCeUpdatableRecord
    {
        private readonly List<string> _columns;
        private readonly object[] _values;
        private readonly bool[] _set;

        internal SqlCeUpdatableRecord(List<string> columns)
        {
            _columns = columns;
            _values = new object[columns.Count];
            _set = new bool[columns.Count];
            for (int i = 0; i < _values.Length; i++) _values[i] = DBNull.Value;
        }

        public int FieldCount { get { return _values.Length; } }

        public object this[int ordinal] { get { return _values[ordinal]; } set { SetValue(ordinal, value); } }

        public object this[string name] { get { return _values[GetOrdinal(name)]; } set { SetValue(GetOrdinal(name), value); } }

        public void SetValue(int ordinal, object value) { _values[ordinal] = value ?? DBNull.Value; _set[ordinal] = true; }

        internal bool IsSet(int ordinal) { return _set[ordinal]; }

        public int GetOrdinal(string name)
        {
            int i = _columns.FindIndex(c => string.Equals(c, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new IndexOutOfRangeException(name);
            return i;
        }
    }
}
