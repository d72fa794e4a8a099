// Stand-in for SQL Server Compact's SqlCeConnection. SQL Server Compact can't be had on Linux, so
// this hands on to a System.Data.SQLite connection on the same file, the Data Source of the
// connection string.
using System.Data.Common;
using System.Data.SQLite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : DbConnection
    {
        internal readonly SQLiteConnection Inner = new SQLiteConnection();
        private string _connectionString = string.Empty;
        private string _dataSource;

        /// <summary>
        /// A string that does not parse throws ArgumentException. Only the Data Source goes on to
        /// SQLite, which must find the file there (it is made by SqlCeEngine.CreateDatabase).
        /// </summary>
        public override string ConnectionString
        {
            get { return _connectionString; }
            set
            {
                var builder = new DbConnectionStringBuilder { ConnectionString = value };
                _dataSource = builder.TryGetValue("Data Source", out object dataSource) ? Convert.ToString(dataSource) : null;
                Inner.ConnectionString = _dataSource == null ? string.Empty : new SQLiteConnectionStringBuilder { DataSource = _dataSource, FailIfMissing = true }.ToString();
                _connectionString = value ?? string.Empty;
            }
        }

        /// <summary>The database file path; Nothing when the connection string names none.</summary>
        public override string DataSource { get { return _dataSource; } }

        public override string Database { get { return Inner.Database; } }

        public override string ServerVersion { get { return Inner.ServerVersion; } }

        public override ConnectionState State { get { return Inner.State; } }

        public override void ChangeDatabase(string databaseName) { Inner.ChangeDatabase(databaseName); }

        public override void Open() { Inner.Open(); }

        public override void Close() { Inner.Close(); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return Inner.BeginTransaction(isolationLevel); }

        protected override DbCommand CreateDbCommand() { return new SqlCeCommand { Connection = this }; }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Inner.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
