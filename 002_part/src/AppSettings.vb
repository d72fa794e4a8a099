''' <summary>
''' The user's settings, kept as XML by AppConfig.SettingsStream between runs.
''' </summary>
Public Class AppSettings

    Public Property DatabaseType As AwDatabaseType = AwDatabaseType.SQLite
    Public Property EditMode As AppEditMode = AppEditMode.General
    Public Property EditorId As String = String.Empty
    Public Property SysDatabaseConnectionStringSql As String = String.Empty
    Public Property AppDatabaseConnectionStringSql As String = String.Empty
    Public Property YubinDatabaseConnectionStringSql As String = String.Empty
    Public Property HandCursorEnabled As Boolean = True

End Class
