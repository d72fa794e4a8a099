' Runs the main window's database workflow: it picks one of four database kinds, creates or opens
' a master database, logs in as a chosen editor, shrinks the database, changes its two stored
' passwords and builds the separate Yubin database. AppConfig holds the shared state. Settings
' keeps the chosen kind and the SQL Server connection strings and is saved through SettingsStream
' after each change. ConnectionString, ConnectionType and YubinConnectionString describe the live
' session, and an empty ConnectionString means logged out. LoginUpdateDatabase is the only place
' in this class that sets or clears the session, and the handlers follow it with LoginProcessMenus
' and LoginProcessDatabaseUI so menus and status text match. Message text and SQL statements are
' fetched from StringTable by numeric key.
Imports SolvaZo
Imports Telsano.Data
Imports System.IO

''' <summary>
''' Main MDI form.
''' </summary>
Partial Public Class MainForm

    ''' <summary>
    ''' Display names for the database kinds offered in the selection dialog, filled in
    ''' MainForm_Load. The position order is 0 SQLite, 1 SqlServer, 2 SqlServerCompact, 3
    ''' JetDatabase, and OpenDatabaseSetup, MainForm_Load and LoginProcessDatabaseUI all rely on
    ''' that order. On x86 the array has four entries; otherwise it has three, so JetDatabase cannot
    ''' be chosen.
    ''' </summary>
    Private _databaseTypes As String()
    ''' <summary>
    ''' Position of the current database kind within _databaseTypes. It is passed to SelectionDialog
    ''' as the preselected entry and is replaced when the user picks a different one.
    ''' </summary>
    Private _databaseTypeIndex As Integer


#Region "Functions"

    ''' <summary>
    ''' Connect to an existing system master database.
    ''' </summary>
    Private Function LoginExistingMasterdata() As Boolean

        ' Variables and constants
        Dim password As String
        Dim query As ReportQuery
        Dim editorsTable As DataTable
        Dim settingsTable As DataTable
        Dim dialog As AppEditForm
        Dim lastEditor As String
        ' Starts empty so the variable has a value on every path, including a DatabaseType that
        ' matches none of the cases below.
        Dim databaseConnectionString As String = String.Empty
        Dim dbQuery As String
        Dim databaseFile As String

        ' Do
        Select Case AppConfig.Settings.DatabaseType

            ' For the file-based kinds the user picks an existing file, and an empty result from
            ' the dialog ends the login with False before any session state changes. The
            ' connection string is a StringTable prefix, then the path, then a StringTable suffix.
            ' SQLite and SqlServerCompact share a prefix but use different suffixes.
            Case AwDatabaseType.SQLite

                databaseFile = FileDialogs.OpenFile(StringTable.Get(-1499427639), String.Empty, String.Empty, StringTable.Get(-1499427620))
                If databaseFile = String.Empty Then
                    Return False
                End If
                databaseConnectionString = StringTable.Get(-1499427687) & databaseFile & StringTable.Get(-1499414215)

            ' SqlServer has no file to pick. Instead the user confirms or edits the application
            ' connection string, passing True as the dialog's isRequired argument.
            ' ConnectDatabaseAppSql stores the string in Settings on OK, and it is read back from
            ' there on the next lines.
            Case AwDatabaseType.SqlServer

                ' Continue if connection was successful
                If Not ConnectDatabaseAppSql(True) Then
                    Return False
                End If
                ' Use app connection string
                databaseConnectionString = AppConfig.Settings.AppDatabaseConnectionStringSql

            Case AwDatabaseType.SqlServerCompact

                databaseFile = FileDialogs.OpenFile(StringTable.Get(-1499427639), String.Empty, String.Empty, StringTable.Get(-1499427667))
                If databaseFile = String.Empty Then
                    Return False
                End If
                databaseConnectionString = StringTable.Get(-1499427687) & databaseFile & StringTable.Get(-1499427746)

            ' JetDatabase uses its own prefix key but shares the closing key with SQLite.
            Case AwDatabaseType.JetDatabase

                databaseFile = FileDialogs.OpenFile(StringTable.Get(-1499427639), String.Empty, String.Empty, StringTable.Get(-1499427741))
                If databaseFile = String.Empty Then
                    Return False
                End If
                databaseConnectionString = StringTable.Get(-1499427812) & databaseFile & StringTable.Get(-1499414215)

        End Select

        ' Refresh UI
        Me.Update()
        ' The wait cursor is set before verification, which opens the selected database and can
        ' take a while.
        Cursor.Current = Cursors.WaitCursor

        ' Open existing database
        AppConfig.LastMessage = String.Empty
        ' VerifyMasterdata rejects a database that lacks a settings row or whose stored product
        ' name and database version differ from this build's. On rejection the user sees a message
        ' and the session is left as it was.
        If Not VerifyMasterdata(databaseConnectionString) Then
            Dim messageText As String = StringTable.Get(-1499427386)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' Create database provider
        query = New ReportQuery(AppConfig.ConnectionType, databaseConnectionString)
        ' The provider is built from AppConfig.ConnectionType, which only LoginUpdateDatabase
        ' sets. It therefore matches the chosen kind only because MainForm_Load and a
        ' database-type change both call LoginUpdateDatabase.
        query.Open()

        ' Get all editors
        editorsTable = New DataTable()
        dbQuery = StringTable.Get(-1499403297)
        ' Every editor row goes into editorsTable. Its DefaultView becomes the data source of the
        ' login dialog's editor list.
        query.Fill(editorsTable, dbQuery, False)

        ' Get settings record
        settingsTable = New DataTable()
        dbQuery = StringTable.Get(-1499406297)
        query.Fill(settingsTable, dbQuery, False)

        ' Get setting field values
        lastEditor = settingsTable.Rows(0)(StringTable.Get(-1499427339)).ToString()
        ' The stored password is passed to AppEditForm together with the last editor.
        password = settingsTable.Rows(0)(StringTable.Get(-1499427431)).ToString()

        ' Close database provider
        query.Close()

        ' Load editors into dialog form
        dialog = New AppEditForm(password, lastEditor, editorsTable.DefaultView, StringTable.Get(-1499401823), StringTable.Get(-1499401807))
        ' The last saved edit mode and editor are preselected, so a repeat login starts from the
        ' previous choice.
        dialog.SetEditMode(AppConfig.Settings.EditMode)
        dialog.SetSelectedValue(AppConfig.Settings.EditorId)

        ' Show editors
        ' Return True if user clicked OK
        dialog.ShowDialog(Me)
        ' Only OK completes the login. On Cancel, AppConfig.ConnectionString is not touched, so
        ' any earlier session stays active.
        If dialog.DialogResult = DialogResult.OK Then

            ' Save last edit mode and user
            AppConfig.Settings.EditMode = dialog.GetEditMode()
            AppConfig.Settings.EditorId = dialog.GetSelectedValue()
            ' The chosen mode and editor are saved at once instead of waiting for FormClosing. The
            ' caller's LoginProcessMenus reads EditMode to decide which Admin menus to enable.
            AppConfig.SettingsStream.Save(AppConfig.Settings)

            ' Set global vars
            AppConfig.EditorName = dialog.GetSelectedText()

            ' Open connection
            LoginUpdateDatabase(True, databaseConnectionString)

            ' From here the new connection string is the session string. LoginUpdateDatabase also
            ' refreshes ConnectionType and the Yubin connection string for the current kind.
            Return True
        End If
        ' Reached when the dialog is closed without OK.
        Return False
    End Function


    ''' <summary>
    ''' Create a new system master database.
    ''' </summary>
    Private Function LoginNewMasterdata() As Boolean

        ' Variables and constants
        Dim results As New ResultCounter()
        Dim query As ReportQuery
        Dim isOverwrite As Boolean
        Dim provider As DatabaseProvider
        Dim messageText As String
        Dim databaseConnectionString As String = String.Empty
        ' Remains Nothing when DatabaseType matches no case; creation is then recorded as a
        ' failure further down.
        provider = Nothing
        Dim databaseFile As String

        ' Do
        Select Case AppConfig.Settings.DatabaseType

            Case AwDatabaseType.SQLite

                ' Same connection-string construction as in LoginExistingMasterdata, but a save
                ' dialog is used so the user can name a file that does not exist yet.
                databaseFile = FileDialogs.SaveFile(StringTable.Get(-1499427639), String.Empty, String.Empty, StringTable.Get(-1499427620))
                If databaseFile = String.Empty Then
                    Return False
                End If
                databaseConnectionString = StringTable.Get(-1499427687) & databaseFile & StringTable.Get(-1499414215)
                provider = DatabaseFactory.CreateProvider(AwDatabaseType.SQLite, databaseConnectionString)

            ' SqlServer needs both strings. The system one is edited first, then the application
            ' one with isRequired False. Cancelling either dialog abandons creation before
            ' anything is deleted or created.
            Case AwDatabaseType.SqlServer

                If Not ConnectDatabaseSysSql() Then
                    Return False
                End If
                If Not ConnectDatabaseAppSql(False) Then
                    Return False
                End If
                ' Use app connection string
                databaseConnectionString = AppConfig.Settings.AppDatabaseConnectionStringSql
                ' The SqlServer provider is built from the system connection string and the
                ' application connection string, not from the database kind.
                provider = DatabaseFactory.CreateProvider(AppConfig.Settings.SysDatabaseConnectionStringSql, databaseConnectionString)

            Case AwDatabaseType.SqlServerCompact

                databaseFile = FileDialogs.SaveFile(StringTable.Get(-1499427639), String.Empty, String.Empty, StringTable.Get(-1499427667))
                If databaseFile = String.Empty Then
                    Return False
                End If
                databaseConnectionString = StringTable.Get(-1499427687) & databaseFile & StringTable.Get(-1499427746)
                provider = DatabaseFactory.CreateProvider(AwDatabaseType.SqlServerCompact, databaseConnectionString)

            Case AwDatabaseType.JetDatabase

                databaseFile = FileDialogs.SaveFile(StringTable.Get(-1499427639), String.Empty, String.Empty, StringTable.Get(-1499427741))
                If databaseFile = String.Empty Then
                    Return False
                End If
                databaseConnectionString = StringTable.Get(-1499427812) & databaseFile & StringTable.Get(-1499414215)
                provider = DatabaseFactory.CreateProvider(AwDatabaseType.JetDatabase, databaseConnectionString)

        End Select

        ' Check for an existing database
        isOverwrite = False
        If provider IsNot Nothing Then
            ' For SqlServer, Exists reports whether the target database is already present. For
            ' the file kinds, the provider built from the chosen path answers the same question.
            isOverwrite = provider.Exists()
        End If

        Dim processId As String
        Dim status As Boolean
        Dim sql As String
        Dim msgDr As DialogResult
        ' Only SqlServer asks for confirmation here. The other three branches are empty, so for
        ' them an existing database goes straight to Delete.
        If isOverwrite Then
            Select Case AppConfig.Settings.DatabaseType
                Case AwDatabaseType.SqlServer
                    messageText = StringTable.Get(-1499427411)
                    msgDr = MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If msgDr = DialogResult.No Then
                        Return False
                    End If
                Case AwDatabaseType.SQLite

                Case AwDatabaseType.SqlServerCompact

                Case AwDatabaseType.JetDatabase

            End Select
            ' provider cannot be Nothing here, because isOverwrite is only set True inside the
            ' provider IsNot Nothing check.
            provider.Delete()
        End If

        Cursor.Current = Cursors.WaitCursor
        ' A single id, derived from the current time, is embedded in every default record inserted
        ' below, so all rows written by this run carry the same value.
        processId = AppConfig.CreateProcessId(DateTime.Now)

        ' Create database
        If provider IsNot Nothing Then
            status = provider.Create()
        Else
            status = False
        End If
        ' Every step's status goes to results, and no step stops the sequence. Later statements
        ' still run after an earlier failure, and success or failure is decided once at the end
        ' through GetFailures.
        results.Record(status)

        ' Open database
        query = New ReportQuery(AppConfig.ConnectionType, databaseConnectionString)
        ' Opens with AppConfig.ConnectionType, which has the same dependency on
        ' LoginUpdateDatabase as in LoginExistingMasterdata.
        status = query.Open()
        results.Record(status)

        ' Tables
        Select Case AppConfig.Settings.DatabaseType

            ' Each kind runs three statements assembled from StringTable fragments. The first and
            ' last keys of each statement are shared by all kinds, and the middle fragments differ
            ' per kind.
            Case AwDatabaseType.SQLite

                sql = StringTable.Get(-1499427486)
                sql += StringTable.Get(-1499427570)
                sql += StringTable.Get(-1499427568)
                sql += StringTable.Get(-1499427521)
                sql += StringTable.Get(-1499427132)
                sql += StringTable.Get(-1499427103)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

                sql = StringTable.Get(-1499427185)
                sql += StringTable.Get(-1499427157)
                sql += StringTable.Get(-1499427138)
                sql += StringTable.Get(-1499427263)
                sql += StringTable.Get(-1499427222)
                sql += StringTable.Get(-1499427213)
                sql += StringTable.Get(-1499427323)
                sql += StringTable.Get(-1499427294)
                sql += StringTable.Get(-1499426865)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

                sql = StringTable.Get(-1499426846)
                sql += StringTable.Get(-1499426930)
                sql += StringTable.Get(-1499426927)
                sql += StringTable.Get(-1499426908)
                sql += StringTable.Get(-1499426995)
                sql += StringTable.Get(-1499426986)
                sql += StringTable.Get(-1499426951)
                sql += StringTable.Get(-1499427065)
                sql += StringTable.Get(-1499427027)
                sql += StringTable.Get(-1499427019)
                sql += StringTable.Get(-1499426595)
                sql += StringTable.Get(-1499426587)
                sql += StringTable.Get(-1499426674)
                sql += StringTable.Get(-1499426665)
                sql += StringTable.Get(-1499426626)
                sql += StringTable.Get(-1499426747)
                sql += StringTable.Get(-1499426708)
                sql += StringTable.Get(-1499426805)
                sql += StringTable.Get(-1499426788)
                sql += StringTable.Get(-1499426759)
                sql += StringTable.Get(-1499426362)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

            ' SqlServer and SqlServerCompact run identical statements. Only SQLite and JetDatabase
            ' have their own fragments.
            Case AwDatabaseType.SqlServer, AwDatabaseType.SqlServerCompact

                sql = StringTable.Get(-1499427486)
                sql += StringTable.Get(-1499426311)
                sql += StringTable.Get(-1499426406)
                sql += StringTable.Get(-1499426376)
                sql += StringTable.Get(-1499426468)
                sql += StringTable.Get(-1499426448)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

                sql = StringTable.Get(-1499427185)
                sql += StringTable.Get(-1499426542)
                sql += StringTable.Get(-1499426498)
                sql += StringTable.Get(-1499426086)
                sql += StringTable.Get(-1499426054)
                sql += StringTable.Get(-1499426150)
                sql += StringTable.Get(-1499426117)
                sql += StringTable.Get(-1499426215)
                sql += StringTable.Get(-1499426865)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

                sql = StringTable.Get(-1499426846)
                sql += StringTable.Get(-1499426182)
                sql += StringTable.Get(-1499426298)
                sql += StringTable.Get(-1499426270)
                sql += StringTable.Get(-1499425853)
                sql += StringTable.Get(-1499425812)
                sql += StringTable.Get(-1499425905)
                sql += StringTable.Get(-1499425876)
                sql += StringTable.Get(-1499425983)
                sql += StringTable.Get(-1499425951)
                sql += StringTable.Get(-1499426047)
                sql += StringTable.Get(-1499426015)
                sql += StringTable.Get(-1499425599)
                sql += StringTable.Get(-1499425567)
                sql += StringTable.Get(-1499425657)
                sql += StringTable.Get(-1499425625)
                sql += StringTable.Get(-1499425721)
                sql += StringTable.Get(-1499425689)
                sql += StringTable.Get(-1499425786)
                sql += StringTable.Get(-1499425756)
                sql += StringTable.Get(-1499426362)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

            Case AwDatabaseType.JetDatabase

                sql = StringTable.Get(-1499427486)
                sql += StringTable.Get(-1499425339)
                sql += StringTable.Get(-1499425310)
                sql += StringTable.Get(-1499425396)
                sql += StringTable.Get(-1499425364)
                sql += StringTable.Get(-1499425460)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

                sql = StringTable.Get(-1499427185)
                sql += StringTable.Get(-1499425426)
                sql += StringTable.Get(-1499425418)
                sql += StringTable.Get(-1499425506)
                sql += StringTable.Get(-1499425478)
                sql += StringTable.Get(-1499425082)
                sql += StringTable.Get(-1499425053)
                sql += StringTable.Get(-1499425139)
                sql += StringTable.Get(-1499426865)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

                sql = StringTable.Get(-1499426846)
                sql += StringTable.Get(-1499425106)
                sql += StringTable.Get(-1499425098)
                sql += StringTable.Get(-1499425186)
                sql += StringTable.Get(-1499425157)
                sql += StringTable.Get(-1499425280)
                sql += StringTable.Get(-1499425233)
                sql += StringTable.Get(-1499424824)
                sql += StringTable.Get(-1499424791)
                sql += StringTable.Get(-1499424779)
                sql += StringTable.Get(-1499424879)
                sql += StringTable.Get(-1499424835)
                sql += StringTable.Get(-1499424935)
                sql += StringTable.Get(-1499424923)
                sql += StringTable.Get(-1499425017)
                sql += StringTable.Get(-1499424989)
                sql += StringTable.Get(-1499424561)
                sql += StringTable.Get(-1499424533)
                sql += StringTable.Get(-1499424528)
                sql += StringTable.Get(-1499424622)
                sql += StringTable.Get(-1499426362)
                sql += StringTable.Get(-1499413624)
                status = query.ExecuteNonQuery(sql, False)
                results.Record(status)

        End Select

        ' Default records
        sql = StringTable.Get(-1499424589)
        Dim index As Integer
        Dim code As String
        Dim kindIndex As Integer
        Dim kindCode As String
        Dim accessProvider As AccessProvider
        ' This first default record stores Application.ProductName and AppInfo.DatabaseVersion.
        ' VerifyMasterdata later compares exactly these values, so a database created by this
        ' build passes verification in the same build.
        sql += StringTable.Get(-1499424679) & Application.ProductName & StringTable.Get(-1499424663) & AppInfo.DatabaseVersion & StringTable.Get(-1499424665) & processId & StringTable.Get(-1499424652)
        status = query.ExecuteNonQuery(sql, False)
        results.Record(status)

        sql = StringTable.Get(-1499424765) & processId & StringTable.Get(-1499424652)
        status = query.ExecuteNonQuery(sql, False)
        results.Record(status)

        ' Inserts 99 rows, one per index from 1 to 99. Each row's code is the index formatted with
        ' the StringTable format key, and the same code fills both value slots of the statement.
        For index = 1 To 99
            code = index.ToString(StringTable.Get(-1499401586))
            sql = StringTable.Get(-1499424308) & code & StringTable.Get(-1499424262) & code & StringTable.Get(-1499424371) & processId & StringTable.Get(-1499424652)
            status = query.ExecuteNonQuery(sql, False)
            results.Record(status)
        Next

        ' Inserts 3 rows. kindCode is the index formatted with the same format key as above, while
        ' the second slot gets the plain kindIndex.ToString(); for kindIndex 2 that second value
        ' is "2".
        For kindIndex = 1 To 3
            kindCode = kindIndex.ToString(StringTable.Get(-1499401586))
            sql = StringTable.Get(-1499424362) & kindCode & StringTable.Get(-1499424436) & kindIndex.ToString() & StringTable.Get(-1499424371) & processId & StringTable.Get(-1499424652)
            status = query.ExecuteNonQuery(sql, False)
            results.Record(status)
        Next

        sql = StringTable.Get(-1499424431) & processId & StringTable.Get(-1499424652)
        status = query.ExecuteNonQuery(sql, False)
        results.Record(status)

        sql = StringTable.Get(-1499424494) & processId & StringTable.Get(-1499424652)
        status = query.ExecuteNonQuery(sql, False)
        results.Record(status)

        sql = StringTable.Get(-1499424045) & processId & StringTable.Get(-1499424652)
        status = query.ExecuteNonQuery(sql, False)
        results.Record(status)

        ' Close database
        status = query.Close()
        ' Closing is recorded too, so a close error also marks the whole creation as failed.
        results.Record(status)

        ' JetDatabase only: EnableZeroLengthFields runs on the provider after the query connection
        ' has been closed.
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.JetDatabase
                ' DirectCast of Nothing yields Nothing, so the check below covers the case where
                ' no provider was created.
                accessProvider = DirectCast(provider, AccessProvider)
                If accessProvider IsNot Nothing Then
                    status = accessProvider.EnableZeroLengthFields()
                Else
                    status = False
                End If
                results.Record(status)
        End Select

        ' Finished
        Cursor.Current = Cursors.Default

        ' Process results
        If 0 < results.GetFailures() Then
            ' A single error message covers any number of failed steps. The partly created
            ' database is left in place, and the session is not changed.
            messageText = StringTable.Get(-1499424100)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        messageText = StringTable.Get(-1499424073)
        MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Creating a database does not log in, because LoginUpdateDatabase is not called. The user
        ' has to open the new database through the login menu.
        Return True
    End Function


    ''' <summary>
    ''' Shrink database.
    ''' </summary>
    Private Function DoDatabaseShrink() As Boolean

        Dim results As New ResultCounter()
        Cursor.Current = Cursors.WaitCursor
        Dim messageText As String

        If AppConfig.ConnectionString = String.Empty Then
            ' With no session there is nothing to compact, so one failure is recorded and the
            ' error message is shown. LoginProcessMenus also disables the menu entry while logged
            ' out.
            results.Record(False)
        Else
            Dim provider As DatabaseProvider = Nothing
            Select Case AppConfig.Settings.DatabaseType
                Case AwDatabaseType.SqlServer
                    ' As in creation, SqlServer builds its provider from the system connection
                    ' string plus the session string. The file kinds build theirs from the
                    ' database kind and the session string.
                    provider = DatabaseFactory.CreateProvider(AppConfig.Settings.SysDatabaseConnectionStringSql, AppConfig.ConnectionString)
                Case AwDatabaseType.SQLite, AwDatabaseType.SqlServerCompact, AwDatabaseType.JetDatabase
                    provider = DatabaseFactory.CreateProvider(AppConfig.Settings.DatabaseType, AppConfig.ConnectionString)
            End Select
            Dim status As Boolean = False
            If provider IsNot Nothing Then
                ' status stays False when no provider exists, for example for a DatabaseType
                ' outside the four cases.
                status = provider.Compact()
            End If
            results.Record(status)
        End If

        Cursor.Current = Cursors.Default

        ' Display results
        If 0 < results.GetFailures() Then
            messageText = StringTable.Get(-1499424100)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        messageText = StringTable.Get(-1499424228)
        MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True

    End Function


    ''' <summary>
    ''' Change the database passwords.
    ''' </summary>
    Private Function ChangePasswords() As Boolean

        Dim secondPassword As String
        Dim results As New ResultCounter()
        ' The current values are read and the connection is closed before the dialog opens, so no
        ' connection is held while the user types.
        Dim query As New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)
        query.Open()
        Dim dialog As PasswordChangeForm
        Dim password As String
        Dim sql As String = StringTable.Get(-1499423793)
        ' ExecuteScalar's result is turned into text with ToString; the two queries fetch the two
        ' stored values.
        password = query.ExecuteScalar(sql, False).ToString()
        sql = StringTable.Get(-1499423776)
        secondPassword = query.ExecuteScalar(sql, False).ToString()
        query.Close()

        ' The constructor receives the value from the second query first. On OK, GetSecondValue
        ' goes into the statement built from key -1499423847 and GetFirstValue into the one built
        ' from key -1499423817. Reordering any of these calls changes which stored value is
        ' written.
        dialog = New PasswordChangeForm(secondPassword, password)
        dialog.ShowDialog(Me)
        If dialog.DialogResult = DialogResult.OK Then
            ' The same ReportQuery instance is reopened for the writes after the dialog closes.
            query.Open()
            ' The new value is escaped and placed between a StringTable prefix and the closing key
            ' shared with the connection strings. A value of it's is written as it''s.
            sql = StringTable.Get(-1499423847) & EscapeSqlText(dialog.GetSecondValue()) & StringTable.Get(-1499414215)
            Dim status As Boolean = query.ExecuteNonQuery(sql, False)
            results.Record(status)
            sql = StringTable.Get(-1499423817) & EscapeSqlText(dialog.GetFirstValue()) & StringTable.Get(-1499414215)
            status = query.ExecuteNonQuery(sql, False)
            results.Record(status)
            query.Close()

            Dim messageText As String
            ' Both updates must succeed for the success message. If only the second fails, the
            ' first one has already been written.
            If results.GetFailures() = 0 Then
                messageText = StringTable.Get(-1499423891)
                MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            End If
            Dim errorText As String = StringTable.Get(-1499424100)
            MessageBox.Show(errorText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Cancel returns without any write.
        Return False

    End Function


    ''' <summary>
    ''' Doubles single quotes so a value stays inside its SQL text literal.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        ' Nothing is returned unchanged. The & operator used by the callers treats Nothing as an
        ' empty string, so the statement still builds.
        If value Is Nothing Then
            Return value
        End If
        ' Each single quote is doubled; a'b becomes a''b.
        Return value.Replace("'", "''")
    End Function


    ''' <summary>
    ''' Check that the database is a master database of this program.
    ''' </summary>
    Private Function VerifyMasterdata(ByVal databaseConnectionString As String) As Boolean

        Dim results As New ResultCounter()
        Dim query As ReportQuery
        Dim settingsTable As New DataTable()
        ' Unlike the other queries in this class, no Open call precedes Fill here, and Fill gets
        ' True as its last argument.
        query = New ReportQuery(AppConfig.ConnectionType, databaseConnectionString)
        Dim isValid As Boolean
        Dim status As Boolean
        Dim dbQuery As String = StringTable.Get(-1499406297)
        ' A failed fill alone makes the method return False, even if rows were loaded.
        status = query.Fill(settingsTable, dbQuery, True)
        results.Record(status)

        ' An empty settings table means the file or database is not a master database of this
        ' program.
        If 0 < settingsTable.Rows.Count Then
            Dim row As DataRow = settingsTable.Rows(0)
            Try
                ' Both values must match exactly. A DBNull value turns into an empty string
                ' through ToString and so fails the comparison. A missing column makes the DataRow
                ' indexer throw, which the Catch turns into False.
                If row(StringTable.Get(-1499405876)).ToString() = Application.ProductName AndAlso row(StringTable.Get(-1499405841)).ToString() = AppInfo.DatabaseVersion Then
                    isValid = True
                Else
                    isValid = False
                End If
            Catch
                isValid = False
            End Try
        Else
            isValid = False
        End If

        ' Checked after the row test, so a recorded fill failure overrides a matching row.
        If 0 < results.GetFailures() Then
            Return False
        End If
        Return isValid

    End Function


    ''' <summary>
    ''' Select the database type.
    ''' </summary>
    Private Function OpenDatabaseSetup() As Boolean

        ' Open child windows are closed first, and if any refuses, nothing happens.
        If FormHelper.CloseMdiChildren(Me) = False Then Return False

        ' The dialog lists _databaseTypes with the current kind preselected.
        Dim dialog As New SelectionDialog(StringTable.Get(-1499423978), _databaseTypes, _databaseTypeIndex)
        Dim result As DialogResult = dialog.ShowDialog()
        Me.Update()
        ' Choosing the already selected entry counts as no change and returns False, so the caller
        ' keeps the session.
        If result = DialogResult.OK AndAlso dialog.IsSelectionChanged() Then
            _databaseTypeIndex = dialog.GetSelectedIndex()
            ' Maps the list position back to a kind using the order of _databaseTypes. On non-x86
            ' only positions 0 to 2 exist, so case 3 cannot be chosen there.
            Select Case _databaseTypeIndex
                Case 0
                    AppConfig.Settings.DatabaseType = AwDatabaseType.SQLite
                Case 1
                    AppConfig.Settings.DatabaseType = AwDatabaseType.SqlServer
                Case 2
                    AppConfig.Settings.DatabaseType = AwDatabaseType.SqlServerCompact
                Case 3
                    AppConfig.Settings.DatabaseType = AwDatabaseType.JetDatabase
            End Select
            ' The new kind is saved right away. Closing the session when the kind changed is left
            ' to the caller.
            AppConfig.SettingsStream.Save(AppConfig.Settings)
            Return True
        End If
        Return False

    End Function


    ''' <summary>
    ''' Edit the system database connection string.
    ''' </summary>
    Private Function ConnectDatabaseSysSql() As Boolean

        Dim connectionString As String
        Dim dialog As ConnectionStringDialog
        Dim databaseMsg As String
        Dim title As String = StringTable.Get(-1499423939)

        ' Get sys connection string
        connectionString = AppConfig.Settings.SysDatabaseConnectionStringSql
        ' Placeholder text that doubles as the dialog's starting value when no connection string
        ' is known.
        databaseMsg = StringTable.Get(-1499423608)

        ' If sys database connection string not set...
        If connectionString = String.Empty Then

            ' The system connection string has no saved value, so a starting value is derived. If
            ' an application string exists, it is copied with its database name replaced by the
            ' StringTable name. Otherwise the placeholder is used.
            If AppConfig.Settings.AppDatabaseConnectionStringSql <> String.Empty Then

                connectionString = ReplaceDatabaseName(AppConfig.Settings.AppDatabaseConnectionStringSql, StringTable.Get(-1499423672))

            Else

                connectionString = databaseMsg

            End If

        End If

        ' The last argument is True here. The Yubin dialog passes False, and the application
        ' dialog passes the caller's isRequired.
        dialog = New ConnectionStringDialog(Connection.SqlServer, title, connectionString, databaseMsg, True)
        If dialog.ShowDialog() = DialogResult.OK Then

            Me.Update()
            ' Only OK replaces and saves the string. Cancel leaves Settings unchanged and returns
            ' False, and callers such as LoginNewMasterdata stop on that.
            AppConfig.Settings.SysDatabaseConnectionStringSql = dialog.GetConnectionString()
            AppConfig.SettingsStream.Save(AppConfig.Settings)

            Return True

        End If
        Return False

    End Function


    ''' <summary>
    ''' Edit the application database connection string.
    ''' </summary>
    Private Function ConnectDatabaseAppSql(ByVal isRequired As Boolean) As Boolean

        Dim connectionString As String
        Dim dialog As ConnectionStringDialog
        Dim databaseMsg As String
        Dim title As String = StringTable.Get(-1499423653)

        ' Get app connection string
        connectionString = AppConfig.Settings.AppDatabaseConnectionStringSql
        ' The placeholder text ends with Application.ProductName, the same name that is used as
        ' the database name below.
        databaseMsg = StringTable.Get(-1499423698) & Application.ProductName

        ' If app database connection string not set...
        If connectionString = String.Empty Then

            ' With no saved application string, the system string is copied with
            ' Application.ProductName as its database name, so a new application database is named
            ' after the program.
            If AppConfig.Settings.SysDatabaseConnectionStringSql <> String.Empty Then

                connectionString = ReplaceDatabaseName(AppConfig.Settings.SysDatabaseConnectionStringSql, Application.ProductName)

            Else

                connectionString = databaseMsg

            End If

        End If

        ' isRequired comes from the caller: LoginExistingMasterdata passes True, while creation
        ' and the settings menu pass False.
        dialog = New ConnectionStringDialog(Connection.SqlServer, title, connectionString, databaseMsg, isRequired)
        If dialog.ShowDialog() = DialogResult.OK Then

            Me.Update()
            AppConfig.Settings.AppDatabaseConnectionStringSql = dialog.GetConnectionString()
            AppConfig.SettingsStream.Save(AppConfig.Settings)

            Return True

        End If
        Return False

    End Function


    ''' <summary>
    ''' Edit the postal code database connection string.
    ''' </summary>
    Private Function ConnectDatabaseYubinSql() As Boolean

        Dim connectionString As String
        Dim dialog As ConnectionStringDialog
        Dim databaseMsg As String
        Dim title As String = StringTable.Get(-1499423276)

        ' Get yubin connection string
        connectionString = AppConfig.Settings.YubinDatabaseConnectionStringSql
        ' Placeholder text for the Yubin connection string, used when neither a saved Yubin string
        ' nor a system string exists.
        databaseMsg = StringTable.Get(-1499423321)

        ' If yubin database connection string not set...
        If connectionString = String.Empty Then

            ' With no saved Yubin string, the system string is copied with the Yubin database name
            ' from StringTable.
            If AppConfig.Settings.SysDatabaseConnectionStringSql <> String.Empty Then

                connectionString = ReplaceDatabaseName(AppConfig.Settings.SysDatabaseConnectionStringSql, StringTable.Get(-1499423392))

            Else

                connectionString = databaseMsg

            End If

        End If

        ' The Yubin dialog always passes False as the last argument.
        dialog = New ConnectionStringDialog(Connection.SqlServer, title, connectionString, databaseMsg, False)
        If dialog.ShowDialog() = DialogResult.OK Then

            Me.Update()
            ' The Yubin string is saved in Settings only; AppConfig.YubinConnectionString is
            ' refreshed from it by LoginUpdateDatabase.
            AppConfig.Settings.YubinDatabaseConnectionStringSql = dialog.GetConnectionString()
            AppConfig.SettingsStream.Save(AppConfig.Settings)

            Return True

        End If
        Return False

    End Function


    ''' <summary>
    ''' Replace the database name in a connection string.
    ''' </summary>
    Private Function ReplaceDatabaseName(ByVal connectionString As String, ByVal databaseName As String) As String

        ' Parameters
        Dim listTemp As String()
        ' Pieces are appended to this string one by one.
        Dim result As String = String.Empty
        Dim i As Integer
        Dim pairTemp As String
        Dim pairTempList As String()

        ' The string is split on every semicolon, so a trailing semicolon yields an empty last
        ' piece. That piece is kept, and the result then ends with a delimiter as well.
        listTemp = connectionString.Split(";"c)

        ' For each pair
        For i = 0 To listTemp.Length - 1

            ' Trim junk
            pairTemp = listTemp(i).Trim()

            ' Split into key value pairs
            pairTempList = pairTemp.Split("="c)
            ' Only a piece with exactly one equals sign can be rewritten. A piece whose value
            ' itself contains an equals sign splits into three parts and is copied unchanged, even
            ' when its key matches.
            If pairTempList.Length = 2 Then

                pairTempList(0) = pairTempList(0).Trim()
                ' The trimmed key is compared with two key names from StringTable. On a match the
                ' old value is dropped and the key, separator and new name are written. For a
                ' piece " K = old " with K matching, the output is K followed by the separator and
                ' the new name.
                If pairTempList(0) = StringTable.Get(-1499423364) OrElse pairTempList(0) = StringTable.Get(-1499423482) Then
                    ' Replace the database name
                    result = result & pairTempList(0) & StringTable.Get(-1499413397) & databaseName
                Else
                    ' Everything else is kept as it is
                    result += pairTemp
                End If

            Else

                ' Everything else is kept as it is
                result += pairTemp

            End If

            ' Add delimiter
            If i < listTemp.Length - 1 Then
                ' The delimiter is added between pieces but not after the last one. Three pieces
                ' therefore give two delimiters, so the pair count stays the same apart from
                ' trimming.
                result += StringTable.Get(-1499423465)
            End If

        Next

        ' Every piece has been trimmed, so spaces around pairs in the input do not survive.
        Return result

    End Function


    ''' <summary>
    ''' Show questions and create the postal code database.
    ''' </summary>
    Private Function LoginDatabaseChange() As Boolean

        Dim fileExists As Boolean
        Dim dialogResult As DialogResult
        Dim messageText As String

        ' Template file
        If Not File.Exists(AppConfig.TemplateFile) Then
            ' Both the template file and the initial database file must exist, because
            ' DatabaseSetupTask receives both paths. Without them the method stops before any
            ' question or change.
            messageText = StringTable.Get(-1499423442)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Make sure initial database exists
        If Not File.Exists(AppConfig.DatabaseFile) Then
            messageText = StringTable.Get(-1499423081)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' Check for an existing database
        fileExists = False
        Dim status As Boolean
        Dim dbChange As DatabaseSetupTask
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite
                ' The file-based kinds only check whether their fixed Yubin file path already
                ' exists.
                fileExists = File.Exists(AppConfig.YubinFileSqlite)
            Case AwDatabaseType.SqlServer
                ' SqlServer first confirms the system and Yubin connection strings, and cancelling
                ' either one ends the method. Existence is then checked against the server.
                If Not ConnectDatabaseSysSql() Then
                    Return False
                End If
                If Not ConnectDatabaseYubinSql() Then
                    Return False
                End If
                Dim provider As DatabaseProvider = DatabaseFactory.CreateProvider(AppConfig.Settings.SysDatabaseConnectionStringSql, AppConfig.Settings.YubinDatabaseConnectionStringSql)
                ' An existing postal-code database triggers the overwrite warning below.
                fileExists = provider.Exists()
            Case AwDatabaseType.SqlServerCompact
                fileExists = File.Exists(AppConfig.YubinFileSqlce)
            Case AwDatabaseType.JetDatabase
                fileExists = File.Exists(AppConfig.YubinFileJet)
        End Select

        ' Prompt
        messageText = StringTable.Get(-1499423202)
        ' A general confirmation is asked even when nothing will be overwritten.
        dialogResult = MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dialogResult = DialogResult.No Then
            Return False
        End If

        ' Overwrite warning
        If fileExists Then
            ' This uses the same overwrite warning key as master database creation. Answering No
            ' ends the method before any change is made.
            messageText = StringTable.Get(-1499427411)
            dialogResult = MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If dialogResult = DialogResult.No Then
                Return False
            End If
        End If

        ' Create
        Cursor.Current = Cursors.WaitCursor
        ' Stays False when DatabaseType matches none of the cases below, which leads to the
        ' failure message.
        status = False

        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite, AwDatabaseType.SqlServerCompact, AwDatabaseType.JetDatabase
                ' The file kinds pass an empty system string and the session's
                ' AppConfig.YubinConnectionString. That string is built by LoginUpdateDatabase for
                ' the current kind, so it depends on LoginUpdateDatabase having run since the last
                ' type change.
                dbChange = New DatabaseSetupTask(AppConfig.Settings.DatabaseType, String.Empty, AppConfig.YubinConnectionString, AppConfig.TemplateFile, AppConfig.DatabaseFile)
                ' Progress messages from the task go to LoginChangeDatabaseStatus, which writes
                ' them into the status label.
                dbChange.SetProgressCallback(New DatabaseSetupTask.ProgressCallback(AddressOf LoginChangeDatabaseStatus))
                status = dbChange.Run()
            Case AwDatabaseType.SqlServer
                ' SqlServer reads both strings straight from Settings, because the user may have
                ' just edited them above and LoginUpdateDatabase has not run since.
                dbChange = New DatabaseSetupTask(AppConfig.Settings.DatabaseType, AppConfig.Settings.SysDatabaseConnectionStringSql, AppConfig.Settings.YubinDatabaseConnectionStringSql, AppConfig.TemplateFile, AppConfig.DatabaseFile)
                dbChange.SetProgressCallback(New DatabaseSetupTask.ProgressCallback(AddressOf LoginChangeDatabaseStatus))
                ' Run returns True for success and False for failure, and that value decides which
                ' of the two messages follows.
                status = dbChange.Run()
        End Select

        ' Update status bar
        LoginProcessDatabaseUI()

        ' Cursor
        Cursor.Current = Cursors.Default

        ' Return
        If status Then
            ' LoginProcessDatabaseUI has already replaced the last progress text with the normal
            ' status line before this message appears.
            messageText = StringTable.Get(-1499422737)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If
        messageText = StringTable.Get(-1499422820)
        MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False

    End Function


#End Region

#Region "Methods"

    ''' <summary>
    ''' Sets or clears the session and brings ConnectionType and YubinConnectionString into line
    ''' with Settings.DatabaseType. It must run after every kind change, or after the SqlServer
    ''' application string changes, before any ReportQuery is built from AppConfig.
    ''' </summary>
    Private Sub LoginUpdateDatabase(ByVal isLogin As Boolean, ByVal databaseConnectionString As String)

        ' A login takes the given string. A logout clears both strings, but for any of the four
        ' kinds the Yubin string is refilled just below. The clearing therefore only has an effect
        ' for a DatabaseType outside those cases.
        If isLogin Then
            AppConfig.ConnectionString = databaseConnectionString
        Else
            AppConfig.ConnectionString = String.Empty
            AppConfig.YubinConnectionString = String.Empty
        End If

        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite
                AppConfig.ConnectionType = Connection.SQLite
                ' The file kinds build the Yubin string from fixed file paths, using the same
                ' prefix and suffix keys as the master connection strings of the same kind.
                AppConfig.YubinConnectionString = StringTable.Get(-1499427687) & AppConfig.YubinFileSqlite & StringTable.Get(-1499414215)
            Case AwDatabaseType.SqlServer
                AppConfig.ConnectionType = Connection.SqlServer
                ' SqlServer uses the saved Yubin connection string as it stands.
                AppConfig.YubinConnectionString = AppConfig.Settings.YubinDatabaseConnectionStringSql
            Case AwDatabaseType.SqlServerCompact
                AppConfig.ConnectionType = Connection.SqlServerCompact
                AppConfig.YubinConnectionString = StringTable.Get(-1499427687) & AppConfig.YubinFileSqlce & StringTable.Get(-1499427746)
            Case AwDatabaseType.JetDatabase
                AppConfig.ConnectionType = Connection.JetDatabase
                AppConfig.YubinConnectionString = StringTable.Get(-1499427812) & AppConfig.YubinFileJet & StringTable.Get(-1499414215)
        End Select

    End Sub

    ''' <summary>
    ''' Sets which menu entries and toolbar buttons are enabled or visible from three inputs: login
    ''' state, edit mode and database kind. The edition override comes last.
    ''' </summary>
    Private Sub LoginProcessMenus()

        Dim isLoggedIn As Boolean
        ' Login state is simply whether a session connection string is set.
        If AppConfig.ConnectionString <> String.Empty Then
            isLoggedIn = True
        Else
            isLoggedIn = False
        End If

        menuFileLogout.Enabled = isLoggedIn
        menuFileShrink.Enabled = isLoggedIn
        menuEditPsn.Enabled = isLoggedIn
        menuPreview01.Enabled = isLoggedIn
        menuPreview02.Enabled = isLoggedIn
        menuPreview03.Enabled = isLoggedIn
        menuPreview04.Enabled = isLoggedIn

        ' The item, password and editor menus require both a login and the Admin edit mode. Any
        ' other mode disables them even when logged in.
        If AppConfig.Settings.EditMode = AppEditMode.Admin Then
            menuEditItm1.Enabled = isLoggedIn
            menuEditItm2.Enabled = isLoggedIn
            menuEditItm3.Enabled = isLoggedIn
            menuSetupPassword.Enabled = isLoggedIn
            menuSetupEditor.Enabled = isLoggedIn
        Else
            menuEditItm1.Enabled = False
            menuEditItm2.Enabled = False
            menuEditItm3.Enabled = False
            menuSetupPassword.Enabled = False
            menuSetupEditor.Enabled = False
        End If

        ' Yubin creation is offered for SQLite, SqlServer and SqlServerCompact whether or not a
        ' session exists. It is never offered for JetDatabase.
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite, AwDatabaseType.SqlServer, AwDatabaseType.SqlServerCompact
                menuFileCreateYubin.Enabled = True
            Case Else
                menuFileCreateYubin.Enabled = False
        End Select

        ' Connection string menus only apply to SqlServer, since the other kinds are picked by
        ' file.
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SqlServer
                menuSetupSysConnectionString.Enabled = True
                menuSetupAppConnectionString.Enabled = True
                menuSetupYubinConnectionString.Enabled = True
            Case Else
                menuSetupSysConnectionString.Enabled = False
                menuSetupAppConnectionString.Enabled = False
                menuSetupYubinConnectionString.Enabled = False
        End Select

        Separator2.Visible = True
        menuFileCreateYubin.Visible = True
        toolStripButtonPsn.Visible = isLoggedIn

        ' Runs last so it overrides the earlier settings. The same two edition keys make
        ' MainForm_Load force SQLite, and turning off the database type menu here keeps users of
        ' those editions from switching away.
        Select Case AppInfo.Edition
            Case StringTable.Get(-1499429636), StringTable.Get(-1499429760)
                menuFileCreateYubin.Enabled = False
                menuPreview01.Enabled = False
                menuPreview02.Enabled = False
                menuPreview03.Enabled = False
                menuPreview04.Enabled = False
                menuSetupDatabaseType.Enabled = False
                menuSetupSysConnectionString.Enabled = False
                menuSetupAppConnectionString.Enabled = False
                menuSetupYubinConnectionString.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Writes the database kind and, when logged in, the connection target and editor name into the
    ''' status bar. LoginDatabaseChange also calls this method to replace its last progress message.
    ''' </summary>
    Private Sub LoginProcessDatabaseUI()

        ' Variables
        Dim connectionName As String = String.Empty
        Dim databaseName As String = String.Empty

        ' Set database name
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite
                ' The kind's display name comes from _databaseTypes by the fixed position order.
                ' JetDatabase reads position 3, which exists only on x86, and MainForm_Load
                ' switches JetDatabase to SQLite elsewhere.
                databaseName = _databaseTypes(0)
            Case AwDatabaseType.SqlServer
                databaseName = _databaseTypes(1)
            Case AwDatabaseType.SqlServerCompact
                databaseName = _databaseTypes(2)
            Case AwDatabaseType.JetDatabase
                databaseName = _databaseTypes(3)
        End Select
        Dim statusText As String = StringTable.Get(-1499422893) & databaseName

        ' Set connection name
        If AppConfig.ConnectionString <> String.Empty Then
            ' Connect to database
            Dim query As New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)
            ' The connection name is the data source for every kind. SqlServer also appends the
            ' database name after a separator key.
            Select Case AppConfig.Settings.DatabaseType
                Case AwDatabaseType.SQLite
                    connectionName = query.GetDataSource()
                Case AwDatabaseType.SqlServer
                    connectionName = query.GetDataSource() & StringTable.Get(-1499413762) & query.GetDatabaseName()
                Case AwDatabaseType.SqlServerCompact
                    connectionName = query.GetDataSource()
                Case AwDatabaseType.JetDatabase
                    connectionName = query.GetDataSource()
            End Select
            ' If no data source is found, the editor name is left out as well, and only the kind
            ' is shown.
            If connectionName <> String.Empty Then
                statusText = statusText & StringTable.Get(-1499422850) & connectionName & StringTable.Get(-1499422975) & AppConfig.EditorName
            End If
        End If
        toolStripStatusLabelDatabase.Text = statusText

    End Sub

    ''' <summary>
    ''' Either brings an existing child window to the front or shows childForm as a new MDI child. A
    ''' window counts as existing when its Name and Tag both match those of childForm and id. The
    ''' caller always constructs childForm, even when an existing window is reused and the new
    ''' instance is never shown.
    ''' </summary>
    Private Sub CreateChildForm(ByVal childForm As Form, ByVal id As Object)
        ' Variables
        Dim activeChildForm As Form() = FormHelper.GetMdiChildrenByNameAndTag(Me, childForm.Name, id)

        If activeChildForm IsNot Nothing Then
            ' When several windows match, only the first one returned is activated, and a
            ' minimized one is restored to normal size.
            activeChildForm(0).Activate()
            If activeChildForm(0).WindowState = FormWindowState.Minimized Then
                activeChildForm(0).WindowState = FormWindowState.Normal
            End If
        Else
            Cursor.Current = Cursors.WaitCursor
            Try
                childForm.MdiParent = Me
                childForm.Show()
                ' Tag is set to id after Show, so a later call with the same form Name and id
                ' finds this window instead of opening a second one.
                childForm.Tag = id

            Catch
                ' A failure while showing closes the half-built form and shows the generic error
                ' message.
                childForm.Close()
                Dim messageText As String
                messageText = StringTable.Get(-1499424100)
                MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            Cursor.Current = Cursors.Default
        End If
    End Sub

#End Region

#Region "Events"

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim thisAssembly As System.Reflection.AssemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName()
        ' The process architecture is recorded here and decides further down whether JetDatabase
        ' is offered.
        AppConfig.ProcessorArchitecture = thisAssembly.ProcessorArchitecture
        Dim layout As WindowLayoutSettings

        ' A Nothing result from loading leaves the default AppConfig.Settings in place.
        Dim tempSettings As AppSettings = CType(AppConfig.SettingsStream.Load(), AppSettings)
        If tempSettings IsNot Nothing Then
            AppConfig.Settings = tempSettings
        End If

        Select Case AppInfo.Edition
            Case StringTable.Get(-1499414286)
                ' do nothing
            Case StringTable.Get(-1499429760), StringTable.Get(-1499429636)
                ' These two editions always run on SQLite, whatever kind was saved. The change is
                ' written back by FormClosing.
                AppConfig.Settings.DatabaseType = AwDatabaseType.SQLite
        End Select

        ' Select the last database type
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite
                _databaseTypeIndex = 0
            Case AwDatabaseType.SqlServer
                _databaseTypeIndex = 1
            Case AwDatabaseType.SqlServerCompact
                _databaseTypeIndex = 2
            Case AwDatabaseType.JetDatabase
                _databaseTypeIndex = 3
            ' An unknown saved kind preselects position 0 in the selection dialog.
            Case Else
                _databaseTypeIndex = 0
        End Select
        If AppConfig.ProcessorArchitecture = System.Reflection.ProcessorArchitecture.X86 Then
            ' 32-bit
            ReDim _databaseTypes(3)
            _databaseTypes(0) = StringTable.Get(-1499422956)
            _databaseTypes(1) = StringTable.Get(-1499422937)
            _databaseTypes(2) = StringTable.Get(-1499422516)
            _databaseTypes(3) = StringTable.Get(-1499422495)
        Else
            ' 64-bit
            ReDim _databaseTypes(2)
            _databaseTypes(0) = StringTable.Get(-1499422956)
            _databaseTypes(1) = StringTable.Get(-1499422937)
            _databaseTypes(2) = StringTable.Get(-1499422516)
            ' no Jet database on 64-bit
            If AppConfig.Settings.DatabaseType = AwDatabaseType.JetDatabase Then
                ' A saved JetDatabase choice is switched to SQLite. _databaseTypeIndex was already
                ' set from the old kind above, so it is reset to 0 here as well.
                AppConfig.Settings.DatabaseType = AwDatabaseType.SQLite
                _databaseTypeIndex = 0
            End If
        End If

        ' Startup is always logged out. Calling LoginUpdateDatabase before the two UI updates sets
        ' ConnectionType and the Yubin string for the kind fixed above.
        LoginUpdateDatabase(False, String.Empty)
        LoginProcessMenus()
        LoginProcessDatabaseUI()

        ' Restore window layout
        layout = New WindowLayoutSettings()
        layout.RestoreWindowPosition(Me)
        layout.RestoreWindowSize(Me)

    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Settings are saved on every close, including the Me.Close calls in the login and create
        ' error handlers.
        AppConfig.SettingsStream.Save(AppConfig.Settings)

        ' Save window layout
        Dim layout As New WindowLayoutSettings()
        layout.SaveWindowPosition(Me)
        layout.SaveWindowSize(Me)

    End Sub


    ''' <summary>
    ''' Open an existing system master database.
    ''' </summary>
    Private Sub MenuFileLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileLogin.Click

        ' Returns without logging in if an open child window refuses to close.
        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        Try
            LoginExistingMasterdata()
        Catch
            Dim messageText As String
            ' After any exception, AppConfig.ConnectionType still reflects the kind set by the
            ' last LoginUpdateDatabase call. For SqlServerCompact a specific message is shown and
            ' the main window closes; for the other kinds only the generic error appears.
            If AppConfig.ConnectionType = Connection.SqlServerCompact Then
                ' close form if exception occurs
                messageText = StringTable.Get(-1499422580)
                MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                ' otherwise, just show a warning message
                messageText = StringTable.Get(-1499424100)
                MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try

        ' Enable/disable menu items
        Call LoginProcessMenus()
        ' The menus and status bar are refreshed whether the login succeeded, was cancelled or
        ' threw.
        Call LoginProcessDatabaseUI()

    End Sub


    ''' <summary>
    ''' Close the system master database.
    ''' </summary>
    Private Sub MenuFileLogout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileLogout.Click

        ' Logging out only clears AppConfig state and refreshes the UI. No connection object is
        ' held between operations, so there is none to close.
        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' Modify connection string
        Call LoginUpdateDatabase(False, String.Empty)

        ' Enable/disable menu items
        Call LoginProcessMenus()
        Call LoginProcessDatabaseUI()

    End Sub

    ''' <summary>
    ''' Create a new system master database.
    ''' </summary>
    Private Sub MenuFileCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileCreate.Click

        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        Try
            ' Its result is not used, and the menus are not refreshed afterwards, because creating
            ' a database leaves the session unchanged.
            LoginNewMasterdata()
        Catch
            Dim messageText As String
            If AppConfig.ConnectionType = Connection.SqlServerCompact Then
                ' close form if exception occurs
                messageText = StringTable.Get(-1499422580)
                MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                ' otherwise, just show a warning message
                messageText = StringTable.Get(-1499424100)
                MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try

    End Sub

    Private Sub MenuFileShrink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileShrink.Click

        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' DoDatabaseShrink reports its own result to the user.
        DoDatabaseShrink()

    End Sub

    ''' <summary>
    ''' Create the postal code database.
    ''' </summary>
    Private Sub MenuFileCreateYubin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileCreateYubin.Click

        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' LoginDatabaseChange reports its own result to the user.
        LoginDatabaseChange()

    End Sub

    ''' <summary>
    ''' Close this form.
    ''' </summary>
    Private Sub MenuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileExit.Click

        ' Child windows are closed first, so if one refuses, the application keeps running.
        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' close the main form and child forms
        Me.Close()

    End Sub

    Private Sub MenuEditPsn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEditPsn.Click

        ' No id is passed, so at most one window of this form, found by its Name and a Nothing
        ' Tag, is open at a time.
        Dim childForm As New AddressLookupForm()

        Call CreateChildForm(childForm, Nothing)

    End Sub
    Private Sub MenuEditItm1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEditItm1.Click

        ' The same DataBrowserForm class serves all three item menus. The StringTable key passed
        ' to the constructor differs per menu, and the id passed to CreateChildForm keeps one
        ' window per menu.
        Dim childForm As New DataBrowserForm(StringTable.Get(-1499400000))

        Call CreateChildForm(childForm, StringTable.Get(-1499412861))

    End Sub
    Private Sub MenuEditItm2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEditItm2.Click

        Dim childForm As New DataBrowserForm(StringTable.Get(-1499399970))

        Call CreateChildForm(childForm, StringTable.Get(-1499429888))

    End Sub
    Private Sub MenuEditItm3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEditItm3.Click

        Dim childForm As New DataBrowserForm(StringTable.Get(-1499399980))

        Call CreateChildForm(childForm, StringTable.Get(-1499429864))

    End Sub

    Private Sub MenuPreview01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuPreview01.Click

        ' The print preview window opens with an empty argument and no id.
        Dim childForm As New PrintPreviewForm(String.Empty)
        Call CreateChildForm(childForm, Nothing)

    End Sub
    Private Sub MenuPreview02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuPreview02.Click

        ' Each page layout menu reuses the constructor key and id of the matching item menu, and
        ' CreateChildForm also compares form names when looking for an open window.
        Dim childForm As New PageLayoutForm(StringTable.Get(-1499400000), String.Empty)
        Call CreateChildForm(childForm, StringTable.Get(-1499412861))

    End Sub
    Private Sub MenuPreview03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuPreview03.Click

        Dim childForm As New PageLayoutForm(StringTable.Get(-1499399970), String.Empty)
        Call CreateChildForm(childForm, StringTable.Get(-1499429888))

    End Sub
    Private Sub MenuPreview04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuPreview04.Click

        Dim childForm As New PageLayoutForm(StringTable.Get(-1499399980), String.Empty)
        Call CreateChildForm(childForm, StringTable.Get(-1499429864))

    End Sub

    Private Sub MenuSetupDatabaseType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupDatabaseType.Click

        ' Return if child forms stay open
        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' The kind is remembered before the dialog so a real change can be detected afterwards.
        Dim startType As AwDatabaseType = AppConfig.Settings.DatabaseType
        If OpenDatabaseSetup() Then

            ' If database type changed, close the connection
            If startType <> AppConfig.Settings.DatabaseType Then

                ' A changed kind makes the current session string invalid, so the user is logged
                ' out.
                Call LoginUpdateDatabase(False, String.Empty)

            End If

        End If

        ' Display warning for SQL Server Compact
        If AppConfig.Settings.DatabaseType = AwDatabaseType.SqlServerCompact Then
            Dim messageText As String
            ' This warning appears whenever the kind is SqlServerCompact after the dialog closes,
            ' even if the user cancelled or kept the same kind.
            messageText = StringTable.Get(-1499422703)
            MessageBox.Show(messageText, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Enable/disable menu items
        Call LoginProcessMenus()
        Call LoginProcessDatabaseUI()

    End Sub

    Private Sub MenuSetupSysConnectionString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupSysConnectionString.Click

        ' Return if child forms stay open
        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' The system string is only used when creating, deleting or compacting SQL Server
        ' databases, so changing it does not end the session.
        ConnectDatabaseSysSql()

    End Sub

    Private Sub MenuSetupAppConnectionString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupAppConnectionString.Click

        ' Return if child forms stay open
        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' The string is remembered so a change can be detected after the dialog closes.
        Dim startString As String = AppConfig.Settings.AppDatabaseConnectionStringSql

        ' The user is logged out only when SqlServer is the current kind and the string actually
        ' changed, because only then does the session use this string.
        If ConnectDatabaseAppSql(False) Then

            ' If connection string changed
            If AppConfig.Settings.DatabaseType = AwDatabaseType.SqlServer AndAlso startString <> AppConfig.Settings.AppDatabaseConnectionStringSql Then
                ' Modify connection string
                Call LoginUpdateDatabase(False, String.Empty)
            End If

        End If

        ' Enable/disable menu items
        Call LoginProcessMenus()
        Call LoginProcessDatabaseUI()

    End Sub

    Private Sub MenuSetupYubinConnectionString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuSetupYubinConnectionString.Click

        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' The new Yubin string becomes part of AppConfig only at the next LoginUpdateDatabase
        ' call.
        ConnectDatabaseYubinSql()

    End Sub

    Private Sub MenuSetupEditor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuSetupEditor.Click

        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        Dim dialog As New RecordsForm()
        dialog.ShowDialog(Me)
        ' The status bar is refreshed after the records dialog closes.
        LoginProcessDatabaseUI()

    End Sub

    Private Sub MenuSetupPassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuSetupPassword.Click

        If FormHelper.CloseMdiChildren(Me) = False Then Exit Sub

        ' ChangePasswords reports its own result to the user.
        ChangePasswords()

    End Sub

    Private Sub MenuHelpReadme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpReadme.Click

        ' Opens the readme file
        Dim filepath As String = Application.StartupPath & StringTable.Get(-1499422354)
        If File.Exists(filepath) Then
            System.Diagnostics.Process.Start(filepath)
        Else
            Dim message As String = StringTable.Get(-1499422340)
            MessageBox.Show(message, StringTable.Get(-1499411605), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub MenuHelpWebsite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpWebsite.Click
        ' Any failure to open the website is ignored without a message.
        Try
            System.Diagnostics.Process.Start(StringTable.Get(-1499414342))
        Catch
        End Try
    End Sub
    Private Sub MenuHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpAbout.Click

        Dim dialog As AboutDialog
        Dim message As String = String.Empty
        ' The about text is built from the edition, the version, two fixed StringTable texts and
        ' AppInfo.Licenses, with the separator key between the parts and twice after the version.
        message = message & StringTable.Get(-1499422427) & AppInfo.Edition
        message += StringTable.Get(-1499430118)
        message = message & StringTable.Get(-1499422008) & AppInfo.Version
        message += StringTable.Get(-1499430118)
        message += StringTable.Get(-1499430118)
        message += StringTable.Get(-1499421997)
        message += StringTable.Get(-1499430118)
        message += StringTable.Get(-1499422054)
        message += StringTable.Get(-1499430118)
        message += AppInfo.Licenses

        dialog = New AboutDialog()
        dialog.SetTitle(AppInfo.Title)
        ' The same StringTable address used by the website menu is passed to the dialog.
        dialog.SetKind(AboutKind.Database)
        dialog.SetMessage(message)
        dialog.SetUrl(StringTable.Get(-1499414342))
        dialog.ShowDialog(Me)

    End Sub

    Private Sub ToolStripButtonLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButtonLogin.Click
        ' Toolbar buttons reuse the menu handlers, which ignore their sender and e arguments, so
        ' passing Nothing is enough.
        MenuFileLogin_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripButtonPsn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButtonPsn.Click
        MenuEditPsn_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripButtonHelp.Click
        MenuHelpReadme_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "Handlers"

    Private Sub LoginChangeDatabaseStatus(ByVal sender As Object, ByVal e As DatabaseSetupTask.ProgressEventArgs)

        ' Each progress message from DatabaseSetupTask replaces the status text. Update repaints
        ' the strip at once so the message is drawn without waiting for the next idle repaint.
        toolStripStatusLabelDatabase.Text = e.GetMessage()
        StatusStrip1.Update()

    End Sub

#End Region

End Class
