''' <summary>
''' The VB main window as Program.vb starts it, with the connection state a login leaves behind.
''' </summary>
Public MustInherit Class AppSession
    Implements IDisposable

    Protected form As MainForm
    ''' <summary>
    ''' Exceptions that reach Application.ThreadException: under Mono a form whose Load throws
    ''' stays open and its exception goes there, not to the caller of Show.
    ''' </summary>
    Protected ReadOnly thrown As New List(Of Exception)

    Protected Sub New()
        AddHandler Application.ThreadException, AddressOf OnThreadException
        System.IO.File.Delete(FormMembers.Get(Of String)(AppConfig.SettingsStream, "filePath"))
        AppConfig.Settings = New AppSettings()
        form = New MainForm()
        form.Show()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        RemoveHandler Application.ThreadException, AddressOf OnThreadException
    End Sub

    Private Sub OnThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        thrown.Add(e.Exception)
    End Sub

    ''' <summary>
    ''' Asserts that an exception of type T, thrown in the named method, reached
    ''' Application.ThreadException (a form left open after a failed Load may add more as it
    ''' paints).
    ''' </summary>
    Protected Sub AssertThrownIn(Of T As Exception)(ByVal method As String)
        Assert.Contains(thrown, Function(exception) TypeOf exception Is T AndAlso exception.StackTrace.Contains(method))
    End Sub

    Protected Sub Click(ByVal item As String, ByVal ParamArray answers() As Action(Of Form))
        ModalDialogs.Run(Sub() FormMembers.Get(Of ToolStripItem)(form, item).PerformClick(), answers)
    End Sub

    ''' <summary>
    ''' Sets the connection state as LoginExistingMasterdata leaves it (its connection text and SQL
    ''' are hidden strings, so the test gives the text of its own database).
    ''' </summary>
    Friend Sub LogIn(ByVal database As TestDatabase, ByVal mode As AppEditMode)
        AppConfig.Settings.EditMode = mode
        FormMembers.Call(form, "LoginUpdateDatabase", True, database.ConnectionString)
        FormMembers.Call(form, "LoginProcessMenus")
    End Sub

    ''' <summary>
    ''' An answer that types into the first text box of a dialog and presses OK.
    ''' </summary>
    Friend Shared Function TypeAndOk(ByVal text As String) As Action(Of Form)
        Return Sub(dialog)
                   FormMembers.Find(Of TextBox)(dialog).Text = text
                   dialog.DialogResult = DialogResult.OK
               End Sub
    End Function

End Class
