public sealed class DbSession
{
	private System.Data.Common.DbConnection connection;

	private System.Data.Common.DbCommand command;

	private System.Data.Common.DbDataAdapter adapter;

	private string connectionString;

	private DataContainer container;

	/// <summary>
	/// Connection, command and adapter all come from the same container kind, so they share one
	/// provider. The command is bound to this session's connection.
	/// </summary>
	public DbSession(DataContainer container, string connectionString)
	{
		this.connection = DbFactory.CreateConnection(container);
		this.command = DbFactory.CreateCommand(container);
		this.adapter = DbFactory.CreateDataAdapter(container);
		this.connectionString = connectionString;
		this.container = container;
		this.connection.ConnectionString = this.connectionString;
		this.command.Connection = this.connection;
	}

	/// <summary>
	/// Opens the session's connection for the calls that do not open it by themselves, and turns
	/// foreign keys on when the session is a SQLite one.
	/// </summary>
	public bool EnableForeignKeys()
	{
		try
		{
			this.connection.Open();
			if (this.container == DataContainer.SQLite)
			{
				this.command.CommandText = "PRAGMA foreign_keys = ON";
				this.command.ExecuteNonQuery();
			}
		}
		catch
		{
			return false;
		}
		return true;
	}

	public bool FinishDatabase()
	{
		try
		{
			this.connection.Close();
		}
		catch
		{
			return false;
		}
		return true;
	}

	/// <summary>
	/// Fills table with every row of the named table. With selfOpen the connection is opened and
	/// closed around the call; failures come back as false.
	/// </summary>
	public bool FillDataTable(System.Data.DataTable table, string tableName, bool selfOpen)
	{
		try
		{
			if (selfOpen)
			{
				this.connection.Open();
			}
			this.command.CommandText = "SELECT * FROM " + tableName;
			this.adapter.SelectCommand = this.command;
			this.adapter.Fill(table);
		}
		catch
		{
			return false;
		}
		finally
		{
			if (selfOpen)
			{
				this.connection.Close();
			}
		}
		return true;
	}

	public bool ExecuteNonQuery(string sql, bool selfOpen)
	{
		try
		{
			if (selfOpen)
			{
				this.connection.Open();
			}
			this.command.CommandText = sql;
			this.command.ExecuteNonQuery();
		}
		catch
		{
			return false;
		}
		finally
		{
			if (selfOpen)
			{
				this.connection.Close();
			}
		}
		return true;
	}

	/// <summary>
	/// The first column of the first row, or null when the statement fails.
	/// </summary>
	public object ExecuteScalar(string sql, bool selfOpen)
	{
		try
		{
			if (selfOpen)
			{
				this.connection.Open();
			}
			this.command.CommandText = sql;
			return this.command.ExecuteScalar();
		}
		catch
		{
			return null;
		}
		finally
		{
			if (selfOpen)
			{
				this.connection.Close();
			}
		}
	}

	public string GetDatabase()
	{
		return this.connection.Database;
	}

	public string GetServer()
	{
		return this.connection.DataSource;
	}
}
