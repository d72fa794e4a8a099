public sealed class DbSession
{
	private System.Data.Common.DbConnection connection;

	private System.Data.Common.DbCommand command;

	private System.Data.Common.DbDataAdapter adapter;

	private string connectionString;

	/// <summary>
	/// Connection, command and adapter all come from the same container kind, so they share one
	/// provider. The command is bound to this session's connection.
	/// </summary>
	public DbSession(DataContainer container, string connectionString)
	{
		this.connection = DbFactory.gm(container);
		this.command = DbFactory.wi(container);
		this.adapter = DbFactory.wh(container);
		this.connectionString = connectionString;
		this.connection.ConnectionString = this.connectionString;
		this.command.Connection = this.connection;
	}
}
