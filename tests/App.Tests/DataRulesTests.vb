''' <summary>
''' The rules under the data jobs that the hidden strings keep the jobs from reaching: the SQLite
''' provider, the postal-code build, and the checks of the login and password dialogs.
''' </summary>
<Collection("App")>
Public Class DataRulesTests

    ''' <summary>
    ''' Runs a dialog's FormClosing handler for OK, answering the message boxes it shows, and tells
    ''' whether the dialog would close.
    ''' </summary>
    Private Shared Function ClosesOnOk(ByVal dialog As Form, ByVal handler As String, ByVal ParamArray answers() As Action(Of Form)) As Boolean
        Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
        dialog.DialogResult = DialogResult.OK
        ModalDialogs.Run(Sub() FormMembers.Call(dialog, handler, dialog, e), answers)
        Return Not e.Cancel
    End Function

    <Fact>
    Public Sub SqliteProviderMakesAndDeletesOnlyTheQuotedFile()
        Dim file As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "AppTests_" & Guid.NewGuid().ToString("N") & ".sqlite")
        Try
            Dim provider As DatabaseProvider = DatabaseFactory.CreateProvider(AwDatabaseType.SQLite, "Data Source='" & file & "'")
            Assert.False(provider.Exists())
            Assert.True(provider.Create())
            Assert.True(provider.Exists())
            Assert.False(provider.Create())
            Assert.True(provider.Delete())
            Assert.False(provider.Exists())

            Assert.False(DatabaseFactory.CreateProvider(AwDatabaseType.SQLite, "Data Source=" & file).Create())
            Assert.False(System.IO.File.Exists(file))
        Finally
            System.IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' What the postal-code job would do with its connection text: the database is made anew, the
    ''' rows load with their progress, and a bad row leaves none.
    ''' </summary>
    <Fact>
    Public Sub PostalDatabaseIsMadeAnewWithProgress()
        Dim template As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yubin_template.sql")
        Dim data As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yubin.csv")
        Dim badData As String = System.IO.Path.GetTempFileName()
        Using database As New TestDatabase("CREATE TABLE old (id INTEGER)")
            Try
                Dim progress As New List(Of String)
                Dim task As New DatabaseSetupTask(AwDatabaseType.SQLite, String.Empty, database.ConnectionString, template, data)
                task.SetProgressCallback(Sub(sender, e) progress.Add(e.GetMessage()))

                Assert.True(task.Run())
                Assert.Equal({"0 / 10", "10 / 10"}, progress)
                Assert.Equal(10L, database.Scalar("SELECT COUNT(*) FROM yubin"))
                Assert.Equal(0L, database.Scalar("SELECT COUNT(*) FROM sqlite_master WHERE name = 'old'"))

                System.IO.File.WriteAllLines(badData, {"1000004,東京都,千代田区,大手町,,", "1000005,東京都"})
                Assert.False(New DatabaseSetupTask(AwDatabaseType.SQLite, String.Empty, database.ConnectionString, template, badData).Run())
                Assert.Equal(0L, database.Scalar("SELECT COUNT(*) FROM yubin"))
            Finally
                System.IO.File.Delete(badData)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The login dialog: it shows the stored editor, refuses row 0 and a wrong password
    ''' without taking the refused choice, and gives the chosen editor on OK.
    ''' </summary>
    <Fact>
    Public Sub LoginDialogRestoresTheEditorAndRefusesAWrongPassword()
        Dim editors As New DataTable()
        editors.Columns.Add("id", GetType(String))
        editors.Columns.Add("name", GetType(String))
        editors.Rows.Add("0", "(none)")
        editors.Rows.Add("12", "Sato")
        editors.Rows.Add("7", "Suzuki")
        Using dialog As New AppEditForm("admin", "user", editors.DefaultView, "name", "id")
            dialog.SetEditMode(AppEditMode.General)
            dialog.SetSelectedValue("7")
            dialog.Show()
            Dim combo As ComboBox = FormMembers.Get(Of ComboBox)(dialog, "comboUser")
            Dim password As TextBox = FormMembers.Get(Of TextBox)(dialog, "textPwd")
            Assert.Equal("Suzuki", combo.Text)

            combo.SelectedIndex = 0
            password.Text = "user"
            Assert.False(ClosesOnOk(dialog, "AppEditForm_FormClosing"))
            Assert.Equal({"사용자는 '선택하지않음'을 선택할 수 없습니다."}, ModalDialogs.Seen)

            combo.SelectedIndex = 1
            password.Text = "admin"
            Assert.False(ClosesOnOk(dialog, "AppEditForm_FormClosing"))
            Assert.Equal({"입력한 비밀번호를 확인하여 주십시오."}, ModalDialogs.Seen)
            Assert.Equal("7", dialog.GetSelectedValue())

            password.Text = "user"
            Assert.True(ClosesOnOk(dialog, "AppEditForm_FormClosing"))
            Assert.Empty(ModalDialogs.Seen)
            Assert.Equal("12", dialog.GetSelectedValue())
            Assert.Equal("Sato", dialog.GetSelectedText())
            Assert.Equal(AppEditMode.General, dialog.GetEditMode())
        End Using
    End Sub

    ''' <summary>
    ''' The password dialog: the current password must match, the two new entries must
    ''' agree, and an empty new password is asked about.
    ''' </summary>
    <Fact>
    Public Sub PasswordDialogChecksTheEntries()
        Const Refused As String = "入力に誤りがあります。入力をやり直してください。"
        Using dialog As New PasswordChangeForm("user", "admin")
            Dim enter As Action(Of String, String, String) =
                Sub(current, first, second)
                    FormMembers.Get(Of TextBox)(dialog, "tb_OldPassword").Text = current
                    FormMembers.Get(Of TextBox)(dialog, "tb_NewPassword2").Text = first
                    FormMembers.Get(Of TextBox)(dialog, "tb_NewPassword1").Text = second
                End Sub

            enter("wrong", "new", "new")
            Assert.False(ClosesOnOk(dialog, "Form_Closing"))
            Assert.Equal({Refused}, ModalDialogs.Seen)
            Assert.Equal(String.Empty, FormMembers.Get(Of TextBox)(dialog, "tb_OldPassword").Text)

            enter("user", "new", "other")
            Assert.False(ClosesOnOk(dialog, "Form_Closing"))
            Assert.Equal({Refused}, ModalDialogs.Seen)

            enter("user", String.Empty, String.Empty)
            Assert.False(ClosesOnOk(dialog, "Form_Closing", ModalDialogs.Answer(DialogResult.No)))
            Assert.Equal({"新しいパスワードが空白ですが、このままでよろしいですか？", Refused}, ModalDialogs.Seen)

            enter("user", String.Empty, String.Empty)
            Assert.True(ClosesOnOk(dialog, "Form_Closing", ModalDialogs.Answer(DialogResult.Yes)))
            Assert.Equal(String.Empty, dialog.GetFirstValue())

            FormMembers.Get(Of RadioButton)(dialog, "rb_Admin").Checked = True
            FormMembers.Get(Of RadioButton)(dialog, "rb_User").Checked = False
            enter("admin", "new", "new")
            Assert.True(ClosesOnOk(dialog, "Form_Closing"))
            Assert.Equal("new", dialog.GetSecondValue())
        End Using
    End Sub

    ''' <summary>
    ''' The editors' table adapter: a table it cannot read gives False, and a second Fill keeps
    ''' one parameter per column on the commands that save (SQL Server Compact keeps duplicates).
    ''' </summary>
    <Fact>
    Public Sub TableAdapterFillFailsOnAMissingTableAndCanBeRepeated()
        Using database As New TestDatabase("CREATE TABLE t (id INTEGER PRIMARY KEY, name TEXT)")
            Assert.False(New TableAdapter(Connection.SqliteClient, database.ConnectionString, "missing").Fill("SELECT * FROM missing"))

            Dim table As New TableAdapter(Connection.SqlCeClient, database.ConnectionString, "t")
            Dim adapter As Common.DbDataAdapter = FormMembers.Get(Of Common.DbDataAdapter)(table, "adapter")
            Dim counts As Func(Of Integer()) = Function() {adapter.UpdateCommand.Parameters.Count, adapter.InsertCommand.Parameters.Count, adapter.DeleteCommand.Parameters.Count}
            Assert.True(table.Fill("SELECT * FROM t"))
            Dim first As Integer() = counts()
            Assert.True(table.Fill("SELECT * FROM t"))

            Assert.Equal(1, first(2))
            Assert.Equal(first, counts())
        End Using
    End Sub

    ''' <summary>
    ''' A list box given to the navigator can be entered before the navigator has a table.
    ''' </summary>
    <Fact>
    Public Sub NavigatorListBoxEnterBeforeOpenIsHandled()
        Using navigator As New RecordNavigator(), list As New ListBox()
            navigator.SetListBox(list)

            FormMembers.Call(list, "OnEnter", EventArgs.Empty)

            Assert.Equal(-1, FormMembers.Get(Of Integer)(navigator, "listBoxSelectedIndex"))
        End Using
    End Sub

    ''' <summary>
    ''' Entering the item editor's combo marks the next move for a new row.
    ''' </summary>
    <Fact>
    Public Sub ItemEditorComboEnterIsHandled()
        Using browser As New DataBrowserForm("section")
            FormMembers.Call(FormMembers.Get(Of ComboBox)(browser, "awComboBoxEvidenceDelivery"), "OnEnter", EventArgs.Empty)

            Assert.True(FormMembers.Get(Of Boolean)(browser, "m_isNewData"))
        End Using
    End Sub

End Class
