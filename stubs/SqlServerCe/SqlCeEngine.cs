// Stand-in for SQL Server Compact's SqlCeEngine. SQL Server Compact can't be had on Linux, so the
// database is a SQLite file at the connection string's Data Source: CreateDatabase makes an empty
// one and Shrink runs VACUUM on it.
using System.Data.SQLite;
using System.IO;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeEngine : IDisposable
    {
        private readonly string _connectionString;

        public SqlCeEngine(string connectionString)
        {
            _connectionString = connectionString;
        }

        /// <summary>
        /// Makes an empty database file; throws IOException when the file already exists.
        /// </summary>
        public void CreateDatabase()
        {
            using (var connection = new SqlCeConnection { ConnectionString = _connectionString })
            {
                if (File.Exists(connection.DataSource))
                {
                    throw new IOException("The database file already exists: " + connection.DataSource);
                }
                SQLiteConnection.CreateFile(connection.DataSource);
            }
        }

        /// <summary>
        /// Reclaims empty pages in place; throws when the file does not exist.
        /// </summary>
        public void Shrink()
        {
            using (var connection = new SqlCeConnection { ConnectionString = _connectionString })
            using (var command = connection.CreateCommand())
            {
                command.CommandText = "VACUUM";
                connection.Open();
                command.ExecuteNonQuery();
            }
        }

        public void Dispose()
        {
        }
    }
}
