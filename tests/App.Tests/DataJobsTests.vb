''' <summary>
''' The data jobs of the VB main window, each run from the menu as far as its own code
''' goes. The generic error message of the window is the key -1499424100.
''' </summary>
<Collection("App")>
Public Class DataJobsTests
    Inherits AppSession

    Private Const ErrorMessage As String = "-1499424100"

    ''' <summary>
    ''' Stops at MainForm.vb:45: the file filter is a hidden string, not a valid filter, so the
    ''' file dialog refuses it before it opens.
    ''' </summary>
    <Theory>
    <InlineData("menuFileLogin")>
    <InlineData("toolStripButtonLogin")>
    Public Sub LoginStopsAtTheHiddenFileFilter(ByVal item As String)
        Click(item)

        Assert.Equal({ErrorMessage}, ModalDialogs.Seen)
        Assert.Equal(String.Empty, AppConfig.ConnectionString)
        Assert.False(FormMembers.Get(Of ToolStripItem)(form, "menuFileLogout").Enabled)
    End Sub

    ''' <summary>
    ''' Stops at MainForm.vb:171, the same hidden filter on the save dialog.
    ''' </summary>
    <Fact>
    Public Sub CreateMasterdataStopsAtTheHiddenFileFilter()
        Click("menuFileCreate")

        Assert.Equal({ErrorMessage}, ModalDialogs.Seen)
    End Sub

    <Theory>
    <InlineData(AwDatabaseType.SQLite)>
    <InlineData(AwDatabaseType.SqlServerCompact)>
    Public Sub ShrinkReclaimsTheFreePages(ByVal type As AwDatabaseType)
        Using database As New TestDatabase("CREATE TABLE filler (text TEXT)")
            For i As Integer = 1 To 20
                database.Execute("INSERT INTO filler VALUES (hex(randomblob(2000)))")
            Next
            database.Execute("DELETE FROM filler")
            Dim before As Long = New System.IO.FileInfo(database.File).Length
            AppConfig.Settings.DatabaseType = type
            LogIn(database, AppEditMode.General)

            Click("menuFileShrink")

            Assert.Equal({"-1499424228"}, ModalDialogs.Seen)
            Assert.True(New System.IO.FileInfo(database.File).Length < before)
        End Using
    End Sub

    ''' <summary>
    ''' Asks, warns when the database exists, then stops: the postal connection text is hidden
    ''' (MainForm.vb:1025), so DatabaseSetupTask finds no file to make and reports failure.
    ''' </summary>
    <Fact>
    Public Sub CreatePostalDatabaseAsksThenStopsAtTheHiddenConnection()
        Click("menuFileCreateYubin")
        Assert.Equal({"-1499423442"}, ModalDialogs.Seen)

        Dim made As New List(Of String)
        Try
            For Each source As String In {"yubin_template.sql", "yubin.csv"}
                Dim target As String = System.IO.Path.Combine(Application.StartupPath, source)
                System.IO.File.Copy(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, source), target)
                made.Add(target)
            Next
            System.IO.File.WriteAllText(AppConfig.YubinFileSqlite, String.Empty)
            made.Add(AppConfig.YubinFileSqlite)

            Click("menuFileCreateYubin", ModalDialogs.Answer(DialogResult.Yes), ModalDialogs.Answer(DialogResult.Yes))

            Assert.Equal({"-1499423202", "-1499427411", "-1499422820"}, ModalDialogs.Seen)
            Assert.Equal(0, New System.IO.FileInfo(AppConfig.YubinFileSqlite).Length)
        Finally
            made.ForEach(AddressOf System.IO.File.Delete)
        End Try
    End Sub

    ''' <summary>
    ''' Stops at DataBrowserForm.vb:40: the table (and its select) is a hidden string, so
    ''' TableAdapter finds no columns, Fill fails and the form reads a view it never got
    ''' (DataBrowserForm.vb:52). Under Mono the Load exception goes to Application.ThreadException
    ''' and the window stays open, empty.
    ''' </summary>
    <Fact>
    Public Sub ItemEditorStopsAtTheHiddenTable()
        Using database As New TestDatabase("CREATE TABLE t (id INTEGER)")
            LogIn(database, AppEditMode.Admin)

            Click("menuEditItm1")

            AssertThrownIn(Of NullReferenceException)("DataBrowserForm.InitializeData")
            Assert.DoesNotContain(thrown, Function(exception) exception.StackTrace.Contains("TableAdapter."))
            Assert.Empty(ModalDialogs.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Shows only the environment items; OK cannot save (TableAdapter.vb:1151, the update text is
    ''' hidden), Cancel takes the edit back.
    ''' </summary>
    <Fact>
    Public Sub EditorListsTheEnvironmentItemsAndCancelRejects()
        Using database As New TestDatabase("CREATE TABLE ParamList (Item TEXT, Mode TEXT, ItemName TEXT, PRIMARY KEY (Item, Mode))",
                                           "INSERT INTO ParamList VALUES ('環境設定処理', '0', 'first'), ('環境設定処理', '1', 'second'), ('other', '0', 'third')")
            LogIn(database, AppEditMode.Admin)
            Dim shown As New List(Of String)
            Dim edited As DataView = Nothing
            Dim edit As Func(Of DialogResult, Action(Of Form)) =
                Function(result) Sub(dialog)
                                     edited = CType(FormMembers.Find(Of DataGridView)(dialog).DataSource, DataView)
                                     shown.Clear()
                                     For Each row As DataRowView In edited
                                         shown.Add(row("ItemName").ToString())
                                     Next
                                     edited(0).Row("ItemName") = "edited"
                                     dialog.DialogResult = result
                                 End Sub

            Click("menuSetupEditor", edit(DialogResult.OK))

            Assert.Equal({"first", "second"}, shown)
            Assert.Equal("first", database.Scalar("SELECT ItemName FROM ParamList WHERE Item = '環境設定処理' AND Mode = '0'"))

            Click("menuSetupEditor", edit(DialogResult.Cancel))

            Assert.Equal("first", edited(0)("ItemName"))
        End Using
    End Sub

    ''' <summary>
    ''' Stops at PrintPreviewForm.vb:57: DataColumn rejects the listing's column expressions (IN
    ''' with a sub-select), so Load throws.
    ''' </summary>
    <Fact>
    Public Sub ListingPreviewStopsAtItsColumnExpressions()
        Using database As New TestDatabase("CREATE TABLE Person (Id INTEGER, LastName TEXT, FirstName TEXT, MiddleName TEXT, ReligionId INTEGER)",
                                           "CREATE TABLE lkReligion (Id INTEGER)",
                                           "CREATE TABLE ReligionAffiliation (PersonId INTEGER)",
                                           "INSERT INTO Person VALUES (1, 'Sato', 'Taro', 'M', 1)")
            LogIn(database, AppEditMode.General)

            Click("menuPreview01")

            AssertThrownIn(Of SyntaxErrorException)("PrintPreviewForm.LoadPrintData")
        End Using
    End Sub

    ''' <summary>
    ''' When their fill fails, the previews open with no rows: the listing without its tables
    ''' (PrintPreviewForm.vb:46), and a report under one of the form's own keys at its column list
    ''' (PageLayoutForm.vb:80).
    ''' </summary>
    <Fact>
    Public Sub PreviewsAreEmptyWhenTheirFillFails()
        Using database As New TestDatabase("CREATE TABLE t (id INTEGER)")
            LogIn(database, AppEditMode.General)
            Dim report As New PageLayoutForm(Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.FieldNameDep, String.Empty)
            report.MdiParent = form

            Click("menuPreview01")
            report.Show()

            Assert.Empty(thrown)
            Assert.Equal(2, form.MdiChildren.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Stops at PageLayoutForm.vb:80, its select being a bare column list that names no table, and
    ''' then throws at 299: the hidden report key matches none of the three reports.
    ''' </summary>
    <Fact>
    Public Sub GroupedReportStopsAtItsColumnList()
        Using database As New TestDatabase("CREATE TABLE t (id INTEGER)")
            LogIn(database, AppEditMode.General)

            Click("menuPreview02")

            AssertThrownIn(Of NullReferenceException)("PageLayoutForm.PageLayoutForm_Load")
        End Using
    End Sub

    ''' <summary>
    ''' Stops at MainForm.vb:564: the password query is hidden, gives Nothing, and its ToString
    ''' throws out of the menu handler before the dialog opens.
    ''' </summary>
    <Fact>
    Public Sub ChangePasswordsStopsAtTheHiddenQuery()
        Using database As New TestDatabase("CREATE TABLE t (id INTEGER)")
            LogIn(database, AppEditMode.Admin)

            Assert.Throws(Of NullReferenceException)(Sub() Click("menuSetupPassword"))
            Assert.Empty(ModalDialogs.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The readme's file name is hidden (MainForm.vb:1530), so the "not found" message shows.
    ''' </summary>
    <Theory>
    <InlineData("menuHelpReadme")>
    <InlineData("toolStripButtonHelp")>
    Public Sub ReadmeIsNotFound(ByVal item As String)
        Click(item)

        Assert.Equal({"-1499422340"}, ModalDialogs.Seen)
    End Sub

    ''' <summary>
    ''' The address is hidden (MainForm.vb:1542); starting it fails and is ignored, with no message.
    ''' </summary>
    <Fact>
    Public Sub WebsiteFailsQuietly()
        Click("menuHelpWebsite")

        Assert.Empty(ModalDialogs.Seen)
    End Sub

End Class
