// Stand-in for System.Data.OleDb.OleDbCommand, OleDbParameter, OleDbParameterCollection and OleDbTransaction of the
// .NET Framework (Mono has no OleDb). A command runs on the connection OleDbConnection handed the work to
// (SqlClient or SQLite). OLE DB marks parameters by position with '?': each '?' outside quotes, brackets and
// comments becomes @p1, @p2, ... bound to the parameters in their order, as both SqlClient and SQLite take them.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Text;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand, ICloneable
    {
        private string _commandText = string.Empty;
        private int _commandTimeout = 30;
        private CommandType _commandType = CommandType.Text;
        private OleDbConnection _connection;
        private OleDbTransaction _transaction;
        private readonly OleDbParameterCollection _parameters = new OleDbParameterCollection();
        private DbCommand _running;

        public OleDbCommand()
        {
        }

        public OleDbCommand(string cmdText)
        {
            CommandText = cmdText;
        }

        public OleDbCommand(string cmdText, OleDbConnection connection)
        {
            CommandText = cmdText;
            _connection = connection;
        }

        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction)
        {
            CommandText = cmdText;
            _connection = connection;
            _transaction = transaction;
        }

        public override string CommandText
        {
            get { return _commandText; }
            set { _commandText = value ?? string.Empty; }
        }

        public override int CommandTimeout
        {
            get { return _commandTimeout; }
            set { _commandTimeout = value; }
        }

        public override CommandType CommandType
        {
            get { return _commandType; }
            set { _commandType = value; }
        }

        public new OleDbConnection Connection
        {
            get { return _connection; }
            set { _connection = value; }
        }

        protected override DbConnection DbConnection
        {
            get { return _connection; }
            set { _connection = (OleDbConnection)value; }
        }

        public new OleDbTransaction Transaction
        {
            get { return _transaction; }
            set { _transaction = value; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return _transaction; }
            set { _transaction = (OleDbTransaction)value; }
        }

        public new OleDbParameterCollection Parameters
        {
            get { return _parameters; }
        }

        protected override DbParameterCollection DbParameterCollection
        {
            get { return _parameters; }
        }

        public override bool DesignTimeVisible { get; set; }

        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new OleDbParameter CreateParameter()
        {
            return new OleDbParameter();
        }

        protected override DbParameter CreateDbParameter()
        {
            return CreateParameter();
        }

        public new OleDbDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            DbCommand inner = Prepare(true);
            try
            {
                if (inner.Connection != _connection.Inner)
                    return new OleDbDataReader(inner.ExecuteReader(behavior | CommandBehavior.CloseConnection));
                OleDbDataReader reader = new OleDbDataReader(inner.ExecuteReader(behavior));
                _connection.ActiveReader = reader;
                return reader;
            }
            catch (DbException ex)
            {
                throw new OleDbException(ex);
            }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return ExecuteReader(behavior);
        }

        public override int ExecuteNonQuery()
        {
            DbCommand inner = Prepare(true);
            try
            {
                int result = inner.ExecuteNonQuery();
                CopyOutputs(inner);
                return result;
            }
            catch (DbException ex)
            {
                throw new OleDbException(ex);
            }
            finally
            {
                CloseFurther(inner);
            }
        }

        public override object ExecuteScalar()
        {
            DbCommand inner = Prepare(true);
            try
            {
                object result = inner.ExecuteScalar();
                CopyOutputs(inner);
                return result;
            }
            catch (DbException ex)
            {
                throw new OleDbException(ex);
            }
            finally
            {
                CloseFurther(inner);
            }
        }

        public override void Prepare()
        {
            CloseFurther(Prepare(false));
        }

        private void CloseFurther(DbCommand inner)
        {
            if (inner.Connection != _connection.Inner)
                inner.Connection.Close();
        }

        public override void Cancel()
        {
            DbCommand running = _running;
            if (running != null)
                running.Cancel();
        }

        public object Clone()
        {
            OleDbCommand clone = new OleDbCommand(_commandText, _connection, _transaction);
            clone._commandTimeout = _commandTimeout;
            clone._commandType = _commandType;
            foreach (OleDbParameter p in _parameters)
                clone._parameters.Add((OleDbParameter)p.Clone());
            return clone;
        }

        // Builds the command of the connection that does the work, with this command's text and parameters.
        private DbCommand Prepare(bool forExecution)
        {
            if (_connection == null)
                throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized.");
            if (_connection.State != ConnectionState.Open)
                throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            if (_commandText.Length == 0)
                throw new InvalidOperationException("ExecuteReader: CommandText property has not been initialized");
            DbCommand inner = _connection.ConnectionFor(_transaction).CreateCommand();
            inner.CommandTimeout = _commandTimeout;
            if (_transaction != null)
                inner.Transaction = _transaction.Inner;
            bool procedure = _commandType == CommandType.StoredProcedure && _connection.IsSqlServer;
            inner.CommandType = procedure ? CommandType.StoredProcedure : CommandType.Text;
            inner.CommandText = procedure ? _commandText : NumberPlaceholders(_commandText);
            for (int i = 0; i < _parameters.Count; i++)
            {
                OleDbParameter p = _parameters[i];
                DbParameter q = inner.CreateParameter();
                q.ParameterName = procedure && !string.IsNullOrEmpty(p.ParameterName) && p.ParameterName != "?"
                    ? (p.ParameterName.StartsWith("@") ? p.ParameterName : "@" + p.ParameterName)
                    : "@p" + (i + 1);
                if (p.DbTypeSet)
                    q.DbType = p.DbType;
                if (p.Size != 0)
                    q.Size = p.Size;
                q.Direction = p.Direction;
                q.Value = p.Value ?? DBNull.Value;
                inner.Parameters.Add(q);
            }
            if (forExecution)
                _running = inner;
            return inner;
        }

        private void CopyOutputs(DbCommand inner)
        {
            for (int i = 0; i < _parameters.Count; i++)
                if (_parameters[i].Direction != ParameterDirection.Input)
                    _parameters[i].Value = inner.Parameters[i].Value;
        }

        internal static string NumberPlaceholders(string sql)
        {
            StringBuilder sb = new StringBuilder(sql.Length + 16);
            int n = 0;
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                char close = c == '\'' ? '\'' : c == '"' ? '"' : c == '[' ? ']' : '\0';
                if (close != '\0')
                {
                    int end = sql.IndexOf(close, i + 1);
                    if (end < 0) end = sql.Length - 1;
                    sb.Append(sql, i, end - i + 1);
                    i = end;
                }
                else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-')
                {
                    int end = sql.IndexOf('\n', i);
                    if (end < 0) end = sql.Length - 1;
                    sb.Append(sql, i, end - i + 1);
                    i = end;
                }
                else if (c == '/' && i + 1 < sql.Length && sql[i + 1] == '*')
                {
                    int end = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    end = end < 0 ? sql.Length - 1 : end + 1;
                    sb.Append(sql, i, end - i + 1);
                    i = end;
                }
                else if (c == '?')
                {
                    sb.Append("@p").Append(++n);
                }
                else
                {
                    sb.Append(c);
                }
            }
            return sb.ToString();
        }
    }

    public sealed class OleDbParameter : DbParameter, ICloneable
    {
        private DbType _dbType = DbType.Object;
        private string _parameterName = string.Empty;
        private string _sourceColumn = string.Empty;

        public OleDbParameter()
        {
            Direction = ParameterDirection.Input;
            SourceVersion = DataRowVersion.Current;
        }

        public OleDbParameter(string name, object value) : this()
        {
            ParameterName = name;
            Value = value;
        }

        internal bool DbTypeSet { get; private set; }

        public override DbType DbType
        {
            get { return _dbType; }
            set { _dbType = value; DbTypeSet = true; }
        }

        public override void ResetDbType()
        {
            _dbType = DbType.Object;
            DbTypeSet = false;
        }

        public override ParameterDirection Direction { get; set; }

        public override bool IsNullable { get; set; }

        public override string ParameterName
        {
            get { return _parameterName; }
            set { _parameterName = value ?? string.Empty; }
        }

        public override int Size { get; set; }

        public override string SourceColumn
        {
            get { return _sourceColumn; }
            set { _sourceColumn = value ?? string.Empty; }
        }

        public override bool SourceColumnNullMapping { get; set; }

        public override DataRowVersion SourceVersion { get; set; }

        public override object Value { get; set; }

        public object Clone()
        {
            return MemberwiseClone();
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> _items = new List<OleDbParameter>();

        public new OleDbParameter this[int index]
        {
            get { return _items[index]; }
            set { _items[index] = value; }
        }

        public new OleDbParameter this[string parameterName]
        {
            get { return _items[CheckedIndexOf(parameterName)]; }
            set { _items[CheckedIndexOf(parameterName)] = value; }
        }

        public OleDbParameter Add(OleDbParameter value)
        {
            _items.Add(value);
            return value;
        }

        public OleDbParameter AddWithValue(string parameterName, object value)
        {
            return Add(new OleDbParameter(parameterName, value));
        }

        public override int Add(object value)
        {
            _items.Add((OleDbParameter)value);
            return _items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values)
                Add(value);
        }

        public override void Clear()
        {
            _items.Clear();
        }

        public override bool Contains(object value)
        {
            return _items.Contains(value as OleDbParameter);
        }

        public override bool Contains(string value)
        {
            return IndexOf(value) >= 0;
        }

        public override void CopyTo(Array array, int index)
        {
            ((ICollection)_items).CopyTo(array, index);
        }

        public override int Count
        {
            get { return _items.Count; }
        }

        public override IEnumerator GetEnumerator()
        {
            return _items.GetEnumerator();
        }

        protected override DbParameter GetParameter(int index)
        {
            return _items[index];
        }

        protected override DbParameter GetParameter(string parameterName)
        {
            return this[parameterName];
        }

        public override int IndexOf(object value)
        {
            return _items.IndexOf(value as OleDbParameter);
        }

        public override int IndexOf(string parameterName)
        {
            return _items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        }

        public override void Insert(int index, object value)
        {
            _items.Insert(index, (OleDbParameter)value);
        }

        public override void Remove(object value)
        {
            _items.Remove((OleDbParameter)value);
        }

        public override void RemoveAt(int index)
        {
            _items.RemoveAt(index);
        }

        public override void RemoveAt(string parameterName)
        {
            _items.RemoveAt(CheckedIndexOf(parameterName));
        }

        protected override void SetParameter(int index, DbParameter value)
        {
            _items[index] = (OleDbParameter)value;
        }

        protected override void SetParameter(string parameterName, DbParameter value)
        {
            _items[CheckedIndexOf(parameterName)] = (OleDbParameter)value;
        }

        public override object SyncRoot
        {
            get { return ((ICollection)_items).SyncRoot; }
        }

        private int CheckedIndexOf(string parameterName)
        {
            int index = IndexOf(parameterName);
            if (index < 0)
                throw new IndexOutOfRangeException("An OleDbParameter with ParameterName '" + parameterName + "' is not contained by this OleDbParameterCollection.");
            return index;
        }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        private readonly OleDbConnection _connection;
        private readonly DbTransaction _inner;
        private readonly IsolationLevel _isolationLevel;

        internal OleDbTransaction(OleDbConnection connection, DbTransaction inner, IsolationLevel isolationLevel)
        {
            _connection = connection;
            _inner = inner;
            _isolationLevel = isolationLevel;
        }

        internal DbTransaction Inner
        {
            get { return _inner; }
        }

        public new OleDbConnection Connection
        {
            get { return _connection; }
        }

        protected override DbConnection DbConnection
        {
            get { return _connection; }
        }

        public override IsolationLevel IsolationLevel
        {
            get { return _isolationLevel == IsolationLevel.Unspecified ? _inner.IsolationLevel : _isolationLevel; }
        }

        public override void Commit()
        {
            _inner.Commit();
        }

        public override void Rollback()
        {
            _inner.Rollback();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                _inner.Dispose();
            base.Dispose(disposing);
        }
    }
}
