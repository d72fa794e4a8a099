Option Explicit On
#If CONFIG = "Debug" Then
Option Strict Off
#End If

Imports System.Data.Common

''' <summary>
''' Loads one table into tableData and tracks edits in memory. Each database operation opens the
''' shared connection and closes it before returning.
''' </summary>
Public NotInheritable Class TableAdapter

	Private dbConn As DbConnection
	Private adapter As DbDataAdapter
	Private selectCommand As DbCommand
	Private updateCommand As DbCommand
	Private insertCommand As DbCommand
	Private deleteCommand As DbCommand
	Private fillDataAdapter As DbDataAdapter
	Private fillCommand As DbCommand
	Private tableData As New DataTable
	''' <summary>
	''' Replaced by the table's DefaultView once Fill succeeds. Until then it is an empty view with
	''' no table.
	''' </summary>
	Private tableView As New DataView
	Private accessType As Connection

	Private connectionString As String = String.Empty
	Private tableName As String
	''' <summary>
	''' Key column names in schema column order, set by getFields.
	''' </summary>
	Private keyFields() As String
	''' <summary>
	''' Before Fill, an optional list of columns to treat as writable. After Fill, the writable
	''' columns actually found.
	''' </summary>
	Private updateOnlyFields() As String

	''' <summary>Array of information for all the database table fields</summary>
	Private tableFields() As ColumnInfo


	''' <summary>
	''' Constructor
	''' </summary>
	''' <param name="dbAccessType">Kind of database connection to use</param>
	''' <param name="dbConnectionString">Connection string of the database</param>
	''' <param name="dbTableName">Name of the database table</param>
	Public Sub New(ByVal dbAccessType As Connection, ByVal dbConnectionString As String, ByVal dbTableName As String)

		' All four adapter commands and fillCommand share dbConn, so one open serves whichever
		' command runs. fillCommand is kept apart from the adapter and is used for the schema read
		' and single-row reads.
		accessType = dbAccessType
		dbConn = DatabaseFactory.CreateConnection(dbAccessType)
		adapter = DatabaseFactory.CreateDataAdapter(dbAccessType)
		selectCommand = DatabaseFactory.CreateCommand(dbAccessType)
		updateCommand = DatabaseFactory.CreateCommand(dbAccessType)
		insertCommand = DatabaseFactory.CreateCommand(dbAccessType)
		deleteCommand = DatabaseFactory.CreateCommand(dbAccessType)
		fillDataAdapter = DatabaseFactory.CreateDataAdapter(dbAccessType)
		fillCommand = DatabaseFactory.CreateCommand(dbAccessType)
		connectionString = dbConnectionString
		tableName = dbTableName
		dbConn.ConnectionString = connectionString
		selectCommand.Connection = dbConn
		updateCommand.Connection = dbConn
		insertCommand.Connection = dbConn
		deleteCommand.Connection = dbConn
		adapter.SelectCommand = selectCommand
		adapter.UpdateCommand = updateCommand
		adapter.InsertCommand = insertCommand
		adapter.DeleteCommand = deleteCommand
		fillCommand.Connection = dbConn

	End Sub

	Public Function GetDatabaseName() As String
		Return dbConn.Database
	End Function

	Public Function GetDataSource() As String
		Return dbConn.DataSource
	End Function

	Public Function GetTableName() As String
		Return tableName
	End Function

	Public Function GetUpdatableColumns() As String()
		Return updateOnlyFields
	End Function

	Public Sub SetUpdatableColumns(ByVal value() As String)
		updateOnlyFields = value
	End Sub

	Public Function GetKeyColumns() As String()
		Return keyFields
	End Function

	Public Function GetTable() As DataTable
		Return tableData
	End Function

	Public Function GetView() As DataView
		Return tableData.DefaultView
	End Function

	''' <summary>
	''' Begin accessing an embedded table
	''' </summary>
	''' <param name="selectCmd">Select statement used to fill the data table</param>
	''' <returns>True on success, false otherwise</returns>
	Public Function Fill(ByVal selectCmd As String) As Boolean
		' getFields reads the schema by table name, not through selectCmd. The three init calls
		' read tableFields and keyFields, so they must come after it.
		selectCommand.CommandText = selectCmd

		' Use the select statement to connect
		' and determine what our data looks like
		getFields()
		If tableFields Is Nothing Then Return False

		' Initialize the database update commands based on what we
		' learned above about the fields from the table
		initUpdateCommand()
		initInsertCommand()
		initDeleteCommand()

		Try
			dbConn.Open()

			' Have the data table match the returned tabled from the adapter
			adapter.FillSchema(tableData, SchemaType.Mapped)

			' Fill the data table with data from the embedded table
			adapter.Fill(tableData)

			' Make sure we have a PK set on the data table
			If tableData.PrimaryKey.Length <> keyFields.Length Then
				' Rows.Find needs a primary key. Key columns come from the schema in column order,
				' so key arrays passed to the Find-based methods must list values in that same
				' order.
				Dim primaryKeys(keyFields.Length - 1) As DataColumn
				For ctr As Integer = 0 To keyFields.Length - 1
					primaryKeys(ctr) = tableData.Columns(keyFields(ctr))
				Next
				tableData.PrimaryKey = primaryKeys
			End If


			' Make all updatable fields read/write
			For ctr As Integer = 0 To updateOnlyFields.Length - 1
				' FillSchema can carry a read-only flag over from the source. Clearing it lets the
				' writable columns be edited in memory.
				tableData.Columns(updateOnlyFields(ctr)).ReadOnly = False
			Next

			dbConn.Close()
		Catch
			If (dbConn.State = ConnectionState.Open) Then
				dbConn.Close()
			End If
			Return False
		End Try

		' Row indexes used by GetKeyValues and FindRowIndex are positions in this view. They
		' follow its current sort and filter, which callers can change through GetView.
		tableView = tableData.DefaultView

		Return True
	End Function

	''' <summary>
	''' Fill the data table(s) from the database table.
	''' </summary>
	''' <returns>True on success, false otherwise</returns>
	Public Function Refresh() As Boolean
		Try
			dbConn.Open()
			' With a primary key set, Fill merges incoming rows into existing rows that have the
			' same key. Rows deleted from the database stay in the table; calling ClearTable first
			' gives a full reload.
			adapter.Fill(tableData)
			dbConn.Close()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return False
		End Try

		Return True
	End Function

	''' <summary>
	''' Clear all data rows from the data table
	''' </summary>
	''' <returns>True on success, false otherwise</returns>
	Public Function ClearTable() As Boolean
		Try
			tableData.Clear()
		Catch
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Update the database table from the edited data.
	''' </summary>
	''' <returns>True on success, false otherwise</returns>
	Public Function SaveChanges() As Boolean
		Try
			dbConn.Open()
			If accessType = Connection.JetOleDb Then
				' Only do update in a transaction if we are using access
				' For SqlServer or SqlServerCE, we are forcing an identity column update.  
				' In these cases, a transaction would cause a problem because SQL doesn't 
				' like you updating an identity column IF you are NOT inserting row with a specific identity (the default).

				Dim trans As DbTransaction = dbConn.BeginTransaction()
				updateCommand.Transaction = trans
				insertCommand.Transaction = trans
				deleteCommand.Transaction = trans
				' Updating the whole table sends inserts, updates and deletes together. Each row
				' sent successfully is accepted in memory.
				adapter.Update(tableData)
				trans.Commit()
			Else
				' For SQL DBs, just do the update
				adapter.Update(tableData)
			End If
			dbConn.Close()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Delete the deleted rows from the database table.
	''' </summary>
	''' <returns>True on success, false otherwise</returns>
	Public Function UpdateDeleted() As Boolean
		Try
			dbConn.Open()
			If accessType = Connection.JetOleDb Then
				' Only do updates in a transaction if we are using access
				' For SqlServer or SqlServerCE, we are forcing an identity column update.  
				' In these cases, a transaction would cause a problem because SQL doesn't 
				' like you updating an identity column IF you are NOT inserting row with a specific identity (the default).

				Dim trans As DbTransaction = dbConn.BeginTransaction
				deleteCommand.Transaction = trans
				' Only rows marked Deleted are passed, so only the delete command runs and other
				' pending edits stay pending.
				adapter.Update(tableData.Select(Nothing, Nothing, DataViewRowState.Deleted))
				trans.Commit()
			Else
				' For SQL DBs, just do the update
				adapter.Update(tableData.Select(Nothing, Nothing, DataViewRowState.Deleted))
			End If
			dbConn.Close()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Update the database table from all edited rows of the data table.
	''' </summary>
	''' <returns>True on success, false otherwise.</returns>
	''' <history>
	''' <change date="12/28/2002">Disregard unchanged rows to prevent deadlock</change>
	''' </history>
	Public Function UpdateModified() As Boolean
		Try
			dbConn.Open()
			If accessType = Connection.JetOleDb Then
				' Only do updates in a transaction if we are using access
				' For SqlServer or SqlServerCE, we are forcing an identity column update.  
				' In these cases, a transaction would cause a problem because SQL doesn't 
				' like you updating an identity column IF you are NOT inserting row with a specific identity (the default).

				Dim trans As DbTransaction = dbConn.BeginTransaction
				updateCommand.Transaction = trans
				' Only Modified rows are passed, so only the update command runs.
				adapter.Update(tableData.Select(Nothing, Nothing, DataViewRowState.ModifiedCurrent))
				trans.Commit()
			Else
				' For SQL DBs, just do the update
				adapter.Update(tableData.Select(Nothing, Nothing, DataViewRowState.ModifiedCurrent))
			End If

			dbConn.Close()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Insert into the database table all new rows of the data table
	''' </summary>
	''' <returns>True on success, false otherwise</returns>
	Public Function UpdateAdded() As Boolean
		Try
			dbConn.Open()
			If accessType = Connection.JetOleDb Then
				'Only do insert in a transaction if we are using access
				Dim trans As DbTransaction = dbConn.BeginTransaction
				insertCommand.Transaction = trans
				' Only Added rows are passed, so only the insert command runs.
				adapter.Update(tableData.Select(Nothing, Nothing, DataViewRowState.Added))
				trans.Commit()
			Else
				'Just do the insert
				adapter.Update(tableData.Select(Nothing, Nothing, DataViewRowState.Added))
			End If

			dbConn.Close()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Find in the data table a row containing the specified primary key values.
	''' </summary>
	''' <param name="intIndex">The table row index to be found</param>
	''' <returns>The corresponding row of the data table.
	''' On error, no row is returned.</returns>
	Public Function FindRow(ByVal intIndex As Integer) As DataRow
		Return FindRow(GetKeyValues(intIndex))
	End Function

	''' <summary>
	''' Find in the data table a row containing the specified primary key values.
	''' </summary>
	''' <param name="keyValues">The values of the searched primary key columns</param>
	''' <returns>The corresponding row of the data table.
	''' On error, no row is returned.</returns>
	Public Function FindRow(ByVal keyValues() As Object) As DataRow
		Return tableData.Rows.Find(keyValues)
	End Function

	''' <summary>
	''' Find the current status for a row in the datatable.
	''' </summary>
	''' <param name="intIndex">Index of the row to get the current status of</param>
	''' <returns>The status of the current row.  Status can be Added, Deleted, Detached, Modified, Unchanged,</returns>
	Public Function GetRowStatus(ByVal intIndex As Integer) As RowStatus
		Return GetRowStatus(GetKeyValues(intIndex))
	End Function

	''' <summary>
	''' Find the current status for a row in the datatable.
	''' </summary>
	''' <param name="keyValues">Array of objects that make up the Row's primary key</param>
	''' <returns>The status of the current row.  Status can be Added, Deleted, Detached, Modified, Unchanged,</returns>
	''' <remarks>NotFound status will be returned when the row does not exist</remarks>
	Public Function GetRowStatus(ByVal keyValues() As Object) As RowStatus
		Dim jetRow As DataRow

		' A key array must hold one value per key column, in keyFields order. Otherwise an
		' exception is thrown rather than a status returned.
		If keyValues.Length <> keyFields.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)

		End If

		jetRow = tableData.Rows.Find(keyValues)

		' A row that is not found, and any state not listed, both report NotFound.
		If jetRow Is Nothing Then
			Return RowStatus.NotFound
		Else
			Select Case jetRow.RowState
				Case DataRowState.Added
					Return RowStatus.Added

				Case DataRowState.Deleted
					Return RowStatus.Deleted

				Case DataRowState.Detached
					Return RowStatus.Detached

				Case DataRowState.Modified
					Return RowStatus.Modified

				Case DataRowState.Unchanged
					Return RowStatus.Unchanged

				'Not valid possibilities
				Case DataRowState.Detached Or DataRowState.Unchanged, _
					DataRowState.Detached Or DataRowState.Added, _
					DataRowState.Detached Or DataRowState.Unchanged Or DataRowState.Added, _
					DataRowState.Detached Or DataRowState.Deleted, _
					DataRowState.Detached Or DataRowState.Unchanged Or DataRowState.Deleted, _
					DataRowState.Added Or DataRowState.Deleted, _
					DataRowState.Detached Or DataRowState.Added Or DataRowState.Deleted, _
					DataRowState.Unchanged Or DataRowState.Added Or DataRowState.Deleted, _
					DataRowState.Detached Or DataRowState.Unchanged Or DataRowState.Added Or DataRowState.Deleted
					Return RowStatus.NotFound

				Case Else
					Return RowStatus.NotFound
			End Select
		End If
	End Function

	''' <summary>
	''' Find the current status for a row in the datatable, and if the row is not new
	''' see if the datatable's original row data matches the dbtable's row data.
	''' </summary>
	''' <param name="rowIndex">Data row ordinal to be checked</param>
	''' <returns>The row's current status as well as its match against the database table row</returns>
	Public Function EvaluateEdit(ByVal rowIndex As Integer) As EditOutcome
		Return EvaluateEdit(GetKeyValues(rowIndex))
	End Function

	''' <summary>
	''' Find the current status for a row in the datatable, and if the row is not new
	''' see if the datatable's original row data matches the dbtable's row data.
	''' </summary>
	''' <param name="keyValues">Array of objects that make up the Row's primary key</param>
	''' <returns>Added for a new row, NotFound when the row or the database cannot be read,
	''' Deleted when the database row no longer exists, ModFound when the database row
	''' was changed by someone else and SameCur when the database row still holds the original data</returns>
	''' <remarks>This routine rebuilds the row's original values and it should be used with care</remarks>
	Public Function EvaluateEdit(ByVal keyValues() As Object) As EditOutcome
		Dim jetRow As DataRow, editedRow As DataRow, originalRow As DataRow, dbRow As DataRow
		Dim readerDB As DbDataReader
		Dim strSQL As String, whereClause As String
		Dim matchState As Integer

		If keyValues.Length <> keyFields.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)
		End If

		jetRow = tableData.Rows.Find(keyValues)

		If jetRow Is Nothing Then
			Return EditOutcome.NotFound
		End If


		'Only check actual data rows for changes
		If jetRow.RowState = DataRowState.Added Then Return EditOutcome.Added

		'== Initialize two new rows to work with

		' Row to hold the original data in the row
		originalRow = tableView.Table.NewRow()

		' Row to hold the data currently contained in the row (could be edited)
		editedRow = tableView.Table.NewRow()

		' Save the current (edited) data
		For Each fieldVal As ColumnInfo In tableFields
			If Not fieldVal.IsKey AndAlso fieldVal.IsWritable Then
				editedRow(fieldVal.ColumnName) = jetRow(fieldVal.ColumnName)
			End If
		Next fieldVal

		' Go back to the original data
		jetRow.RejectChanges()

		' Keep the original data and put the edited data back into the row
		For Each fieldVal As ColumnInfo In tableFields
			If Not fieldVal.IsKey AndAlso fieldVal.IsWritable Then
				originalRow(fieldVal.ColumnName) = jetRow(fieldVal.ColumnName)
				' Only values that differ from the loaded ones are written back. A row whose edits
				' all match the loaded values is therefore left as RejectChanges made it.
				If Not jetRow(fieldVal.ColumnName).Equals(editedRow(fieldVal.ColumnName)) Then
					jetRow(fieldVal.ColumnName) = editedRow(fieldVal.ColumnName)
				End If
			End If
		Next fieldVal
		jetRow.EndEdit()

		'== Now compare the original data with the database table row
		matchState = 0
		dbRow = tableView.Table.NewRow()
		strSQL = String.Empty
		whereClause = String.Empty

		' This loop builds the 'where' clause needed
		' in the SQL statement that will be executed to retrieve the specified row
		' from the DB table data
		For Each fieldVal As ColumnInfo In tableFields
			If fieldVal.IsKey Then

				Dim singleQuote1 As String = String.Empty
				Dim singleQuote2 As String = String.Empty
				Dim keyText As String = jetRow(fieldVal.ColumnName).ToString()

				' Determine if the key data type should be put in single 
				' quotes for inclusion in the SQL statement
				If fieldVal.ColumnType Is GetType(String) Then
					singleQuote1 = "'"
					singleQuote2 = "'"
					keyText = keyText.Replace("'", "''")
				ElseIf fieldVal.ColumnType Is GetType(Guid) Then
					singleQuote1 = "{"
					singleQuote2 = "}"
				End If

				' Check to see if the where clause needs an additional 'AND'
				If whereClause <> String.Empty Then
					whereClause &= " and "
				End If
				' For keys Id = 5 and Code = O'Neil this yields: Id = 5 and Code = 'O''Neil'.
				' Other types are inserted through ToString.
				whereClause &= fieldVal.ColumnName & " = " & singleQuote1 & keyText & singleQuote2

			End If
		Next fieldVal

		strSQL = strSQL & "select " & tableName & StringTable.GetString(-1499413762)
		strSQL = strSQL & " where " & whereClause

		fillCommand.CommandText = strSQL

		Try
			dbConn.Open()

			' Execute the SQL statement to find the row specified
			readerDB = fillCommand.ExecuteReader()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return EditOutcome.NotFound
		End Try

		If readerDB.Read Then
			Try
				' Copy the database data and compare it with the original data
				For Each fieldVal As ColumnInfo In tableFields
					If Not fieldVal.IsKey AndAlso fieldVal.IsWritable Then
						dbRow(fieldVal.ColumnName) = readerDB.Item(fieldVal.ColumnName)
						' Equals compares the boxed values, so a match needs the same runtime type
						' as well as the same value. DBNull matches DBNull.
						If Not originalRow(fieldVal.ColumnName).Equals(readerDB.Item(fieldVal.ColumnName)) Then
							matchState = 1
						End If
					End If
				Next fieldVal
			Catch
				' If the reader lacks a column, or a column cannot be copied, the outcome is
				' NotFound rather than a change.
				matchState = 3
			End Try
		Else
			' If the reader data could not be read, the row no longer exists.
			matchState = 2
		End If
		readerDB.Close()
		dbConn.Close()

		' 0 means every writable column still holds the loaded value. 1 means at least one
		' differs. 2 means no database row has this key. 3 means a column could not be read or
		' copied.
		Select Case matchState
			Case 0
				Return EditOutcome.SameCur
			Case 1
				Return EditOutcome.ModFound
			Case 2
				Return EditOutcome.Deleted
			Case Else
				Return EditOutcome.NotFound
		End Select

	End Function

	''' <summary>
	''' Append one row to the working table's view.
	''' </summary>
	''' <param name="jetFields">Array of fieldnames</param>
	''' <param name="dataObjects">Array of objects to be stored in the fields of jetFields</param>
	''' <param name="updateDB">If true, the database table gets actually updated</param>
	''' <returns>True on success, false otherwise</returns>
	''' <remarks>If the passed values are not compatible with the database table,
	''' an error occurs at the time of the database table update.</remarks>
	Public Function AddRow(ByVal jetFields() As String, ByVal dataObjects() As Object, ByVal updateDB As Boolean) As Boolean
		' Columns not named keep the defaults NewRow gives them. Adding a row whose key is missing
		' or already present throws, and that is returned as False.
		If jetFields.Length <> dataObjects.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)
		End If

		Try
			Dim jetRow As DataRow = tableView.Table.NewRow()
			For c As Integer = 0 To jetFields.Length - 1
				jetRow(jetFields(c)) = dataObjects(c)
			Next
			jetRow.EndEdit()
			tableView.Table.Rows.Add(jetRow)
			If updateDB Then
				' UpdateAdded sends every Added row in the table, not only this one.
				Return UpdateAdded()        ' Transfer to the database
			Else
				Return True
			End If
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' Delete from the data table the row with primary key values matching
	''' those of the specified row.
	''' </summary>
	''' <param name="intIndex">Ordinal of the row that should not be in the data table</param>
	''' <param name="updateTable">If true, the database table gets actually updated</param>
	''' <returns>One of the DeleteOutcome values</returns>
	Public Function DeleteRow(ByVal intIndex As Integer, ByVal updateTable As Boolean) As DeleteOutcome
		Return DeleteRow(GetKeyValues(intIndex), updateTable)
	End Function
	''' <summary>
	''' Delete from the data table the row with primary key values matching
	''' those of the specified row.
	''' </summary>
	''' <param name="rowKey">Primary key values of the row that should not be in the data table</param>
	''' <param name="updateTable">If true, the database table gets actually updated</param>
	''' <returns>One of the DeleteOutcome values</returns>
	Public Function DeleteRow(ByVal rowKey() As Object, ByVal updateTable As Boolean) As DeleteOutcome
		Dim updateRow As DataRow

		If rowKey.Length <> keyFields.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)

		End If

		updateRow = tableData.Rows.Find(rowKey)
		If updateRow Is Nothing Then
			Return DeleteOutcome.NoRow
		End If

		' The database check runs before the row is marked. A row changed by someone else is not
		' deleted, but it still goes through the rebuild that EvaluateEdit does.
		Select Case EvaluateEdit(rowKey)
			Case EditOutcome.SameCur
				updateRow.Delete()
				If updateTable Then
					' UpdateDeleted sends every row marked Deleted in the table, not only this
					' one.
					Dim deleted As Boolean = UpdateDeleted()
					If deleted Then
						Return DeleteOutcome.Success
					End If
					' On failure the row stays marked Deleted in memory.
					Return DeleteOutcome.NoRow
				End If
				Return DeleteOutcome.Success

			Case EditOutcome.Added
				' RejectChanges on an Added row removes it from the table outright. Nothing is
				' sent to the database.
				updateRow.RejectChanges()
				Return DeleteOutcome.Success

			Case EditOutcome.Deleted
				updateRow.Delete()
				' The database row is already gone, so accepting the delete drops the row from
				' memory without sending a delete command.
				updateRow.AcceptChanges()
				Return DeleteOutcome.Success

			Case EditOutcome.ModFound
				Return DeleteOutcome.NoDelete

			Case EditOutcome.NotFound
				Return DeleteOutcome.NoRow

			Case Else
				Return DeleteOutcome.NoRow
		End Select
	End Function

	''' <summary>
	''' Update the database table with the values of the edited row having the specified
	''' primary key values.</summary>
	''' <param name="intIndex">Ordinal of the row to be updated</param>
	''' <returns>One of the CommitOutcome values</returns>
	Public Function CommitRow(ByVal intIndex As Integer) As CommitOutcome
		Return CommitRow(GetKeyValues(intIndex))
	End Function

	''' <summary>
	''' Update the database table with the values of the edited row having the specified
	''' primary key values.</summary>
	''' <param name="rowKey">Primary Key values of the row to be updated</param>
	''' <returns>One of the CommitOutcome values</returns>
	Public Function CommitRow(ByVal rowKey() As Object) As CommitOutcome
		Dim updateRow As DataRow
		Dim editStatus As EditOutcome

		If rowKey.Length <> keyFields.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)
		End If

		updateRow = tableData.Rows.Find(rowKey)

		If updateRow Is Nothing Then	' The row having given keys does not exist
			Return CommitOutcome.NoRow
		End If

		' Nothing to update for an unedited row
		If updateRow.RowState = DataRowState.Unchanged Then
			Return CommitOutcome.NoUpdate
		End If

		editStatus = EvaluateEdit(rowKey)
		Select Case editStatus
			Case EditOutcome.SameCur
				' UpdateModified sends every Modified row in the table, but only this row was
				' checked against the database above.
				Dim updated As Boolean = UpdateModified()
				If updated Then
					Return CommitOutcome.Success
				End If
				Return CommitOutcome.NoRow

			Case EditOutcome.ModFound
				Return CommitOutcome.Modified

			Case EditOutcome.Deleted
				Return CommitOutcome.Deleted

			' Added rows also end up here, so CommitRow does not insert new rows.
			Case Else
				Return CommitOutcome.NoRow
		End Select
	End Function

	''' <summary>
	''' Update a data row of the data table from the database table.
	''' </summary>
	''' <param name="intIndex">Ordinal of the row to be updated</param>
	''' <returns>One of the ConfirmResult values</returns>
	Public Function RefreshRow(ByVal intIndex As Integer) As ConfirmResult
		Return RefreshRow(GetKeyValues(intIndex))
	End Function

	''' <summary>
	''' Update a data row of the data table from the database table.
	''' </summary>
	''' <param name="rowKey">Primary Key values of the row to be updated</param>
	''' <returns>One of the ConfirmResult values</returns>
	Public Function RefreshRow(ByVal rowKey() As Object) As ConfirmResult
		Dim updateRow As DataRow
		Dim readerDB As DbDataReader
		Dim strSQL As String, strVals As String

		If rowKey.Length <> keyFields.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)
		End If

		updateRow = tableData.Rows.Find(rowKey)

		If updateRow Is Nothing Then   ' The row having given keys no longer exists
			Return ConfirmResult.NoRow
		End If

		strSQL = String.Empty
		strVals = String.Empty
		For Each fieldVal As ColumnInfo In tableFields
			If fieldVal.IsKey Then
				Dim singleQuote1 As String = String.Empty
				Dim singleQuote2 As String = String.Empty
				Dim keyText As String = updateRow.Item(fieldVal.ColumnName).ToString
				If fieldVal.ColumnType Is GetType(String) Then
					singleQuote1 = "'"
					singleQuote2 = "'"
					keyText = keyText.Replace("'", "''")
				ElseIf fieldVal.ColumnType Is GetType(Guid) Then
					singleQuote1 = "{"
					singleQuote2 = "}"
				End If

				If strVals <> String.Empty Then
					strVals &= " and "
				End If
				strVals &= fieldVal.ColumnName & " = " & singleQuote1 & keyText & singleQuote2
			End If
		Next

		strSQL = strSQL & "select " & tableName & StringTable.GetString(-1499413762)
		strSQL = strSQL & " where " & strVals

		fillCommand.CommandText = strSQL

		Try
			dbConn.Open()

			' Execute the SQL statement to read the row from the database table
			readerDB = fillCommand.ExecuteReader()
		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Return ConfirmResult.NoRow
		End Try

		If readerDB.Read Then

			' Here, the row is updated from database table.
			Try
				For Each fieldVal As ColumnInfo In tableFields
					If Not fieldVal.IsKey AndAlso fieldVal.IsWritable Then
						' Only writable non-key columns are copied. Other columns keep their
						' in-memory values.
						updateRow(fieldVal.ColumnName) = readerDB.Item(fieldVal.ColumnName)
					End If
				Next

				updateRow.EndEdit()
				' Accepting makes the database values the row's original values and discards local
				' edits. A later EvaluateEdit then compares against what was just read.
				updateRow.AcceptChanges()

				readerDB.Close()
				dbConn.Close()
				Return ConfirmResult.Updated
			Catch
				readerDB.Close()
				If dbConn.State = ConnectionState.Open Then
					dbConn.Close()
				End If
				Return ConfirmResult.NoRow
			End Try
		Else
			' If the reader data could not be read, the row no longer exists in the database.
			readerDB.Close()
			dbConn.Close()
			' When the database row is missing, the local row is left unchanged.
			Return ConfirmResult.NoRowDB
		End If
	End Function

	''' <summary>
	''' Make the key array from the row index in the Data table view.
	''' </summary>
	''' <param name="rowIndex">Ordinal of the row whose key array must be calculated</param>
	''' <returns>Array of key values associated to the given row index</returns>
	Public Function GetKeyValues(ByVal rowIndex As Integer) As Object()

		' The array follows keyFields order, which is what Rows.Find and the key-length checks
		' expect.
		Dim keyCount As Integer = keyFields.Length
		Dim keyValues(keyCount - 1) As Object

		If tableView(rowIndex) IsNot Nothing Then  ' The row with the given index exists
			' Obtain key values from the row
			For ct As Integer = 0 To keyCount - 1
				keyValues(ct) = tableView(rowIndex).Item(keyFields(ct))
			Next

			Return keyValues
		End If

		Return Nothing ' The row does not exist
	End Function

	''' <summary>
	''' Given an array of key values, get the row's data view index
	''' </summary>
	''' <param name="keyValues">Values of the primary key to be searched for</param>
	''' <returns>Index of the data row that matches the passed values.
	''' If no row matches the key values, the returned value is -1.</returns>
	Public Function FindRowIndex(ByVal keyValues() As Object) As Integer
		Dim result As Integer

		If keyValues.Length <> keyFields.Length Then
			Dim msg As String = My.Resources.EAry_BadKey
			Throw New Exception(msg)
		End If

		result = -1

		' This is a linear scan of the view. Because Equals compares boxed values, a key passed as
		' Long does not match an Integer column, and -1 is returned.
		For ctr As Integer = 0 To tableView.Count - 1
			Dim matches As Integer = 0

			For j As Integer = 0 To keyFields.Length - 1
				If tableView(ctr)(keyFields(j)).Equals(keyValues(j)) Then
					matches += 1
				End If
			Next

			If matches = keyFields.Length Then
				result = ctr  ' exact match at row ctr
				Exit For
			End If
		Next


		Return result

	End Function

	''' <summary>
	''' Get the table's fields from the database connection and populate our
	''' structures that represent the table fields using SELECT
	''' </summary>
	''' <remarks>The update/insert/delete commands are later built from these structures</remarks>
	Private Sub getFields()
		Dim tableSchema As DataTable
		Dim readerDB As DbDataReader
		Dim listCtr As Integer
		Dim fieldCount As Integer
		Dim isReadOnly As Boolean
		' CommandBehavior.KeyInfo makes the schema table report key and read-only columns, and
		' only the schema is read here. On any failure the method returns early, and tableFields
		' and keyFields keep their previous contents.
		Dim fullSelect As String = "select * from " & tableName
		fillCommand.CommandText = fullSelect
		fillDataAdapter.SelectCommand = fillCommand

		Try
			dbConn.Open()


			' Get the list of fields and their properties
			' by accessing the table's schema
			readerDB = fillCommand.ExecuteReader(CommandBehavior.KeyInfo)
			tableSchema = readerDB.GetSchemaTable()
			fieldCount = readerDB.FieldCount
			readerDB.Close()
			dbConn.Close()

		Catch
			If dbConn.State = ConnectionState.Open Then
				dbConn.Close()
			End If
			Exit Sub
		End Try

		' Redim the array of table fields based on the
		' number of fields in the table
		ReDim tableFields(fieldCount - 1)

		' Loop through the fields populating the field structures
		' with the table's field properties.
		For listCtr = 0 To fieldCount - 1
			tableFields(listCtr).ColumnName = tableSchema.Rows(listCtr)(SchemaTableColumn.ColumnName).ToString
			tableFields(listCtr).Ordinal = listCtr
			Try
				' Size stays 0 when the schema value cannot be parsed.
				tableFields(listCtr).Size = Int32.Parse(tableSchema.Rows(listCtr)(SchemaTableColumn.ColumnSize).ToString)
			Catch
			End Try

			Try
				' The schema's DataType renders as a full type name such as System.Int32. A name
				' that cannot be resolved falls back to Object.
				tableFields(listCtr).ColumnType = Type.GetType(tableSchema.Rows(listCtr)(SchemaTableColumn.DataType).ToString, True, True)
			Catch
				tableFields(listCtr).ColumnType = GetType(Object)
			End Try

			tableFields(listCtr).DbType = getDbType(tableFields(listCtr).ColumnType)

			' A list set through SetUpdatableColumns before Fill decides which columns are
			' writable. The schema's read-only flags are used only when no list is set.
			If updateOnlyFields Is Nothing OrElse updateOnlyFields.Length = 0 Then
				' If no array of updateOnly fields is passed then default to fields
				' not marked as ReadOnly as the updateOnly Fields
				Try
					isReadOnly = Boolean.Parse(tableSchema.Rows(listCtr)(SchemaTableOptionalColumn.IsReadOnly).ToString)
				Catch
					' Assume the field is read-only
					isReadOnly = True
				End Try
				tableFields(listCtr).IsWritable = Not isReadOnly
			Else
				'Make fields updatable if listed in the updateOnlyFields array 
				tableFields(listCtr).IsWritable = False
				For Each strKey As String In updateOnlyFields
					If strKey = tableFields(listCtr).ColumnName Then
						tableFields(listCtr).IsWritable = True
						Exit For
					End If
				Next
			End If

			Try
				tableFields(listCtr).IsKey = Boolean.Parse(tableSchema.Rows(listCtr)(SchemaTableColumn.IsKey).ToString)
			Catch
				' Use the default assignment (false)
			End Try
		Next

		'** Now, populate the keyFields array

		'Create an ArrayList for the key columns
		Dim keyColList As New ArrayList
		Dim updateColList As New ArrayList

		' Loop through the columns and move the field names for column deemed to be 
		' part of the primary key to the primary key column list
		' and all fields allowed to be updated on the DBTable to the collection
		' of updatable fields.
		For Each fieldVal As ColumnInfo In tableFields
			If fieldVal.IsKey Then
				keyColList.Add(fieldVal.ColumnName)
			End If
			If fieldVal.IsWritable Then
				updateColList.Add(fieldVal.ColumnName)
			End If
		Next fieldVal

		' Finally, populate the keyFields with fields in our ArrayList
		keyFields = CType(keyColList.ToArray(GetType(String)), String())
		' Both arrays are replaced with what was found. After a Fill that found writable columns,
		' a later Fill treats updateOnlyFields as an explicit list.
		updateOnlyFields = CType(updateColList.ToArray(GetType(String)), String())

	End Sub

	''' <summary>
	''' Get the Database type based on the variable type provided
	''' </summary>
	''' <param name="varType">Value representing the variable type. This gets
	''' a Converter for the value passed</param>
	''' <returns>DbType</returns>
	''' <remarks>For our update command we need to give the type of variable.  
	''' By default we'll use type object because if we just set it to string
	''' then there are problems inserting blank strings, it tries to insert
	''' them as NULLS even though they may not be.
	''' </remarks>
	Private Function getDbType(ByVal varType As Type) As DbType
		Dim tDbType As DbType
		Dim tcDb As System.ComponentModel.TypeConverter
		Dim bConv As Boolean

		tDbType = Nothing
		' The DbType enum converter parses the type's short name, so String becomes DbType.String.
		' A name with no matching DbType member ends up as DbType.Object.
		tcDb = System.ComponentModel.TypeDescriptor.GetConverter(tDbType)
		bConv = tcDb.CanConvertFrom(varType)


		If bConv Then
			tDbType = CType(tcDb.ConvertFrom(varType.Name), DbType)
		Else
			Try
				tDbType = CType(tcDb.ConvertFrom(varType.Name), DbType)
			Catch
				tDbType = DbType.Object
			End Try
		End If

		Return tDbType

	End Function


	''' <summary>
	''' Build the UpdateCommand object based on the table fields and key fields.
	''' </summary>
	Private Sub initUpdateCommand()
		Dim keyParms As String
		Dim updateParms As String
		Dim updateText As String
		Dim sqlParam As DbParameter
		adapter.UpdateCommand.Parameters.Clear()
		' Parameters are added in tableFields order, writable columns first and key columns
		' second, the same order in which the placeholders appear in the text built below. SQLite
		' and ODBC bind their "?" marks by position, so both loops must walk tableFields in the
		' same order.
		For Each fieldVal As ColumnInfo In tableFields
			sqlParam = DatabaseFactory.CreateParameter(accessType)
			If fieldVal.IsWritable Then
				sqlParam.ParameterName = StringTable.GetString(-1499413933) & fieldVal.ColumnName
				sqlParam.SourceColumn = fieldVal.ColumnName
				sqlParam.DbType = fieldVal.DbType
				sqlParam.Size = fieldVal.Size

				adapter.UpdateCommand.Parameters.Add(sqlParam)
			End If
		Next

		' Add the key parameters
		For Each fieldVal As ColumnInfo In tableFields
			Dim sqlParameter As DbParameter = DatabaseFactory.CreateParameter(accessType)
			If fieldVal.IsKey Then
				'On this one use the Original data version
				sqlParameter.ParameterName = StringTable.GetString(-1499413910) & fieldVal.ColumnName
				sqlParameter.SourceColumn = fieldVal.ColumnName
				sqlParameter.DbType = fieldVal.DbType
				sqlParameter.Size = fieldVal.Size
				' The Original version makes the WHERE clause find the database row by the key it
				' had when loaded, even if the key was edited in memory.
				sqlParameter.SourceVersion = DataRowVersion.Original

				adapter.UpdateCommand.Parameters.Add(sqlParameter)
			End If
		Next

		updateParms = String.Empty
		keyParms = String.Empty
		For Each fieldVal As ColumnInfo In tableFields
			Dim updateParam As String = String.Empty
			Dim keyParam As String = String.Empty
			' Jet, SQL Server and SQL Server CE get a named placeholder per column. SQLite and
			' ODBC get positional "?" marks.
			Select Case accessType

				Case Connection.JetOleDb, Connection.SqlClient, Connection.SqlCeClient
					updateParam = StringTable.GetString(-1499413933) & fieldVal.ColumnName
					keyParam = StringTable.GetString(-1499413910) & fieldVal.ColumnName

				Case Connection.SqliteClient, Connection.Odbc
					updateParam = "?"
					keyParam = "?"

			End Select

			If fieldVal.IsWritable Then
				If updateParms <> String.Empty Then updateParms &= ", "
				updateParms = updateParms & StringTable.GetString(-1499413904) & fieldVal.ColumnName & StringTable.GetString(-1499414008) & updateParam & StringTable.GetString(-1499413762)
			End If

			If fieldVal.IsKey Then
				If keyParms <> String.Empty Then keyParms &= StringTable.GetString(-1499414011)
				keyParms = keyParms & StringTable.GetString(-1499413998) & fieldVal.ColumnName & StringTable.GetString(-1499414008) & keyParam & StringTable.GetString(-1499413975)
			End If
		Next

		updateText = "update " & tableName & StringTable.GetString(-1499413966) & updateParms & " where " & keyParms

		updateCommand.CommandText = updateText

	End Sub

	''' <summary>
	''' Build the InsertCommand object based on the table fields and key fields
	''' </summary>
	Private Sub initInsertCommand()
		Dim sqlParam As DbParameter
		adapter.InsertCommand.Parameters.Clear()
		For Each fieldVal As ColumnInfo In tableFields
			sqlParam = DatabaseFactory.CreateParameter(accessType)

			' Key and writable columns are inserted, and any other column is left to the database
			' to fill. The parameter loop and the text loop use the same test and order, so
			' positional "?" marks line up.
			If fieldVal.IsKey OrElse fieldVal.IsWritable Then
				sqlParam.ParameterName = StringTable.GetString(-1499413554) & fieldVal.ColumnName
				sqlParam.SourceColumn = fieldVal.ColumnName
				sqlParam.DbType = fieldVal.DbType
				sqlParam.Size = fieldVal.Size

				adapter.InsertCommand.Parameters.Add(sqlParam)
			End If
		Next

		Dim insertFields As String = String.Empty
		Dim insertParams As String = String.Empty
		For Each fieldVal As ColumnInfo In tableFields
			Dim keyParam As String = String.Empty
			Select Case accessType

				Case Connection.JetOleDb, Connection.SqlClient, Connection.SqlCeClient
					keyParam = StringTable.GetString(-1499413554) & fieldVal.ColumnName

				Case Connection.SqliteClient, Connection.Odbc
					keyParam = "?"

			End Select

			If fieldVal.IsKey OrElse fieldVal.IsWritable Then
				If insertFields <> String.Empty Then insertFields &= ", "
				insertFields = insertFields & StringTable.GetString(-1499413904) & fieldVal.ColumnName & StringTable.GetString(-1499413562)
				If insertParams <> String.Empty Then insertParams &= ", "
				insertParams = insertParams & keyParam & StringTable.GetString(-1499413762)
			End If
		Next

		Dim insertText As String = "insert into " & tableName & " (" & insertFields & ") values(" & insertParams & ")"
		insertCommand.CommandText = insertText

	End Sub

	''' <summary>
	''' Build the DeleteCommand object based on the key fields
	''' </summary>
	Private Sub initDeleteCommand()
		Dim sqlParam As DbParameter
		adapter.DeleteCommand.Parameters.Clear()
		For Each fieldVal As ColumnInfo In tableFields
			sqlParam = DatabaseFactory.CreateParameter(accessType)

			If fieldVal.IsKey Then
				sqlParam.ParameterName = StringTable.GetString(-1499413554) & fieldVal.ColumnName
				sqlParam.SourceColumn = fieldVal.ColumnName
				sqlParam.DbType = fieldVal.DbType
				sqlParam.Size = fieldVal.Size
				' Deletes find the database row by the key it had when loaded.
				sqlParam.SourceVersion = DataRowVersion.Original

				adapter.DeleteCommand.Parameters.Add(sqlParam)
			End If
		Next

		Dim deleteParams As String = String.Empty
		For Each fieldVal As ColumnInfo In tableFields
			Dim keyParam As String = String.Empty
			Select Case accessType

				Case Connection.JetOleDb, Connection.SqlClient, Connection.SqlCeClient
					keyParam = StringTable.GetString(-1499413554) & fieldVal.ColumnName

				Case Connection.SqliteClient, Connection.Odbc
					keyParam = "?"

			End Select

			If fieldVal.IsKey Then
				If deleteParams <> String.Empty Then deleteParams &= StringTable.GetString(-1499414011)
				deleteParams = deleteParams & StringTable.GetString(-1499413998) & fieldVal.ColumnName & StringTable.GetString(-1499414008) & keyParam & StringTable.GetString(-1499413975)
			End If
		Next

		Dim deleteText As String = "delete from " & tableName & " where " & deleteParams
		deleteCommand.CommandText = deleteText

	End Sub

	''' <summary>
	''' Structure containing info about each field in this DB table.
	''' </summary>
	''' <remarks>Any system or variables that refer to these fields will have to match
	''' up with the fields defined here</remarks>
	Private Structure ColumnInfo
		Public ColumnName As String
		Public Ordinal As Integer
		Public Size As Integer
		Public ColumnType As Type
		Public DbType As DbType
		Public IsWritable As Boolean
		Public IsKey As Boolean
	End Structure

End Class
