// Stand-in for SQL Server Compact's SqlCeCommand. SQL Server Compact can't be had on Linux, so
// this hands on to a System.Data.SQLite command on the connection's SQLite connection.
using System.Data.Common;
using System.Data.SQLite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeCommand : DbCommand
    {
        private readonly SQLiteCommand _inner = new SQLiteCommand();
        private readonly SqlCeParameterCollection _parameters;
        private SqlCeConnection _connection;

        public SqlCeCommand()
        {
            _parameters = new SqlCeParameterCollection(_inner.Parameters);
        }

        public override string CommandText
        {
            // The text runs as SQLite SQL, so SQL Server Compact syntax that SQLite lacks fails
            // here, where the library would accept it.
            get { return _inner.CommandText; }
            set { _inner.CommandText = value; }
        }

        public override int CommandTimeout
        {
            get { return _inner.CommandTimeout; }
            set { _inner.CommandTimeout = value; }
        }

        public override CommandType CommandType
        {
            get { return _inner.CommandType; }
            set { _inner.CommandType = value; }
        }

        public override bool DesignTimeVisible
        {
            get { return _inner.DesignTimeVisible; }
            set { _inner.DesignTimeVisible = value; }
        }

        public override UpdateRowSource UpdatedRowSource
        {
            get { return _inner.UpdatedRowSource; }
            set { _inner.UpdatedRowSource = value; }
        }

        protected override DbConnection DbConnection
        {
            get { return _connection; }
            set
            {
                _connection = (SqlCeConnection)value;
                _inner.Connection = _connection == null ? null : _connection.Inner;
            }
        }

        protected override DbParameterCollection DbParameterCollection { get { return _parameters; } }

        // The transaction is the SQLite one that SqlCeConnection.BeginTransaction hands out.
        protected override DbTransaction DbTransaction
        {
            get { return ((DbCommand)_inner).Transaction; }
            set { ((DbCommand)_inner).Transaction = value; }
        }

        public override void Cancel() { _inner.Cancel(); }

        protected override DbParameter CreateDbParameter() { return new SqlCeParameter(); }

        /// <summary>
        /// The reader is a System.Data.SQLite reader, not a SqlCeDataReader as the library's would
        /// be.
        /// </summary>
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return _inner.ExecuteReader(behavior); }

        public override int ExecuteNonQuery() { return _inner.ExecuteNonQuery(); }

        public override object ExecuteScalar() { return _inner.ExecuteScalar(); }

        public override void Prepare() { _inner.Prepare(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _inner.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
