using System;

/// <summary>
/// An action of RecordNavigator, raised by its buttons or asked for by the form that hosts it.
/// AddNew is Add under the name PageSearchForm tests, Edit is Update under the name
/// DocumentEditorForm tests.
/// </summary>
public enum NavigationAction
{
    None,
    First,
    Previous,
    Next,
    Last,
    Jump,
    Select,
    Add,
    Delete,
    Update,
    Cancel,
    Sort,
    Filter,
    ClearFilter,
    Save,
    Close,
    Validate,
    EndEdit,
    CancelEdit,
    PositionChanged,
    ConfirmChanges,
    AddNew = Add,
    Edit = Update
}

public enum ActionOutcome
{
    Continue,
    Cancel
}

/// <summary>
/// Whether an action changed data. Changed is 0, the result the hosts test to reload the master
/// data.
/// </summary>
public enum ChangeState
{
    Changed,
    Unchanged
}

/// <summary>
/// How RecordNavigator's save of the current row ended.
/// </summary>
public enum EditOutcome
{
    Saved,
    Unchanged,
    Failed,
    Rejected,
    NoRows
}

public enum RowStatus
{
    DataRowMissing,
    DataRowDetached,
    DataRowUnchanged,
    DataRowAdded,
    DataRowDeleted,
    DataRowModified
}

/// <summary>
/// How a local row stands against its copy in the database.
/// </summary>
public enum ChangeCheckResult
{
    DataAccessExecuteSuccValuesUnchanged,
    DataAccessExecuteFailValuesChanged,
    DataAccessExecuteSuccRowDeleted,
    DataAccessExecuteSuccRowMissing,
    DataAccessExecuteFailRowMissing
}

/// <summary>
/// TableManager writes the long names, RecordNavigator reads the short ones.
/// </summary>
public enum SaveResult
{
    DataSourceAccessUpdateSuccDirected,
    DataSourceAccessUpdateSuccNoUpdate,
    DataSourceAccessUpdateFailValuesChanged,
    DataSourceAccessUpdateFailEntryDeleted,
    DataSourceAccessUpdateFailEntryMissing,
    Saved = DataSourceAccessUpdateSuccDirected,
    Unchanged = DataSourceAccessUpdateSuccNoUpdate,
    Conflict = DataSourceAccessUpdateFailValuesChanged,
    Deleted = DataSourceAccessUpdateFailEntryDeleted
}

public enum DeleteResult
{
    DataSourceAccessRemoveSucc,
    DataSourceAccessRemoveFailChanged,
    DataSourceAccessRemoveFailEntryMissing,
    Conflict = DataSourceAccessRemoveFailChanged,
    NotFound = DataSourceAccessRemoveFailEntryMissing
}

/// <summary>
/// SuccNoUpdate means the row was not found in the database, so the whole view is reloaded.
/// </summary>
public enum ConflictChoice
{
    DataSourceAccessSynchronizeSucc,
    DataSourceAccessSynchronizeSuccNoUpdate,
    DataSourceAccessSynchronizeFailEntryMissing,
    Reload = DataSourceAccessSynchronizeSuccNoUpdate
}

/// <summary>
/// Handed to the host before each action: the host can cancel it, give the columns and values
/// written on update and on insert, and turn off the delete confirmation, which is on unless set.
/// The short names are the same members under the names PageSearchForm uses.
/// </summary>
public sealed class DataEventArgs : EventArgs
{
    private NavigationAction action;
    private bool cancel;
    private string[] updateColumns;
    private object[] updateValues;
    private string[] insertColumns;
    private object[] insertValues;
    private bool confirmDelete = true;

    public DataEventArgs(NavigationAction action)
    {
        this.action = action;
    }

    public NavigationAction GetAction()
    {
        return this.action;
    }

    public bool GetCancel()
    {
        return this.cancel;
    }

    public void SetCancel(bool cancel)
    {
        this.cancel = cancel;
    }

    public string[] GetUpdateColumns()
    {
        return this.updateColumns;
    }

    public void SetAuditColumns(string[] columns)
    {
        this.updateColumns = columns;
    }

    public object[] GetUpdateValues()
    {
        return this.updateValues;
    }

    public void SetAuditValues(object[] values)
    {
        this.updateValues = values;
    }

    public string[] GetInsertColumns()
    {
        return this.insertColumns;
    }

    public void SetDefaultColumns(string[] columns)
    {
        this.insertColumns = columns;
    }

    public object[] GetInsertValues()
    {
        return this.insertValues;
    }

    public void SetDefaultValues(object[] values)
    {
        this.insertValues = values;
    }

    public bool GetConfirmDelete()
    {
        return this.confirmDelete;
    }
}

/// <summary>
/// Raised after an action with the action and whether it changed data; the outcome (Continue or
/// Cancel) is passed in but no host reads it.
/// </summary>
public sealed class NavigatedEventArgs : EventArgs
{
    private NavigationAction action;
    private ChangeState result;

    public NavigatedEventArgs(NavigationAction action, ActionOutcome outcome, ChangeState result)
    {
        this.action = action;
        this.result = result;
    }

    public NavigationAction GetAction()
    {
        return this.action;
    }

    public ChangeState GetResult()
    {
        return this.result;
    }
}

public delegate void DataEventHandler(object sender, DataEventArgs e);

public delegate void NavigatedEventHandler(object sender, NavigatedEventArgs e);
