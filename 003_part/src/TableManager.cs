/// <summary>
/// Mirrors one database table in a DataTable and writes edits back through a DbDataAdapter whose
/// update, insert and delete SQL is generated from the table's schema. LoadData must succeed first:
/// ReadSchema fills the column array and the key and updatable name lists, the three builders turn
/// them into parameterized commands, and the table is filled. Row calls locate a row by key values,
/// given directly or read from the default view at an index. DeleteRow and SaveRow first call
/// CompareWithDatabase, which re-reads the row to spot changes made elsewhere. Database calls open
/// and close the shared connection themselves.
/// </summary>
public sealed class TableManager
{
	/// <summary>
	/// One entry per column of the schema read, in reader order, so Ordinal equals the array index.
	/// Size stays 0 and IsKey stays false when their schema values cannot be parsed.
	/// </summary>
	private struct ColumnInfo
	{
		public string ColumnName;
		public int Ordinal;
		public int Size;
		public System.Type ClrType;
		public System.Data.DbType DbType;
		public bool IsUpdatable;
		public bool IsKey;
	}

	private System.Data.Common.DbConnection connection;

	private System.Data.Common.DbDataAdapter adapter;

	private System.Data.Common.DbCommand selectCommand;

	private System.Data.Common.DbCommand updateCommand;

	private System.Data.Common.DbCommand insertCommand;

	private System.Data.Common.DbCommand deleteCommand;

	private System.Data.Common.DbDataAdapter schemaAdapter;

	/// <summary>
	/// Shared by ReadSchema, CompareWithDatabase and RefreshRow; each clears its parameters and
	/// replaces its text before use, so these calls must not overlap.
	/// </summary>
	private System.Data.Common.DbCommand queryCommand;

	private System.Data.DataTable table = new System.Data.DataTable();

	/// <summary>
	/// Replaced by the table's DefaultView once LoadData succeeds; before that it is bound to no
	/// table, so the index-based overloads need a loaded table.
	/// </summary>
	private System.Data.DataView view = new System.Data.DataView();

	private DataContainer container;

	private string connectionString = string.Empty;

	private string tableName;

	/// <summary>
	/// Null until a schema read succeeds; every key-based call reads its Length, so LoadData must
	/// have run first.
	/// </summary>
	private string[] keyColumns;

	/// <summary>
	/// Both input and output: a list set before LoadData restricts which columns ReadSchema marks
	/// updatable, and ReadSchema then overwrites it with the matched names.
	/// </summary>
	private string[] updatableColumns;

	private TableManager.ColumnInfo[] columns;

	/// <summary>
	/// Creates every provider object through DbFactory for the given container and wires all four
	/// adapter commands to the one connection; nothing is opened here.
	/// </summary>
	public TableManager(DataContainer container, string connectionString, string tableName)
	{
		this.container = container;
		this.connection = DbFactory.CreateConnection(container);
		this.adapter = DbFactory.CreateDataAdapter(container);
		this.selectCommand = DbFactory.CreateCommand(container);
		this.updateCommand = DbFactory.CreateCommand(container);
		this.insertCommand = DbFactory.CreateCommand(container);
		this.deleteCommand = DbFactory.CreateCommand(container);
		this.schemaAdapter = DbFactory.CreateDataAdapter(container);
		this.queryCommand = DbFactory.CreateCommand(container);
		this.connectionString = connectionString;
		this.tableName = tableName;
		this.connection.ConnectionString = this.connectionString;
		this.selectCommand.Connection = this.connection;
		this.updateCommand.Connection = this.connection;
		this.insertCommand.Connection = this.connection;
		this.deleteCommand.Connection = this.connection;
		this.adapter.SelectCommand = this.selectCommand;
		this.adapter.UpdateCommand = this.updateCommand;
		this.adapter.InsertCommand = this.insertCommand;
		this.adapter.DeleteCommand = this.deleteCommand;
		// On SQLite the saves run in one transaction and accept their rows only after the commit,
		// so rows sent before a failure stay pending when the transaction rolls back.
		this.adapter.AcceptChangesDuringUpdate = this.container != DataContainer.DataConnectSqLite;
		this.queryCommand.Connection = this.connection;
	}

	public string GetDatabaseName()
	{
		return this.connection.Database;
	}

	public string GetServerName()
	{
		return this.connection.DataSource;
	}

	public string GetTableName()
	{
		return this.tableName;
	}

	public string[] GetKeyColumns()
	{
		return this.keyColumns;
	}

	public string[] GetUpdatableColumns()
	{
		return this.updatableColumns;
	}

	public void SetUpdatableColumns(string[] columnNames)
	{
		// The array is kept by reference and only takes effect at the next LoadData.
		this.updatableColumns = columnNames;
	}

	public System.Data.DataTable GetTable()
	{
		return this.table;
	}

	public System.Data.DataView GetDefaultView()
	{
		return this.table.DefaultView;
	}

	/// <summary>
	/// ReadSchema must run before the three builders, because they read columns and the IsKey and
	/// IsUpdatable flags it fills; a first call whose schema read fails returns false. Each builder
	/// replaces its command's parameters, so a further call does not add another set.
	/// </summary>
	public bool LoadData(string selectText)
	{
		// selectText must return the key and updatable columns under their table names, since
		// ReadSchema derives them from the whole table and later steps index the filled table by
		// those names.
		this.selectCommand.CommandText = selectText;
		this.ReadSchema();
		if (this.columns == null)
		{
			return false;
		}
		this.BuildUpdateCommand();
		this.BuildInsertCommand();
		this.BuildDeleteCommand();
		bool result;
		try
		{
			this.connection.Open();
			// FillSchema creates the columns, constraints and, where the provider reports one, the
			// primary key before any rows arrive.
			this.adapter.FillSchema(this.table, System.Data.SchemaType.Mapped);
			this.adapter.Fill(this.table);
			// Rows.Find depends on the primary key, so when the provider's key differs in length
			// from ReadSchema's list it is rebuilt from keyColumns; for example, two key columns
			// against an empty reported key gives a two-column key.
			if (this.table.PrimaryKey.Length != this.keyColumns.Length)
			{
				System.Data.DataColumn[] primaryKey = new System.Data.DataColumn[this.keyColumns.Length];
				for (int i = 0; i < this.keyColumns.Length; i++)
				{
					primaryKey[i] = this.table.Columns[this.keyColumns[i]];
				}
				this.table.PrimaryKey = primaryKey;
			}
			// Columns created from the schema may be read-only; clearing the flag lets the
			// updatable columns be edited in the table.
			for (int i = 0; i < this.updatableColumns.Length; i++)
			{
				this.table.Columns[this.updatableColumns[i]].ReadOnly = false;
			}
			this.connection.Close();
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result = false;
			return result;
		}
		// The view is switched only after success, so a failed reload leaves index calls on the
		// previous view.
		this.view = this.table.DefaultView;
		result = true;
		return result;
	}

	/// <summary>
	/// Fills again into the same table; with a primary key set, matching rows are refreshed in
	/// place rather than duplicated, and rows gone from the database stay in the table.
	/// </summary>
	public bool Refresh()
	{
		bool result;
		try
		{
			this.connection.Open();
			this.adapter.Fill(this.table);
			this.connection.Close();
			result = true;
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result = false;
		}
		return result;
	}

	/// <summary>
	/// Only the local rows are removed; they are not marked deleted, so no later save sends deletes
	/// for them.
	/// </summary>
	public bool Clear()
	{
		bool result;
		try
		{
			this.table.Clear();
			result = true;
		}
		catch
		{
			result = false;
		}
		return result;
	}

	/// <summary>
	/// On SQLite all pending changes go through one transaction and are accepted once it commits.
	/// Other providers apply each row on its own. Every failure is reported only as false.
	/// </summary>
	public bool SaveAll()
	{
		bool result;
		try
		{
			this.connection.Open();
			if (this.container == DataContainer.DataConnectSqLite)
			{
				System.Data.Common.DbTransaction dbTransaction = this.connection.BeginTransaction();
				// Update sends an insert, update or delete for each changed row through the
				// generated commands.
				this.adapter.Update(this.table);
				dbTransaction.Commit();
				this.table.AcceptChanges();
			}
			else
			{
				this.adapter.Update(this.table);
			}
			this.connection.Close();
			result = true;
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result = false;
		}
		return result;
	}

	/// <summary>
	/// Sends only rows in the Deleted state, and other pending changes stay in the table. On SQLite
	/// each sent row is accepted after the commit, which removes a deleted row from the table.
	/// </summary>
	public bool SaveDeleted()
	{
		bool result;
		try
		{
			this.connection.Open();
			if (this.container == DataContainer.DataConnectSqLite)
			{
				System.Data.Common.DbTransaction dbTransaction = this.connection.BeginTransaction();
				System.Data.DataRow[] rows = this.table.Select(null, null, System.Data.DataViewRowState.Deleted);
				this.adapter.Update(rows);
				dbTransaction.Commit();
				foreach (System.Data.DataRow row in rows)
				{
					row.AcceptChanges();
				}
			}
			else
			{
				this.adapter.Update(this.table.Select(null, null, System.Data.DataViewRowState.Deleted));
			}
			this.connection.Close();
			result = true;
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result = false;
		}
		return result;
	}

	/// <summary>
	/// Sends only rows whose current version is modified; added and deleted rows stay pending.
	/// </summary>
	public bool SaveModified()
	{
		bool result;
		try
		{
			this.connection.Open();
			if (this.container == DataContainer.DataConnectSqLite)
			{
				System.Data.Common.DbTransaction dbTransaction = this.connection.BeginTransaction();
				System.Data.DataRow[] rows = this.table.Select(null, null, System.Data.DataViewRowState.ModifiedCurrent);
				this.adapter.Update(rows);
				dbTransaction.Commit();
				foreach (System.Data.DataRow row in rows)
				{
					row.AcceptChanges();
				}
			}
			else
			{
				this.adapter.Update(this.table.Select(null, null, System.Data.DataViewRowState.ModifiedCurrent));
			}
			this.connection.Close();
			result = true;
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result = false;
		}
		return result;
	}

	/// <summary>
	/// Sends every added row, not only the latest one; AddRow and SaveRow rely on this to insert
	/// their row.
	/// </summary>
	public bool SaveAdded()
	{
		bool result;
		try
		{
			this.connection.Open();
			if (this.container == DataContainer.DataConnectSqLite)
			{
				System.Data.Common.DbTransaction dbTransaction = this.connection.BeginTransaction();
				System.Data.DataRow[] rows = this.table.Select(null, null, System.Data.DataViewRowState.Added);
				this.adapter.Update(rows);
				dbTransaction.Commit();
				foreach (System.Data.DataRow row in rows)
				{
					row.AcceptChanges();
				}
			}
			else
			{
				this.adapter.Update(this.table.Select(null, null, System.Data.DataViewRowState.Added));
			}
			this.connection.Close();
			result = true;
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result = false;
		}
		return result;
	}

	/// <summary>
	/// The index refers to the default view's order, which differs from table order when the view
	/// is sorted or filtered.
	/// </summary>
	public System.Data.DataRow GetRow(int index)
	{
		return this.FindRow(this.GetKeyValues(index));
	}

	public System.Data.DataRow FindRow(object[] keyValues)
	{
		return this.table.Rows.Find(keyValues);
	}

	public RowStatus GetRowStatus(int index)
	{
		return this.GetRowStatus(this.GetKeyValues(index));
	}

	/// <summary>
	/// Throws when the number of key values differs from the key column count. An unknown key
	/// yields DataRowMissing; otherwise the row state maps one to one onto RowStatus.
	/// </summary>
	public RowStatus GetRowStatus(object[] keyValues)
	{
		RowStatus result;
		if (keyValues.Length != this.keyColumns.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		System.Data.DataRow dataRow = this.table.Rows.Find(keyValues);
		if (dataRow == null)
		{
			result = RowStatus.DataRowMissing;
			return result;
		}
		System.Data.DataRowState rowState = dataRow.RowState;
		switch (rowState)
		{
		case System.Data.DataRowState.Detached:
			result = RowStatus.DataRowDetached;
			return result;
		case System.Data.DataRowState.Unchanged:
			result = RowStatus.DataRowUnchanged;
			return result;
		case System.Data.DataRowState.Added:
			result = RowStatus.DataRowAdded;
			return result;
		case System.Data.DataRowState.Deleted:
			result = RowStatus.DataRowDeleted;
			return result;
		case System.Data.DataRowState.Modified:
			result = RowStatus.DataRowModified;
			return result;
		default:
			result = RowStatus.DataRowMissing;
			return result;
		}
	}

	public ChangeCheckResult CompareWithDatabase(int index)
	{
		return this.CompareWithDatabase(this.GetKeyValues(index));
	}

	/// <summary>
	/// Checks whether the database row still holds the values this row had when loaded. An unknown
	/// key or a failed query gives FailRowMissing, and a locally added row gives SuccRowMissing. No
	/// database row gives SuccRowDeleted, any differing non-key updatable column gives
	/// FailValuesChanged, and otherwise the result is SuccValuesUnchanged.
	/// </summary>
	public ChangeCheckResult CompareWithDatabase(object[] keyValues)
	{
		if (keyValues.Length != this.keyColumns.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		System.Data.DataRow dataRow = this.table.Rows.Find(keyValues);
		if (dataRow == null)
		{
			return ChangeCheckResult.DataAccessExecuteFailRowMissing;
		}
		if (dataRow.RowState == System.Data.DataRowState.Added)
		{
			return ChangeCheckResult.DataAccessExecuteSuccRowMissing;
		}
		// These scratch rows are created but never added to the table. They hold one value per
		// updatable column, an updatable key included.
		System.Data.DataRow originalRow = this.view.Table.NewRow();
		System.Data.DataRow currentRow = this.view.Table.NewRow();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			if (column.IsUpdatable)
			{
				currentRow[column.ColumnName] = dataRow[column.ColumnName];
			}
		}
		// RejectChanges restores the original values so they can be read as the current version,
		// and the following loop writes edited values back, so local edits survive. Example: Name
		// is loaded as A and edited to B. currentRow holds B, after the reject the row reads A,
		// and originalRow gets A. Since A differs from B, the row is set back to B.
		dataRow.RejectChanges();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			if (column.IsUpdatable)
			{
				originalRow[column.ColumnName] = dataRow[column.ColumnName];
				if (!dataRow[column.ColumnName].Equals(currentRow[column.ColumnName]))
				{
					dataRow[column.ColumnName] = currentRow[column.ColumnName];
				}
			}
		}
		dataRow.EndEdit();
		// 0 means unchanged, 1 a differing column, 2 no database row and 3 a failed read; the
		// switch at the end maps these.
		int state = 0;
		System.Data.DataRow databaseRow = this.view.Table.NewRow();
		string whereClause = string.Empty;
		// Cleared so a repeated call does not keep the previous call's key parameters.
		this.queryCommand.Parameters.Clear();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			if (column.IsKey)
			{
				System.Data.Common.DbParameter keyParameter = DbFactory.CreateParameter(this.container);
				keyParameter.ParameterName = StringResolver.Resolve(-1511822198) + column.ColumnName;
				keyParameter.DbType = column.DbType;
				// The original key finds the database row even when the key itself was edited.
				keyParameter.Value = dataRow[column.ColumnName, System.Data.DataRowVersion.Original];
				this.queryCommand.Parameters.Add(keyParameter);
				string placeholder = keyParameter.ParameterName;
				// OleDb and ODBC bind parameters by position, so a fixed marker replaces the name.
				// Keys are added to the parameters and to the clause in the same loop, which keeps
				// their order aligned.
				if (this.container == DataContainer.DataConnectOleDb || this.container == DataContainer.DataConnectOdbc)
				{
					placeholder = StringResolver.Resolve(-1511822121);
				}
				if (whereClause != string.Empty)
				{
					whereClause += StringResolver.Resolve(-1511822217);
				}
				whereClause = whereClause + column.ColumnName + StringResolver.Resolve(-1511822213) + placeholder;
			}
		}
		string query = StringResolver.Resolve(-1511822227) + this.tableName + StringResolver.Resolve(-1511822246);
		query = query + StringResolver.Resolve(-1511822270) + whereClause;
		this.queryCommand.CommandText = query;
		System.Data.Common.DbDataReader dbDataReader;
		bool hasRow;
		try
		{
			this.connection.Open();
			dbDataReader = this.queryCommand.ExecuteReader();
			// Only the first returned row is compared.
			hasRow = dbDataReader.Read();
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			return ChangeCheckResult.DataAccessExecuteFailRowMissing;
		}
		if (hasRow)
		{
			try
			{
				for (int i = 0; i < this.columns.Length; i++)
				{
					TableManager.ColumnInfo column = this.columns[i];
					if (!column.IsKey)
					{
						if (column.IsUpdatable)
						{
							databaseRow[column.ColumnName] = dbDataReader[column.ColumnName];
							// Keys are skipped because the row was found by them; a single
							// differing updatable value is enough to set state 1.
							if (!originalRow[column.ColumnName].Equals(dbDataReader[column.ColumnName]))
							{
								state = 1;
							}
						}
					}
				}
			}
			catch
			{
				// A column name missing from the reader throws here and yields state 3.
				state = 3;
			}
		}
		else
		{
			state = 2;
		}
		// Reader and connection are closed on both the found and not-found paths before the state
		// is mapped.
		dbDataReader.Close();
		this.connection.Close();
		switch (state)
		{
		case 0:
			return ChangeCheckResult.DataAccessExecuteSuccValuesUnchanged;
		case 1:
			return ChangeCheckResult.DataAccessExecuteFailValuesChanged;
		case 2:
			return ChangeCheckResult.DataAccessExecuteSuccRowDeleted;
		default:
			return ChangeCheckResult.DataAccessExecuteFailRowMissing;
		}
	}

	/// <summary>
	/// Throws when the two arrays differ in length, and columns not named keep the new row's
	/// defaults. A duplicate key or a bad value makes the assignment or Add throw, which returns
	/// false. With save, SaveAdded sends every added row.
	/// </summary>
	public bool AddRow(string[] columnNames, object[] values, bool save)
	{
		if (columnNames.Length != values.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		bool result;
		try
		{
			System.Data.DataRow dataRow = this.view.Table.NewRow();
			for (int i = 0; i < columnNames.Length; i++)
			{
				dataRow[columnNames[i]] = values[i];
			}
			dataRow.EndEdit();
			this.view.Table.Rows.Add(dataRow);
			if (save)
			{
				result = this.SaveAdded();
			}
			else
			{
				result = true;
			}
		}
		catch
		{
			result = false;
		}
		return result;
	}

	public DeleteResult DeleteRow(int index, bool save)
	{
		return this.DeleteRow(this.GetKeyValues(index), save);
	}

	/// <summary>
	/// Nothing is deleted unless the database row matches the loaded values; a conflict returns
	/// FailChanged and leaves the row as it is.
	/// </summary>
	public DeleteResult DeleteRow(object[] keyValues, bool save)
	{
		if (keyValues.Length != this.keyColumns.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		System.Data.DataRow dataRow = this.table.Rows.Find(keyValues);
		if (dataRow == null)
		{
			return DeleteResult.DataSourceAccessRemoveFailEntryMissing;
		}
		ChangeCheckResult checkResult = this.CompareWithDatabase(keyValues);
		switch (checkResult)
		{
		case ChangeCheckResult.DataAccessExecuteSuccValuesUnchanged:
			dataRow.Delete();
			if (save)
			{
				if (this.SaveDeleted())
				{
					return DeleteResult.DataSourceAccessRemoveSucc;
				}
				// A failed save leaves the row in the Deleted state in the table.
				return DeleteResult.DataSourceAccessRemoveFailEntryMissing;
			}
			return DeleteResult.DataSourceAccessRemoveSucc;
		case ChangeCheckResult.DataAccessExecuteSuccRowMissing:
			// RejectChanges on an added row removes it from the table, and the database never had
			// it.
			dataRow.RejectChanges();
			return DeleteResult.DataSourceAccessRemoveSucc;
		case ChangeCheckResult.DataAccessExecuteSuccRowDeleted:
			// The database row is already gone, so Delete followed by AcceptChanges drops the row
			// locally without sending anything.
			dataRow.Delete();
			dataRow.AcceptChanges();
			return DeleteResult.DataSourceAccessRemoveSucc;
		case ChangeCheckResult.DataAccessExecuteFailValuesChanged:
			return DeleteResult.DataSourceAccessRemoveFailChanged;
		}
		return DeleteResult.DataSourceAccessRemoveFailEntryMissing;
	}

	public SaveResult SaveRow(int index)
	{
		return this.SaveRow(this.GetKeyValues(index));
	}

	public SaveResult SaveRow(object[] keyValues)
	{
		if (keyValues.Length != this.keyColumns.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		System.Data.DataRow dataRow = this.table.Rows.Find(keyValues);
		if (dataRow == null)
		{
			return SaveResult.DataSourceAccessUpdateFailEntryMissing;
		}
		// An unchanged row has nothing to send and skips the database check.
		if (dataRow.RowState == System.Data.DataRowState.Unchanged)
		{
			return SaveResult.DataSourceAccessUpdateSuccNoUpdate;
		}
		ChangeCheckResult checkResult = this.CompareWithDatabase(keyValues);
		switch (checkResult)
		{
		case ChangeCheckResult.DataAccessExecuteSuccValuesUnchanged:
			// SaveModified sends every modified row in the table, not only this one.
			if (this.SaveModified())
			{
				return SaveResult.DataSourceAccessUpdateSuccDirected;
			}
			return SaveResult.DataSourceAccessUpdateFailEntryMissing;
		case ChangeCheckResult.DataAccessExecuteSuccRowMissing:
			// An added row is not in the database yet, so it is inserted.
			if (this.SaveAdded())
			{
				return SaveResult.DataSourceAccessUpdateSuccDirected;
			}
			return SaveResult.DataSourceAccessUpdateFailEntryMissing;
		case ChangeCheckResult.DataAccessExecuteFailValuesChanged:
			return SaveResult.DataSourceAccessUpdateFailValuesChanged;
		case ChangeCheckResult.DataAccessExecuteSuccRowDeleted:
			return SaveResult.DataSourceAccessUpdateFailEntryDeleted;
		}
		return SaveResult.DataSourceAccessUpdateFailEntryMissing;
	}

	public ConflictChoice RefreshRow(int index)
	{
		return this.RefreshRow(this.GetKeyValues(index));
	}

	/// <summary>
	/// Overwrites the row's non-key updatable columns with the database values and accepts them,
	/// discarding local edits. When the database has no such row, the row is left untouched and
	/// SuccNoUpdate is returned. Unlike CompareWithDatabase, the key values bound are the row's
	/// current ones.
	/// </summary>
	public ConflictChoice RefreshRow(object[] keyValues)
	{
		ConflictChoice result;
		if (keyValues.Length != this.keyColumns.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		System.Data.DataRow dataRow = this.table.Rows.Find(keyValues);
		if (dataRow == null)
		{
			result = ConflictChoice.DataSourceAccessSynchronizeFailEntryMissing;
			return result;
		}
		string query = string.Empty;
		string whereClause = string.Empty;
		this.queryCommand.Parameters.Clear();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			if (column.IsKey)
			{
				System.Data.Common.DbParameter keyParameter = DbFactory.CreateParameter(this.container);
				keyParameter.ParameterName = StringResolver.Resolve(-1511822198) + column.ColumnName;
				keyParameter.DbType = column.DbType;
				keyParameter.Value = dataRow[column.ColumnName];
				this.queryCommand.Parameters.Add(keyParameter);
				string placeholder = keyParameter.ParameterName;
				if (this.container == DataContainer.DataConnectOleDb || this.container == DataContainer.DataConnectOdbc)
				{
					placeholder = StringResolver.Resolve(-1511822121);
				}
				if (whereClause != string.Empty)
				{
					whereClause += StringResolver.Resolve(-1511822217);
				}
				whereClause = whereClause + column.ColumnName + StringResolver.Resolve(-1511822213) + placeholder;
			}
		}
		query = query + StringResolver.Resolve(-1511822227) + this.tableName + StringResolver.Resolve(-1511822246);
		query = query + StringResolver.Resolve(-1511822270) + whereClause;
		this.queryCommand.CommandText = query;
		ConflictChoice result2;
		try
		{
			this.connection.Open();
			System.Data.Common.DbDataReader dbDataReader = this.queryCommand.ExecuteReader();
			if (dbDataReader.Read())
			{
				try
				{
					for (int i = 0; i < this.columns.Length; i++)
					{
						TableManager.ColumnInfo column = this.columns[i];
						if (!column.IsKey)
						{
							if (column.IsUpdatable)
							{
								dataRow[column.ColumnName] = dbDataReader[column.ColumnName];
							}
						}
					}
					dataRow.EndEdit();
					// Accepting makes the loaded values the new originals, so the next
					// CompareWithDatabase compares against them.
					dataRow.AcceptChanges();
					dbDataReader.Close();
					this.connection.Close();
					result2 = ConflictChoice.DataSourceAccessSynchronizeSucc;
				}
				catch
				{
					dbDataReader.Close();
					if (this.connection.State == System.Data.ConnectionState.Open)
					{
						this.connection.Close();
					}
					result2 = ConflictChoice.DataSourceAccessSynchronizeFailEntryMissing;
				}
			}
			else
			{
				dbDataReader.Close();
				this.connection.Close();
				result2 = ConflictChoice.DataSourceAccessSynchronizeSuccNoUpdate;
			}
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			result2 = ConflictChoice.DataSourceAccessSynchronizeFailEntryMissing;
		}
		return result2;
	}

	/// <summary>
	/// Reads the key columns from the default view row at index, so the result follows the view's
	/// sort and filter; an index outside the view makes the indexer throw.
	/// </summary>
	public object[] GetKeyValues(int index)
	{
		int count = this.keyColumns.Length;
		object[] keyValues = new object[count];
		if (this.view[index] == null)
		{
			return null;
		}
		for (int i = 0; i < count; i++)
		{
			keyValues[i] = this.view[index][this.keyColumns[i]];
		}
		return keyValues;
	}

	/// <summary>
	/// Scans the view row by row and returns the first position whose key columns all equal the
	/// given values, or -1 if there is none. For example, keys (7, "x") match only a row where both
	/// columns compare equal. Equals on boxed values needs matching CLR types, so 7 as int does not
	/// match 7 as long.
	/// </summary>
	public int IndexOfKey(object[] keyValues)
	{
		if (keyValues.Length != this.keyColumns.Length)
		{
			throw new System.Exception(StringResolver.Resolve(-1511821362));
		}
		int result = -1;
		for (int i = 0; i < this.view.Count; i++)
		{
			int matches = 0;
			for (int j = 0; j < this.keyColumns.Length; j++)
			{
				if (this.view[i][this.keyColumns[j]].Equals(keyValues[j]))
				{
					matches++;
				}
			}
			if (matches == this.keyColumns.Length)
			{
				result = i;
				break;
			}
		}
		return result;
	}

	/// <summary>
	/// Reads the table's column metadata with a query on the table name. On failure it returns
	/// early and leaves columns, keyColumns and updatableColumns as they were.
	/// </summary>
	private void ReadSchema()
	{
		string query = StringResolver.Resolve(-1511822227) + this.tableName;
		this.queryCommand.Parameters.Clear();
		this.queryCommand.CommandText = query;
		this.schemaAdapter.SelectCommand = this.queryCommand;
		System.Data.Common.DbDataReader dbDataReader;
		System.Data.DataTable schemaTable;
		int fieldCount;
		try
		{
			this.connection.Open();
			// KeyInfo asks the provider to include key and base-column details in the schema
			// table.
			dbDataReader = this.queryCommand.ExecuteReader(System.Data.CommandBehavior.KeyInfo);
			schemaTable = dbDataReader.GetSchemaTable();
			fieldCount = dbDataReader.FieldCount;
			dbDataReader.Close();
			this.connection.Close();
		}
		catch
		{
			if (this.connection.State == System.Data.ConnectionState.Open)
			{
				this.connection.Close();
			}
			return;
		}
		this.columns = new TableManager.ColumnInfo[fieldCount];
		for (int i = 0; i < fieldCount; i++)
		{
			this.columns[i].ColumnName = schemaTable.Rows[i][StringResolver.Resolve(-1511822281)].ToString();
			this.columns[i].Ordinal = i;
			try
			{
				// A size that cannot be parsed leaves Size at 0.
				this.columns[i].Size = int.Parse(schemaTable.Rows[i][StringResolver.Resolve(-1511822304)].ToString());
			}
			catch
			{
			}
			try
			{
				// The type name is resolved with errors thrown and case ignored; a name that fails
				// falls back to object.
				this.columns[i].ClrType = System.Type.GetType(schemaTable.Rows[i][StringResolver.Resolve(-1511822319)].ToString(), true, true);
			}
			catch
			{
				this.columns[i].ClrType = typeof(object);
			}
			this.columns[i].DbType = this.GetDbType(this.columns[i].ClrType);
			// A preset list decides updatability by exact name match. Without one, the schema's
			// read-only flag decides, and a flag that cannot be parsed counts as read-only.
			if (this.updatableColumns != null && this.updatableColumns.Length != 0)
			{
				this.columns[i].IsUpdatable = false;
				for (int j = 0; j < this.updatableColumns.Length; j++)
				{
					string name = this.updatableColumns[j];
					if (name == this.columns[i].ColumnName)
					{
						this.columns[i].IsUpdatable = true;
						break;
					}
				}
			}
			else
			{
				bool readOnly;
				try
				{
					readOnly = bool.Parse(schemaTable.Rows[i][StringResolver.Resolve(-1511822336)].ToString());
				}
				catch
				{
					readOnly = true;
				}
				this.columns[i].IsUpdatable = !readOnly;
			}
			try
			{
				this.columns[i].IsKey = bool.Parse(schemaTable.Rows[i][StringResolver.Resolve(-1511822095)].ToString());
			}
			catch
			{
			}
		}
		System.Collections.ArrayList keyNames = new System.Collections.ArrayList();
		System.Collections.ArrayList updatableNames = new System.Collections.ArrayList();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			if (column.IsKey)
			{
				keyNames.Add(column.ColumnName);
			}
			if (column.IsUpdatable)
			{
				updatableNames.Add(column.ColumnName);
			}
		}
		// The name lists are rebuilt in column order, so a preset updatable list is replaced by
		// the names that matched. For example, a preset of Name and Extra on a table with only
		// Name leaves just Name.
		this.keyColumns = (string[])keyNames.ToArray(typeof(string));
		this.updatableColumns = (string[])updatableNames.ToArray(typeof(string));
	}

	/// <summary>
	/// Converts the CLR type's short name to the DbType member of that name with the enum's
	/// converter: Int32 gives Int32 and Decimal gives Decimal. A name that is no member, such as
	/// Byte[] from a byte array, throws in the else branch and yields Object.
	/// </summary>
	private System.Data.DbType GetDbType(System.Type type)
	{
		System.Data.DbType result = System.Data.DbType.AnsiString;
		System.ComponentModel.TypeConverter converter = System.ComponentModel.TypeDescriptor.GetConverter(result);
		if (converter.CanConvertFrom(type))
		{
			result = (System.Data.DbType)converter.ConvertFrom(type.Name);
		}
		else
		{
			try
			{
				result = (System.Data.DbType)converter.ConvertFrom(type.Name);
			}
			catch
			{
				result = System.Data.DbType.Object;
			}
		}
		return result;
	}

	/// <summary>
	/// Parameters go in as all updatable values in column order, then all keys bound to original
	/// values. The SET and WHERE clauses are built in the same orders, which positional OleDb and
	/// ODBC binding needs. An updatable key appears in both lists.
	/// </summary>
	private void BuildUpdateCommand()
	{
		this.adapter.UpdateCommand.Parameters.Clear();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			System.Data.Common.DbParameter dbParameter = DbFactory.CreateParameter(this.container);
			if (column.IsUpdatable)
			{
				dbParameter.ParameterName = StringResolver.Resolve(-1511822107) + column.ColumnName;
				dbParameter.SourceColumn = column.ColumnName;
				dbParameter.DbType = column.DbType;
				dbParameter.Size = column.Size;
				this.adapter.UpdateCommand.Parameters.Add(dbParameter);
			}
		}
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			System.Data.Common.DbParameter keyParameter = DbFactory.CreateParameter(this.container);
			if (column.IsKey)
			{
				keyParameter.ParameterName = StringResolver.Resolve(-1511822098) + column.ColumnName;
				keyParameter.SourceColumn = column.ColumnName;
				keyParameter.DbType = column.DbType;
				keyParameter.Size = column.Size;
				// The Original version lets the WHERE clause find the database row even when the
				// key was edited.
				keyParameter.SourceVersion = System.Data.DataRowVersion.Original;
				this.adapter.UpdateCommand.Parameters.Add(keyParameter);
			}
		}
		string setClause = string.Empty;
		string whereClause = string.Empty;
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			string valuePlaceholder = string.Empty;
			string keyPlaceholder = string.Empty;
			switch (this.container)
			{
			case DataContainer.DataConnectSqLite:
			case DataContainer.DataConnectSqlServer:
			case DataContainer.DataConnectOracleDb:
				valuePlaceholder = StringResolver.Resolve(-1511822107) + column.ColumnName;
				keyPlaceholder = StringResolver.Resolve(-1511822098) + column.ColumnName;
				break;
			case DataContainer.DataConnectOleDb:
			case DataContainer.DataConnectOdbc:
				valuePlaceholder = StringResolver.Resolve(-1511822121);
				keyPlaceholder = StringResolver.Resolve(-1511822121);
				break;
			}
			if (column.IsUpdatable)
			{
				if (setClause != string.Empty)
				{
					setClause += StringResolver.Resolve(-1511822113);
				}
				setClause = string.Concat(new string[]
				{
					setClause,
					StringResolver.Resolve(-1511822144),
					column.ColumnName,
					StringResolver.Resolve(-1511822136),
					valuePlaceholder,
					StringResolver.Resolve(-1511822246)
				});
			}
			if (column.IsKey)
			{
				if (whereClause != string.Empty)
				{
					whereClause += StringResolver.Resolve(-1511822157);
				}
				whereClause = string.Concat(new string[]
				{
					whereClause,
					StringResolver.Resolve(-1511822170),
					column.ColumnName,
					StringResolver.Resolve(-1511822136),
					keyPlaceholder,
					StringResolver.Resolve(-1511822161)
				});
			}
		}
		this.updateCommand.CommandText = string.Concat(new string[]
		{
			StringResolver.Resolve(-1511822192),
			this.tableName,
			StringResolver.Resolve(-1511822202),
			setClause,
			StringResolver.Resolve(-1511822270),
			whereClause
		});
	}

	/// <summary>
	/// Inserts key and updatable columns only, with current values; other columns are left out of
	/// the statement.
	/// </summary>
	private void BuildInsertCommand()
	{
		this.adapter.InsertCommand.Parameters.Clear();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			System.Data.Common.DbParameter dbParameter = DbFactory.CreateParameter(this.container);
			if (column.IsKey || column.IsUpdatable)
			{
				dbParameter.ParameterName = StringResolver.Resolve(-1511822198) + column.ColumnName;
				dbParameter.SourceColumn = column.ColumnName;
				dbParameter.DbType = column.DbType;
				dbParameter.Size = column.Size;
				this.adapter.InsertCommand.Parameters.Add(dbParameter);
			}
		}
		string columnList = string.Empty;
		string valueList = string.Empty;
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			string placeholder = string.Empty;
			switch (this.container)
			{
			case DataContainer.DataConnectSqLite:
			case DataContainer.DataConnectSqlServer:
			case DataContainer.DataConnectOracleDb:
				placeholder = StringResolver.Resolve(-1511822198) + column.ColumnName;
				break;
			case DataContainer.DataConnectOleDb:
			case DataContainer.DataConnectOdbc:
				placeholder = StringResolver.Resolve(-1511822121);
				break;
			}
			if (column.IsKey || column.IsUpdatable)
			{
				if (columnList != string.Empty)
				{
					columnList += StringResolver.Resolve(-1511822113);
				}
				columnList = string.Concat(new string[]
				{
					columnList,
					StringResolver.Resolve(-1511822144),
					column.ColumnName,
					StringResolver.Resolve(-1511821966)
				});
				if (valueList != string.Empty)
				{
					valueList += StringResolver.Resolve(-1511822113);
				}
				valueList = valueList + placeholder + StringResolver.Resolve(-1511822246);
			}
		}
		this.insertCommand.CommandText = string.Concat(new string[]
		{
			StringResolver.Resolve(-1511821957),
			this.tableName,
			StringResolver.Resolve(-1511821994),
			columnList,
			StringResolver.Resolve(-1511821985),
			valueList,
			StringResolver.Resolve(-1511822008)
		});
	}

	/// <summary>
	/// Binds key columns only, taken from the Original version, since a deleted row has no current
	/// values.
	/// </summary>
	private void BuildDeleteCommand()
	{
		this.adapter.DeleteCommand.Parameters.Clear();
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			System.Data.Common.DbParameter dbParameter = DbFactory.CreateParameter(this.container);
			if (column.IsKey)
			{
				dbParameter.ParameterName = StringResolver.Resolve(-1511822198) + column.ColumnName;
				dbParameter.SourceColumn = column.ColumnName;
				dbParameter.DbType = column.DbType;
				dbParameter.Size = column.Size;
				dbParameter.SourceVersion = System.Data.DataRowVersion.Original;
				this.adapter.DeleteCommand.Parameters.Add(dbParameter);
			}
		}
		string whereClause = string.Empty;
		for (int i = 0; i < this.columns.Length; i++)
		{
			TableManager.ColumnInfo column = this.columns[i];
			string placeholder = string.Empty;
			switch (this.container)
			{
			case DataContainer.DataConnectSqLite:
			case DataContainer.DataConnectSqlServer:
			case DataContainer.DataConnectOracleDb:
				placeholder = StringResolver.Resolve(-1511822198) + column.ColumnName;
				break;
			case DataContainer.DataConnectOleDb:
			case DataContainer.DataConnectOdbc:
				placeholder = StringResolver.Resolve(-1511822121);
				break;
			}
			if (column.IsKey)
			{
				if (whereClause != string.Empty)
				{
					whereClause += StringResolver.Resolve(-1511822157);
				}
				whereClause = string.Concat(new string[]
				{
					whereClause,
					StringResolver.Resolve(-1511822170),
					column.ColumnName,
					StringResolver.Resolve(-1511822136),
					placeholder,
					StringResolver.Resolve(-1511822161)
				});
			}
		}
		this.deleteCommand.CommandText = StringResolver.Resolve(-1511822032) + this.tableName + StringResolver.Resolve(-1511822045) + whereClause;
	}
}
