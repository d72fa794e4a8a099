''' <summary>
''' The point editor (AddressLookupForm) as the Edit menu opens it, on a point table the test
''' makes. Saving a row needs TableAdapter's hidden SQL (the row check at TableAdapter.vb:541, the
''' insert, update and delete texts at 1204, 1151 and 1251), so every change stops there.
''' </summary>
<Collection("App")>
Public Class PointEditorTests
    Inherits AppSession

    Private ReadOnly database As New TestDatabase(
        "CREATE TABLE point (point_id TEXT PRIMARY KEY, editor_id TEXT, regist_datetime DATETIME, point_index TEXT, point_name_sei TEXT, point_name_mei TEXT, address1 TEXT, address2 TEXT, address3 TEXT, point_regist_no TEXT, point_univ_domain TEXT, point_ftp_domain TEXT, dialup_pass TEXT, mail_address1 TEXT, mail_address2 TEXT, tel TEXT, mobile_tel TEXT, fax TEXT, memo TEXT, editor_pc TEXT, guid DATETIME)",
        "INSERT INTO point VALUES ('00001', '7', '2020-01-01 00:00:00', 'A', 'Sato', 'Taro', '', '', '', 'R1', 'u1.example', '', 'dp1', 'c@example.com', '', '0', '0', '0', 'm1', '7', '2020-01-01 00:00:00')",
        "INSERT INTO point VALUES ('00002', '7', '2020-01-01 00:00:00', 'B', 'Suzuki', 'Jiro', '', '', '', 'R2', 'u2.example', '', '', 'a@example.com', '', '0', '0', '0', 'm2', '7', '2020-01-01 00:00:00')",
        "INSERT INTO point VALUES ('00003', '7', '2020-01-01 00:00:00', 'C', 'Tanaka', 'Hana', '', '', '', 'R3', 'u3.example', 'ftp.example', '', 'b@example.com', '', '0', '0', '0', 'm3', '7', '2020-01-01 00:00:00')",
        "CREATE TABLE point_telecom (telecom_id TEXT, telecom_name TEXT)",
        "CREATE TABLE point_mobile (telecom_id TEXT, telecom_name TEXT)",
        "CREATE TABLE point_fax (telecom_id TEXT, telecom_name TEXT)",
        "CREATE TABLE point_edior_pc (telecom_id TEXT, telecom_name TEXT)",
        "INSERT INTO point_telecom VALUES ('0', 'none')",
        "INSERT INTO point_mobile VALUES ('0', 'none')",
        "INSERT INTO point_fax VALUES ('0', 'none')",
        "INSERT INTO point_edior_pc VALUES ('7', 'pc7')",
        "CREATE TABLE Person (Id INTEGER, LastName TEXT, FirstName TEXT, MiddleName TEXT, ReligionId INTEGER)",
        "CREATE TABLE lkReligion (Id INTEGER)",
        "CREATE TABLE ReligionAffiliation (PersonId INTEGER)")
    Private editor As AddressLookupForm
    Private navigator As RecordNavigator

    Public Sub New()
        AppConfig.Settings.EditorId = "7"
        LogIn(database, AppEditMode.General)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        database.Dispose()
    End Sub

    Private Sub OpenEditor(Optional ByVal item As String = "menuEditPsn")
        Click(item)
        editor = CType(Assert.Single(form.MdiChildren), AddressLookupForm)
        navigator = FormMembers.Get(Of RecordNavigator)(editor, "awDbNavigate1")
        ' Under Mono the bindings leave the row on show marked as edited, so the first request
        ' saves it and is turned back at the hidden row check. The toolbar synchronizes the same
        ' way before each of its actions; here it is done once so the tests start from a clean row.
        navigator.ExecuteCommand(ActionKind.Synchronize)
    End Sub

    Private Sub ClickNavigator(ByVal button As String, ByVal ParamArray answers() As Action(Of Form))
        ModalDialogs.ClickToolItem(FormMembers.Get(Of ToolStripItem)(navigator, button), answers)
    End Sub

    Private Sub ClickEditor(ByVal item As String, ByVal ParamArray answers() As Action(Of Form))
        ModalDialogs.ClickToolItem(FormMembers.Get(Of ToolStripItem)(editor, item), answers)
    End Sub

    Private Function Shown(ByVal control As String) As String
        Return FormMembers.Get(Of Control)(editor, control).Text
    End Function

    Private Function Names() As String()
        Return navigator.GetDataView().Cast(Of DataRowView)().Select(Function(row) row("point_name_sei").ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Answers the save dialog of Mono with a file name and its Save button.
    ''' </summary>
    Private Shared Function SaveAs(ByVal file As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim controls As New List(Of Control) From {dialog}
                   Dim i As Integer = 0
                   While i < controls.Count
                       controls.AddRange(controls(i).Controls.Cast(Of Control)())
                       i += 1
                   End While
                   controls.OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   controls.OfType(Of Button)().First(Function(button) button.Text = "Save").PerformClick()
               End Sub
    End Function

    <Theory>
    <InlineData("menuEditPsn")>
    <InlineData("toolStripButtonPsn")>
    Public Sub OpensWithThePoints(ByVal item As String)
        OpenEditor(item)

        Assert.Equal("3", navigator.GetCountText())
        Assert.Equal("Sato", Shown("textBoxSei"))
        Assert.Equal({"Sato", "Suzuki", "Tanaka"}, Names())
    End Sub

    <Fact>
    Public Sub MoveButtonsMoveAndTheEditorSeesAMove()
        OpenEditor()

        ClickNavigator("btnMoveNext")
        Assert.Equal("Suzuki", Shown("textBoxSei"))
        ClickNavigator("btnMoveLast")
        Assert.Equal("Tanaka", Shown("textBoxSei"))
        ClickNavigator("btnMovePrev")
        Assert.Equal("Suzuki", Shown("textBoxSei"))
        ClickNavigator("btnMoveFirst")
        Assert.Equal("Sato", Shown("textBoxSei"))

        ' A phone combo left marks a pending edit, which the editor ends on the next move.
        FormMembers.Call(FormMembers.Get(Of ComboBox)(editor, "comboItem1"), "OnLeave", EventArgs.Empty)
        Assert.True(FormMembers.Get(Of Boolean)(editor, "comboChanged"))
        ClickNavigator("btnMoveNext")
        Assert.False(FormMembers.Get(Of Boolean)(editor, "comboChanged"))
        Assert.Equal("Suzuki", Shown("textBoxSei"))
    End Sub

    ''' <summary>
    ''' The new row gets the editor's next point_id and its stamps; writing it stops at the hidden
    ''' insert text (TableAdapter.vb:1204), so the database keeps its three rows.
    ''' </summary>
    <Fact>
    Public Sub InsertMakesTheNextPointUpToTheHiddenInsert()
        OpenEditor()

        ClickNavigator("btnInsert")

        Dim added As DataRow = navigator.GetDataView().Table.Rows.Find("00004")
        Assert.NotNull(added)
        Assert.Equal("7", added("editor_id"))
        Assert.Equal("7", added("editor_pc"))
        Assert.IsType(Of Date)(added("guid"))
        Assert.Equal(3L, database.Scalar("SELECT COUNT(*) FROM point"))
    End Sub

    ''' <summary>
    ''' No keeps the row; Yes goes on to the row check, whose SQL is hidden (TableAdapter.vb:541).
    ''' </summary>
    <Fact>
    Public Sub DeleteAsksThenStopsAtTheHiddenRowCheck()
        OpenEditor()

        ClickNavigator("btnDelete", ModalDialogs.Answer(DialogResult.No))
        Assert.Equal({"削除しますか？"}, ModalDialogs.Seen)
        ClickNavigator("btnDelete", ModalDialogs.Answer(DialogResult.Yes))

        Assert.Equal({"削除しますか？"}, ModalDialogs.Seen)
        Assert.Equal({"Sato", "Suzuki", "Tanaka"}, Names())
        Assert.Equal(3L, database.Scalar("SELECT COUNT(*) FROM point"))
    End Sub

    ''' <summary>
    ''' Update reloads what others saved; an edit cannot be saved (the row check at
    ''' TableAdapter.vb:541 and the update text at 1151 are hidden), so it stays unsaved.
    ''' </summary>
    <Fact>
    Public Sub UpdateReloadsButCannotSaveAnEdit()
        OpenEditor()
        database.Execute("UPDATE point SET point_name_mei = 'Taro2' WHERE point_id = '00001'")

        ClickNavigator("btnUpdate")
        Assert.Equal("Taro2", navigator.GetCurrentRow()("point_name_mei"))

        Dim row As DataRow = navigator.GetCurrentRow().Row
        row("memo") = "edited"
        ClickNavigator("btnUpdate")

        Assert.Equal("m1", database.Scalar("SELECT memo FROM point WHERE point_id = '00001'"))
        Assert.Equal(DataRowState.Modified, row.RowState)
        row.RejectChanges()
    End Sub

    <Fact>
    Public Sub SortOrdersByMailAddressAndBack()
        OpenEditor()

        ClickNavigator("chkSort")
        Assert.Equal({"Suzuki", "Tanaka", "Sato"}, Names())
        ClickNavigator("chkSort")

        Assert.Equal({"Sato", "Suzuki", "Tanaka"}, Names())
    End Sub

    <Fact>
    Public Sub SearchFindsTheTextAndClearShowsAll()
        OpenEditor()

        navigator.SetSearchText("ftp.example")
        ClickNavigator("btnSearch")
        Assert.Equal({"Tanaka"}, Names())
        ClickNavigator("btnSearchClear")

        Assert.Equal({"Sato", "Suzuki", "Tanaka"}, Names())
        Assert.Equal(String.Empty, navigator.GetSearchText())
    End Sub

    <Fact>
    Public Sub FilterThenCsvExport()
        OpenEditor()
        Dim file As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "AppTests_" & Guid.NewGuid().ToString("N") & ".csv")
        Try
            ClickEditor("buttonList", TypeAndOk("point_name_sei = 'nobody'"))
            ClickEditor("buttonPrint")
            Assert.Equal({"出力するデータがありません"}, ModalDialogs.Seen)

            ClickEditor("buttonList", TypeAndOk("point_name_sei <> 'Suzuki'"))
            Assert.Equal({"Sato", "Tanaka"}, Names())
            ClickEditor("buttonPrint", SaveAs(file))

            Assert.Equal("ファイルの出力が完了しました", ModalDialogs.Seen.Last())
            Dim lines As String() = System.IO.File.ReadAllLines(file, System.Text.Encoding.Default)
            Assert.Equal(3, lines.Length)
            Assert.StartsWith("""郵便番号"",""氏名"",""（カナ）""", lines(0))
            Assert.StartsWith("""R1"",""Sato"",""Taro""", lines(1))
            Assert.StartsWith("""R3"",""Tanaka"",""Hana""", lines(2))
        Finally
            System.IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The listing preview stops where it does from the Preview menu (PrintPreviewForm.vb:57); the
    ''' grouped indexes of the drop-down stop at PageLayoutForm.vb:80 and then 299, their keys
    ''' matching none of the reports.
    ''' </summary>
    <Fact>
    Public Sub PreviewsStopLikeTheMenuOnes()
        OpenEditor()

        ClickEditor("toolStripSplitButtonPreview")
        AssertThrownIn(Of SyntaxErrorException)("PrintPreviewForm.LoadPrintData")

        thrown.Clear()
        ClickEditor("toolStripMenuItemDialupIndex")
        AssertThrownIn(Of NullReferenceException)("PageLayoutForm.PageLayoutForm_Load")
    End Sub

    ''' <summary>
    ''' Builds the postal-code database where the editor looks for it, as the postal-code job would
    ''' with its connection text, runs the test and removes it.
    ''' </summary>
    Private Shared Sub WithPostalDatabase(ByVal test As Action)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Try
            Assert.True(New DatabaseSetupTask(AwDatabaseType.SQLite, String.Empty, "Data Source='" & AppConfig.YubinFileSqlite & "'", System.IO.Path.Combine(folder, "yubin_template.sql"), System.IO.Path.Combine(folder, "yubin.csv")).Run())
            test()
        Finally
            System.IO.File.Delete(AppConfig.YubinFileSqlite)
        End Try
    End Sub

    Private Sub ClickButton(ByVal button As String, ByVal ParamArray answers() As Action(Of Form))
        ModalDialogs.Run(Sub() FormMembers.Get(Of Button)(editor, button).PerformClick(), answers)
    End Sub

    ''' <summary>
    ''' As the login leaves it, the postal connection text is hidden (MainForm.vb:1025), so a code
    ''' that is there is not found.
    ''' </summary>
    <Fact>
    Public Sub LookupsAskForTheirFieldThenStopAtTheHiddenPostalConnection()
        WithPostalDatabase(
            Sub()
                OpenEditor()
                Dim code As TextBox = FormMembers.Get(Of TextBox)(editor, "textBoxYubinBangou")
                FormMembers.Get(Of TextBox)(editor, "textBoxAddress").Text = String.Empty

                ClickButton("buttonGetYubin")
                Assert.Equal({"入力エラーです" & vbCrLf & vbCrLf & "都道府県を入力してください"}, ModalDialogs.Seen)
                ClickButton("buttonGetAddress")
                Assert.Equal({"入力エラーです" & vbCrLf & vbCrLf & "郵便番号が入力されていません"}, ModalDialogs.Seen)

                code.Text = "1000004"
                ClickButton("buttonGetAddress")
                Assert.Equal({"該当する住所が見つかりません"}, ModalDialogs.Seen)
            End Sub)
    End Sub

    ''' <summary>
    ''' With the postal connection text the login would make from its real strings, the lookups
    ''' fill the fields, and several matches are offered for a choice.
    ''' </summary>
    <Fact>
    Public Sub LookupsFillTheAddressAndOfferSeveralMatches()
        WithPostalDatabase(
            Sub()
                AppConfig.YubinConnectionString = "Data Source='" & AppConfig.YubinFileSqlite & "'"
                OpenEditor()
                Dim code As TextBox = FormMembers.Get(Of TextBox)(editor, "textBoxYubinBangou")
                Dim address As TextBox = FormMembers.Get(Of TextBox)(editor, "textBoxAddress")

                code.Text = "100-0004"
                ClickButton("buttonGetAddress")
                Assert.Empty(ModalDialogs.Seen)
                Assert.Equal("1000004", code.Text)
                Assert.Equal("東京都千代田区大手町", address.Text)

                code.Text = "3991501"
                ClickButton("buttonGetAddress", Sub(dialog)
                                                    FormMembers.Find(Of ListBox)(dialog).SelectedIndex = 2
                                                    FormMembers.Get(Of Button)(dialog, "buttonOk").PerformClick()
                                                End Sub)
                Assert.Equal({"曖昧過ぎます。単語の候補とその数(3語)"}, ModalDialogs.Seen)
                Assert.Equal("長野県下伊那郡阿南町西條", address.Text)

                address.Text = "大阪府大阪市北区梅田1-1"
                ClickButton("buttonGetYubin")
                Assert.Empty(ModalDialogs.Seen)
                Assert.Equal("5300001", code.Text)
                Assert.Equal("大阪府大阪市北区梅田1-1", address.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub MailAndWebNeedTheirField()
        OpenEditor()
        ' Each button reads the field of its own row (AddressLookupForm.Designer.vb: Mail 1 beside
        ' the dial-up field, Mail 2 beside mail address 1, Web beside mail address 2).
        Dim buttons As String() = {"buttonMail1", "buttonMail2", "buttonWeb"}
        Dim fields As String() = {"textBoxDialupPass", "textBoxMailAddress1", "textBoxMailAddress2"}
        Dim messages As String() = {"ダイアルアップ用のURLがありません", "ダイアルアップ用のURLがありません", "WEB用のURLがありません"}

        For i As Integer = 0 To buttons.Length - 1
            For Each field As String In fields
                FormMembers.Get(Of TextBox)(editor, field).Text = String.Empty
            Next
            ModalDialogs.Run(Sub() FormMembers.Get(Of Button)(editor, buttons(i)).PerformClick())
            Assert.Equal({messages(i)}, ModalDialogs.Seen)

            ' With its field filled the button goes on to Process.Start, which Mono 6.8 refuses
            ' for a mailto: or http address; the button ignores that, as it ignores any failure.
            FormMembers.Get(Of TextBox)(editor, fields(i)).Text = "a@example.com"
            ModalDialogs.Run(Sub() FormMembers.Get(Of Button)(editor, buttons(i)).PerformClick())
            Assert.Empty(ModalDialogs.Seen)
        Next
    End Sub

End Class
