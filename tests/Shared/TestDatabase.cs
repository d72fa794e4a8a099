using System;
using System.IO;

/// <summary>
/// A SQLite database file that a test makes in the temp folder; Dispose deletes it.
/// </summary>
public sealed class TestDatabase : IDisposable
{
    public readonly string File = Path.Combine(Path.GetTempPath(), "Tests_" + Guid.NewGuid().ToString("N") + ".sqlite");

    public TestDatabase(params string[] statements)
    {
        Execute(statements);
    }

    /// <summary>
    /// The connection text as the programs' open or login would make it: SqliteProvider takes the
    /// file only from a quoted value.
    /// </summary>
    public string ConnectionString => "Data Source='" + File + "'";

    public void Execute(params string[] statements)
    {
        using (var connection = new System.Data.SQLite.SQLiteConnection(ConnectionString))
        {
            connection.Open();
            foreach (string statement in statements)
            {
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = statement;
                    command.ExecuteNonQuery();
                }
            }
        }
    }

    public object Scalar(string sql)
    {
        using (var connection = new System.Data.SQLite.SQLiteConnection(ConnectionString))
        {
            connection.Open();
            using (var command = connection.CreateCommand())
            {
                command.CommandText = sql;
                return command.ExecuteScalar();
            }
        }
    }

    public void Dispose()
    {
        System.Data.SQLite.SQLiteConnection.ClearAllPools();
        System.IO.File.Delete(File);
    }
}
