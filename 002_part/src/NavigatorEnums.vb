''' <summary>
''' An action of RecordNavigator, asked for by its buttons or by the form that hosts it. The names
''' after Move are actions above under the names the hosts test.
''' </summary>
Public Enum ActionKind
    None
    MoveFirst
    MovePrevious
    MoveNext
    MoveLast
    MoveToRow
    Insert
    Delete
    Update
    Sort
    Search
    SearchClear
    ListBoxMouse
    Cancel
    Close
    Synchronize
    EndEdit
    Move
    AddNew = Insert
    [New] = Insert
    Save = Update
    VerifyField = Update
    Change = Move
    Leave = Synchronize
End Enum

Public Enum ActionResult
    Succeeded
    Aborted
    Cancel = Aborted
    IsCancel = Aborted
    DataError = Aborted
End Enum

''' <summary>
''' Whether an action committed a change to the database; None is the name the hosts test.
''' </summary>
Public Enum EditMode
    Pending
    Committed
    None = Committed
End Enum

Public Enum RowStatus
    NotFound
    Added
    Deleted
    Detached
    Modified
    Unchanged
End Enum

''' <summary>
''' How an edited row stands against the database: unchanged there (SameCur), changed by someone
''' else (ModFound), deleted, missing, or new.
''' </summary>
Public Enum EditOutcome
    NotFound
    Added
    SameCur
    ModFound
    Deleted
End Enum

''' <summary>
''' TableAdapter writes the first names, RecordNavigator reads the second.
''' </summary>
Public Enum DeleteOutcome
    Success
    NoRow
    NoDelete
    NotFound = NoRow
    Conflict = NoDelete
End Enum

Public Enum CommitOutcome
    Success
    NoUpdate
    NoRow
    Modified
    Deleted
    Committed = Success
    NotModified = NoUpdate
    Failed = NoRow
    ModifiedByOther = Modified
    DeletedByOther = Deleted
End Enum

Public Enum ConfirmResult
    NoRow
    Updated
    NoRowDB
    NotFound = NoRowDB
End Enum
