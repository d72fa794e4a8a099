' Edits rows of the point table through the awDbNavigate1 navigator, with one shared DataView
' (recordView) behind the list box, the bound text boxes and combos, CSV export and print
' previews. Form_Load runs InitializeData, then InitializeAddressService, then SetupControls, and
' that order matters because SetupControls reads yubinService. InitializeData opens the table with
' an ordered query and adds computed display columns. It also sets defaults for new rows and binds
' controls. Navigator events stamp editor and time values into each save, give a new row its
' point_id from GetNewId, and flush combo edits before moving. Toolbar and button handlers call
' Synchronize first, then open filters, previews, CSV export, postal lookups, or mail and web
' launches.
Imports System.IO
Imports System.Text
Imports Telsano.Data

Partial Public NotInheritable Class AddressLookupForm

    ''' <summary>
    ''' Set once from the navigator in InitializeData. Its Table receives the computed columns, and
    ''' RowFilter is passed to previews, so exports and previews follow the current filter and
    ''' order.
    ''' </summary>
    Private recordView As DataView
    ''' <summary>
    ''' Set when a telecom combo loses focus. The next Move request runs EndEdit and then clears it,
    ''' so the combo's bound value is committed before the row changes.
    ''' </summary>
    Private comboChanged As Boolean
    ''' <summary>
    ''' Attached to the two name boxes at the end of Form_Load and detached in Form_FormClosing.
    ''' </summary>
    Private inputHistory As New ImeController()
    ''' <summary>
    ''' Stays Nothing when no usable lookup source exists. SetupControls then disables the two
    ''' lookup buttons, and those buttons are the only callers of its lookups.
    ''' </summary>
    Private yubinService As AddressService

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeData()
        ' The combos below build their views from AppConfig.MasterData, so it must be loaded
        ' before they are set up.
        AppConfig.LoadMasterData()

        ' This ORDER BY only sets the order the rows are read in. The navigator later gets its own
        ' sort expression.
        Dim sql = "SELECT *"
        sql += " FROM point"
        sql += " ORDER BY"
        sql += " point_index"
        sql += ", point_name_sei"
        sql += ", point_name_mei"
        sql += ", address1"
        sql += ", address2"
        sql += ", address3"

        ' The point_id field names are handed to Open as the table's key fields, together with the
        ' table name and query.
        Dim keyFields = AppConfig.GetFieldNames("point", "point_id")

        awDbNavigate1.Open(AppConfig.ConnectionType, AppConfig.ConnectionString, "point", keyFields, sql)

        ' The expression columns below are added to this view's underlying Table, so the bindings
        ' and the list box can reference them by name.
        recordView = awDbNavigate1.GetDataView()

        ' Expression column that mirrors point_regist_no under the name 調査対象. ADO.NET computes its
        ' value for every row from that field.
        Dim dataColumn1 = New DataColumn()
        dataColumn1.ColumnName = "調査対象"
        dataColumn1.DataType = GetType(String)
        Dim expression1 As String = "[point_regist_no]"
        dataColumn1.Expression = expression1
        recordView.Table.Columns.Add(dataColumn1)

        ' Mirrors mail_address1. Its name is the one passed to SetSortExpression further down.
        Dim dataColumn2 = New DataColumn()
        dataColumn2.ColumnName = "表示NAME"
        dataColumn2.DataType = GetType(String)
        Dim expression3 As String = "[mail_address1]"
        dataColumn2.Expression = expression3
        recordView.Table.Columns.Add(dataColumn2)

        ' Joins the mirrored column, the name parts, the three address fields, point_index and the
        ' domains, with single spaces between groups. The IIF adds the FTP part only when
        ' point_ftp_domain compares greater than an empty string. A value ftp1 adds "
        ' (FTPサーバ名:ftp1)", and an empty value adds nothing.
        Dim dataColumn3 = New DataColumn()
        dataColumn3.ColumnName = "表示用ドメイン名称"
        dataColumn3.DataType = GetType(String)
        Dim expression4 = "調査対象"
        expression4 += " + ' '"
        expression4 += " + [point_name_sei]"
        expression4 += " + ' '"
        expression4 += " + [point_name_mei]"
        expression4 += " + ' '"
        expression4 += " + [address1]"
        expression4 += " + [address2]"
        expression4 += " + [address3]"
        expression4 += " + ' '"
        expression4 += " + [point_index]"
        expression4 += " + [point_univ_domain]"
        expression4 += " + IIF([point_ftp_domain] > ''"
        expression4 += ", ' (FTPサーバ名:'"
        expression4 += " + [point_ftp_domain]"
        expression4 += " + ')'"
        expression4 += ", '')"
        dataColumn3.Expression = expression4
        recordView.Table.Columns.Add(dataColumn3)

        ' New rows start with these defaults. The text fields get empty strings, and tel,
        ' mobile_tel and fax get "0", which the combos bound through SelectedValue will try to
        ' match against telecom_id.
        recordView.Table.Columns("point_name_sei").DefaultValue = String.Empty
        recordView.Table.Columns("point_name_mei").DefaultValue = String.Empty
        recordView.Table.Columns("address1").DefaultValue = String.Empty
        recordView.Table.Columns("address2").DefaultValue = String.Empty
        recordView.Table.Columns("address3").DefaultValue = String.Empty
        recordView.Table.Columns("point_index").DefaultValue = String.Empty
        recordView.Table.Columns("point_univ_domain").DefaultValue = String.Empty
        recordView.Table.Columns("point_ftp_domain").DefaultValue = String.Empty
        recordView.Table.Columns("dialup_pass").DefaultValue = String.Empty
        recordView.Table.Columns("mail_address1").DefaultValue = String.Empty
        recordView.Table.Columns("mail_address2").DefaultValue = String.Empty
        recordView.Table.Columns("tel").DefaultValue = "0"
        recordView.Table.Columns("mobile_tel").DefaultValue = "0"
        recordView.Table.Columns("fax").DefaultValue = "0"
        recordView.Table.Columns("memo").DefaultValue = String.Empty
        recordView.Table.Columns("editor_pc").DefaultValue = String.Empty

        ' Both names refer to expression columns added above, so these calls must stay after those
        ' Columns.Add calls.
        awDbNavigate1.SetBaseFilter("表示用ドメイン名称")
        awDbNavigate1.SetSortExpression("表示NAME")

        awDbNavigate1.SetListBox(listBoxPointIndex)

        ' The list box and the text boxes share recordView as their data source, so they share one
        ' CurrencyManager. Selecting a list entry moves every bound control to that row.
        listBoxPointIndex.DataSource = recordView
        listBoxPointIndex.DisplayMember = "point_name_sei"

        textBoxPointCard.DataBindings.Add("Text", recordView, "調査対象")
        textBoxSei.DataBindings.Add("Text", recordView, "point_name_sei")
        textBoxMei.DataBindings.Add("Text", recordView, "point_name_mei")
        textBoxYubinBangou.DataBindings.Add("Text", recordView, "address1")
        textBoxAddress.DataBindings.Add("Text", recordView, "address2")
        textBoxAddress2.DataBindings.Add("Text", recordView, "address3")
        textBoxPointRegistNo.DataBindings.Add("Text", recordView, "point_index")
        textBoxPointUiewDomain.DataBindings.Add("Text", recordView, "point_univ_domain")
        textBoxPointFtpDomain.DataBindings.Add("Text", recordView, "point_ftp_domain")
        textBoxDialupPass.DataBindings.Add("Text", recordView, "dialup_pass")
        textBoxMailAddress1.DataBindings.Add("Text", recordView, "mail_address1")
        textBoxMailAddress2.DataBindings.Add("Text", recordView, "mail_address2")
        textBoxMemo.DataBindings.Add("Text", recordView, "memo")
        textBoxGuid.DataBindings.Add("Text", recordView, "guid")
        ' The combos bind SelectedValue, not Text, so the row stores the code (telecom_id) while
        ' the user sees telecom_name from the master view set below.
        comboItem1.DataBindings.Add("SelectedValue", recordView, "tel")
        comboItem2.DataBindings.Add("SelectedValue", recordView, "mobile_tel")
        comboItem3.DataBindings.Add("SelectedValue", recordView, "fax")
        comboBoxEditorPc.DataBindings.Add("SelectedValue", recordView, "editor_pc")

        ' Each combo gets its own view from one DataViewManager over MasterData. All four master
        ' tables must have telecom_id and telecom_name columns.
        Dim pointDv = New DataViewManager(AppConfig.MasterData)

        comboItem1.DataSource = pointDv.CreateDataView(AppConfig.MasterData.Tables("point_telecom"))
        comboItem1.ValueMember = "telecom_id"
        comboItem1.DisplayMember = "telecom_name"

        comboItem2.DataSource = pointDv.CreateDataView(AppConfig.MasterData.Tables("point_mobile"))
        comboItem2.ValueMember = "telecom_id"
        comboItem2.DisplayMember = "telecom_name"

        comboItem3.DataSource = pointDv.CreateDataView(AppConfig.MasterData.Tables("point_fax"))
        comboItem3.ValueMember = "telecom_id"
        comboItem3.DisplayMember = "telecom_name"

        comboBoxEditorPc.DataSource = pointDv.CreateDataView(AppConfig.MasterData.Tables("point_edior_pc"))
        comboBoxEditorPc.ValueMember = "telecom_id"
        comboBoxEditorPc.DisplayMember = "telecom_name"
    End Sub

    ''' <summary>
    ''' Builds the next point_id for the current editor as the highest existing id plus one, padded
    ''' to five digits. If the editor's highest id is 41, the result is "00042". With no rows, MAX
    ''' returns DBNull and the result is "00001". Values below 1 are also raised to 1. Padding only
    ''' sets a minimum width, so 99999 + 1 gives "100000".
    ''' </summary>
    Private Function GetNewId() As String
        Dim pointMasterGyou = New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)

        Dim idMax As Integer
        Dim newId = 1
        Dim newPointId As Integer
        Dim value As Object

        Dim sql = "SELECT MAX(point_id)"
        sql += " FROM point"
        ' The filter limits the MAX to rows of the current EditorId, so each editor numbers
        ' independently.
        sql = sql + " WHERE editor_id = '" + AppConfig.Settings.EditorId.ToString() + "'"

        value = pointMasterGyou.ExecuteScalar(sql, True)

        If value Is DBNull.Value Then
            newPointId = newId
        Else
            idMax = Convert.ToInt32(value)

            If idMax < newId Then
                newPointId = newId
            Else
                newPointId = idMax + 1
            End If
        End If

        Return newPointId.ToString("00000")
    End Function

    ''' <summary>
    ''' Always returns True, so the Update branch in the NavigateRequested handler never sets
    ''' IsDone.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Writes a header line from fieldcomments and then one line per row of recordView, in the
    ''' view's current filter and sort order. Entry i of fieldnames is written under header i, and
    ''' each name must be a column of the table. Every value has CRLF reduced to LF, tabs turned
    ''' into spaces and quotes doubled before it is wrapped in quotes. So a value of 5"x gets
    ''' written as "5""x".
    ''' </summary>
    Private Sub ExportCsv(fieldnames As String(), fieldcomments As String())
        Dim fileName As String
        Dim message As String

        ' With an empty view the user sees a message, and no file dialog opens.
        If recordView.Count = 0 Then
            message = "出力するデータがありません"

            MessageBox.Show(message, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return
        End If

        fileName = FileDialogs.SaveFile("CSV出力", String.Empty, String.Empty, "csv|*.csv")

        ' An empty name means the save dialog was cancelled.
        If fileName = String.Empty Then
            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        Dim csvLine As String
        ' False overwrites any existing file. Encoding.Default writes in the system's ANSI code
        ' page.
        Dim sw = New StreamWriter(fileName, False, Encoding.Default)

        csvLine = String.Empty

        For fieldCount As Integer = 0 To fieldcomments.Length - 1
            Dim value = fieldcomments(fieldCount)
            value = value.Replace(vbCrLf, vbLf)
            value = value.Replace(CChar(vbTab), CChar(" "))
            value = value.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote)

            ' The comma goes in only after the first field. This check stays correct because every
            ' field written is wrapped in quotes, so the line is never empty after one field.
            If csvLine <> String.Empty Then
                csvLine += ","
            End If

            csvLine = csvLine + ControlChars.Quote + value + ControlChars.Quote
        Next
        sw.WriteLine(csvLine)

        ' Indexing recordView by position reads rows in the view's order, not the table's order.
        For rowCount As Integer = 0 To recordView.Count - 1
            csvLine = String.Empty

            For fieldCount As Integer = 0 To fieldnames.Length - 1
                Dim value = recordView(rowCount)(fieldnames(fieldCount)).ToString()
                value = value.Replace(vbCrLf, vbLf)
                value = value.Replace(CChar(vbTab), CChar(" "))
                value = value.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote)

                If csvLine <> String.Empty Then
                    csvLine += ","
                End If

                csvLine = csvLine + ControlChars.Quote + value + ControlChars.Quote
            Next
            sw.WriteLine(csvLine)
        Next

        ' The wait cursor is reset only after the writer is closed, and the completion message
        ' appears after that.
        sw.Close()
        Cursor.Current = Cursors.Default

        message = "ファイルの出力が完了しました"
        MessageBox.Show(message, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Decides whether address lookups are possible for the configured database type. For SQLite,
    ''' SQL Server Compact and Jet, the matching local lookup file must exist. For SQL Server, both
    ''' connection strings must be non-empty, the provider's Exists check must pass and the table
    ''' check must pass. A type not listed leaves yubinService as it was.
    ''' </summary>
    Private Sub InitializeAddressService()
        Select Case AppConfig.Settings.DatabaseType
            Case AwDatabaseType.SQLite
                If File.Exists(AppConfig.YubinFileSqlite) Then
                    yubinService = New AddressService(AppConfig.ConnectionType, AppConfig.YubinConnectionString)
                Else
                    yubinService = Nothing
                End If
            Case AwDatabaseType.SqlServer
                If AppConfig.Settings.SysDatabaseConnectionStringSql = String.Empty OrElse AppConfig.Settings.YubinDatabaseConnectionStringSql = String.Empty Then
                    yubinService = Nothing
                Else
                    Dim sysDb = New SqlServerProvider(AppConfig.Settings.SysDatabaseConnectionStringSql, AppConfig.Settings.YubinDatabaseConnectionStringSql)
                    If sysDb.Exists() Then
                        yubinService = New AddressService(AppConfig.ConnectionType, AppConfig.Settings.YubinDatabaseConnectionStringSql)

                        ' A connection that opens but then fails IsTableValid is treated the same as
                        ' no lookup source.
                        If Not yubinService.IsTableValid() Then
                            yubinService = Nothing
                        End If
                    Else
                        yubinService = Nothing
                    End If
                End If
            Case AwDatabaseType.SqlServerCompact
                If File.Exists(AppConfig.YubinFileSqlce) Then
                    yubinService = New AddressService(AppConfig.ConnectionType, AppConfig.YubinConnectionString)
                Else
                    yubinService = Nothing
                End If
            Case AwDatabaseType.JetDatabase
                If File.Exists(AppConfig.YubinFileJet) Then
                    yubinService = New AddressService(AppConfig.ConnectionType, AppConfig.YubinConnectionString)
                Else
                    yubinService = Nothing
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns False when there is no result or the user cancels the choice. One record fills the
    ''' fields directly; several records open a chooser. GetAddress is appended only when GetOther
    ''' is non-empty.
    ''' </summary>
    Private Function SetAddress(ayarr As AddressRecord(), onlyAya As Boolean) As Boolean
        ' Becomes False when there are no results or the chooser is not confirmed with OK.
        Dim allOk = True

        If ayarr IsNot Nothing Then
            If ayarr.Length = 1 Then
                ' The postal code is always replaced. Only the address text depends on onlyAya.
                textBoxYubinBangou.Text = ayarr(0).GetZipCode()

                Dim address As String

                ' Joins prefecture, city and town directly, with no separators.
                address = ayarr(0).GetPref() +
                    ayarr(0).GetCity() +
                    ayarr(0).GetTown()

                If ayarr(0).GetOther() <> String.Empty Then
                    address += ayarr(0).GetAddress()
                End If

                ' With onlyAya set and an empty GetOther, the current address text and the composed
                ' address are passed to yubinService.MergeAddress instead of overwriting the field.
                If onlyAya AndAlso ayarr(0).GetOther() = String.Empty Then
                    textBoxAddress.Text = yubinService.MergeAddress(textBoxAddress.Text, address)
                Else
                    textBoxAddress.Text = address
                End If
            Else
                Dim cur As Cursor
                ' Several candidates open a modal chooser. The current cursor is saved and reset
                ' to the default so the wait cursor set by the caller does not show over the
                ' dialog, then restored afterwards.
                Dim ayoForm = New CandidateSelectionDialog(ayarr)
                cur = Cursor.Current
                Cursor.Current = Cursors.Default
                ayoForm.ShowDialog(Me)
                Cursor.Current = cur

                ' Repaints the form once the dialog closes, before the fields are filled.
                Me.Update()

                If ayoForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                    ' The chooser's index is used directly on the same array that was passed to
                    ' it.
                    Dim idx = ayoForm.GetSelectedIndex()

                    textBoxYubinBangou.Text = ayarr(idx).GetZipCode()

                    Dim address As String

                    address = ayarr(idx).GetPref() +
                        ayarr(idx).GetCity() +
                        ayarr(idx).GetTown()

                    If ayarr(idx).GetOther() <> String.Empty Then
                        address += ayarr(idx).GetAddress()
                    End If

                    If onlyAya AndAlso ayarr(idx).GetOther() = String.Empty Then
                        textBoxAddress.Text = yubinService.MergeAddress(textBoxAddress.Text, address)
                    Else
                        textBoxAddress.Text = address
                    End If
                Else
                    allOk = False
                End If
            End If
        Else
            ' Nothing returned from a lookup counts as no match. The user is told, and the method
            ' returns False.
            Dim message = "該当する住所が見つかりません"
            MessageBox.Show(message, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            allOk = False
        End If

        Return allOk
    End Function

    ''' <summary>
    ''' Enables editing only when the view has rows. With none, the split container is disabled and
    ''' focus moves to the navigator.
    ''' </summary>
    Private Sub UpdateControlState()
        Dim enableFlg = True

        If recordView.Count = 0 Then
            enableFlg = False
            awDbNavigate1.Focus()
        End If

        splitContainerMain.Enabled = enableFlg

        For Each ctrl As Control In splitContainerMain.Panel2.Controls
            ' The type is compared exactly, so only plain TextBox and ComboBox controls directly
            ' in Panel2 are toggled, and their background color follows their enabled state.
            If ctrl.GetType() Is GetType(TextBox) OrElse ctrl.GetType() Is GetType(ComboBox) Then
                ctrl.Enabled = enableFlg

                If enableFlg Then
                    ctrl.BackColor = SystemColors.Window
                Else
                    ctrl.BackColor = SystemColors.Control
                End If
            End If
        Next

    End Sub

    Private Sub SetupControls()
        ' For "view", the list, preview, print, lookup, mail and web buttons are disabled. For
        ' "subview", only the list and preview buttons are disabled.
        Select Case AppInfo.dv
            Case "view"
                buttonList.Enabled = False
                toolStripSplitButtonPreview.Enabled = False
                buttonPrint.Enabled = False

                buttonGetYubin.Enabled = False
                buttonGetAddress.Enabled = False
                buttonMail1.Enabled = False
                buttonMail2.Enabled = False
                buttonWeb.Enabled = False
            Case "subview"
                buttonList.Enabled = False
                toolStripSplitButtonPreview.Enabled = False
        End Select

        ' Runs whatever the case above was, so the lookup buttons stay off whenever
        ' InitializeAddressService found no source.
        If yubinService Is Nothing Then
            buttonGetYubin.Enabled = False
            buttonGetAddress.Enabled = False
        End If

        ' Each field gets an IME mode that suits its input: off for codes, domains and addresses,
        ' and hiragana or half-width katakana for the name, address and memo fields.
        textBoxPointCard.ImeMode = ImeMode.Off
        textBoxSei.ImeMode = ImeMode.Hiragana
        textBoxMei.ImeMode = ImeMode.KatakanaHalf
        textBoxYubinBangou.ImeMode = ImeMode.Off
        textBoxAddress.ImeMode = ImeMode.Hiragana
        textBoxAddress2.ImeMode = ImeMode.Hiragana
        textBoxPointRegistNo.ImeMode = ImeMode.Off
        textBoxPointUiewDomain.ImeMode = ImeMode.Off
        textBoxPointFtpDomain.ImeMode = ImeMode.Off
        textBoxDialupPass.ImeMode = ImeMode.Off
        textBoxMailAddress1.ImeMode = ImeMode.Off
        textBoxMailAddress2.ImeMode = ImeMode.Off
        comboItem1.ImeMode = ImeMode.Hiragana
        comboItem2.ImeMode = ImeMode.Hiragana
        comboItem3.ImeMode = ImeMode.Hiragana
        textBoxMemo.ImeMode = ImeMode.Hiragana
        comboBoxEditorPc.ImeMode = ImeMode.Off
        textBoxGuid.ImeMode = ImeMode.Off
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AppConfig.LoadMasterData()

        ' InitializeAddressService must run before SetupControls, which checks yubinService.
        InitializeData()
        InitializeAddressService()

        Dim layout As New WindowLayoutSettings()

        layout.RestoreWindowPosition(Me)
        layout.RestoreWindowSize(Me)

        Dim ini As New IniFile()

        Try
            ' A missing or unparsable saved value falls back to the current distance, and any
            ' exception here is swallowed, so the designer layout stays in place.
            splitContainerMain.SplitterDistance = Integer.Parse(ini.ReadValue(Me.Name, "SplitterDistance", splitContainerMain.SplitterDistance.ToString()))

        Catch

        End Try

        ' Set after the saved distance has been applied.
        splitContainerMain.Panel2MinSize = 273

        ' Runs after the data is loaded so the enabled state reflects the real row count.
        UpdateControlState()

        SetupControls()

        inputHistory.Attach(textBoxSei, textBoxMei)
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Pending edits are synchronized first. A Cancel result keeps the form open, but the
        ' layout saving and Detach below still run.
        Dim result = awDbNavigate1.ExecuteCommand(ActionKind.Synchronize)
        If result = ActionResult.Cancel Then
            e.Cancel = True
        End If

        Dim layout As New WindowLayoutSettings()

        layout.SaveWindowPosition(Me)
        layout.SaveWindowSize(Me)

        Dim ini As New IniFile()

        ' The splitter is saved only in the normal window state, so a maximized layout is not
        ' stored as the default.
        If Me.WindowState = FormWindowState.Normal Then
            ini.WriteValue(Me.Name, "SplitterDistance", splitContainerMain.SplitterDistance.ToString())
        End If

        inputHistory.Detach()
    End Sub

    Private Sub Form_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Keeps the splitter from ending up at or below Panel1's minimum after a resize.
            ' Minimized windows are skipped because their sizes are not meaningful.
            If splitContainerMain.SplitterDistance <= splitContainerMain.Panel1MinSize Then
                splitContainerMain.SplitterDistance = splitContainerMain.Panel1MinSize
            End If
        End If
    End Sub

    Private Sub awDbNavigate1_NavigateRequested(sender As Object, e As ExecutionEventArgs) Handles awDbNavigate1.NavigateRequested
        ' Every request carries editor_pc set to the EditorId and guid set to the current time.
        ' The time passes through FormatDateTime and back to a DateTime.
        e.SetNames(New String() {"editor_pc", "guid"})
        e.SetValues(New Object() {AppConfig.Settings.EditorId, Convert.ToDateTime(AppConfig.FormatDateTime(Date.Now))})

        Select Case e.GetSource()
            Case ActionKind.AddNew
                ' Only a new row also gets editor_id and its point_id, the GetNewId result.
                e.SetColumnNames(New String() {"editor_id", "point_id", "editor_pc", "guid"})
                ' Values are matched to names by position: editor_id, point_id from GetNewId,
                ' editor_pc, then guid.
                e.SetColumnValues(New Object() {AppConfig.Settings.EditorId, GetNewId(), AppConfig.Settings.EditorId, Convert.ToDateTime(AppConfig.FormatDateTime(Date.Now))})
            Case ActionKind.Update
                If Not ValidateInput() Then
                    e.SetIsDone(True)
                End If
            Case ActionKind.Move
                ' A pending combo edit is ended before the navigator moves, so the value chosen in
                ' the combo is written to the row being left.
                If comboChanged Then
                    awDbNavigate1.ExecuteCommand(ActionKind.EndEdit)
                    comboChanged = False
                End If
        End Select
    End Sub

    Private Sub awDbNavigate1_ActionCompleted(sender As Object, e As ActionEventArgs) Handles awDbNavigate1.ActionCompleted
        ' Re-checks the row count after every action, such as after deleting the last row or
        ' adding the first.
        UpdateControlState()

        Select Case e.GetAction()
            Case ActionKind.AddNew
                textBoxSei.Focus()
        End Select

        ' Once the navigator reports no edit in progress, the master data is reloaded.
        If e.GetEditMode() = EditMode.None Then
            AppConfig.ReloadMasterData()
        End If
    End Sub

    Private Sub comboItem_Leave(sender As Object, e As EventArgs) Handles comboItem1.Leave, comboItem2.Leave, comboItem3.Leave
        ' Hands the combo to the helper when focus leaves, then marks that the Move handler should
        ' run EndEdit.
        NativeRichTextHelper.SelectMatchingItem(CType(sender, ComboBox))
        comboChanged = True
    End Sub

    Private Sub toolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles toolStrip1.ItemClicked
        ' A click on the preview button's drop-down arrow is left to the DropDownItemClicked
        ' handler.
        If e.ClickedItem Is toolStripSplitButtonPreview AndAlso toolStripSplitButtonPreview.DropDownButtonPressed = True Then
            Return
        End If

        ' Pending edits are synchronized before any toolbar action. A Cancel result aborts the
        ' action.
        Dim syncRet = awDbNavigate1.ExecuteCommand(ActionKind.Synchronize)

        If syncRet = ActionResult.Cancel Then
            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        ' Items are picked by position: 1 opens the row filter, 2 opens the preview, and 3 runs
        ' the CSV export. Other positions only synchronize.
        Select Case toolStrip1.Items.IndexOf(e.ClickedItem)
            Case 1
                ' The filter dialog works on the navigator's record set view. Afterwards the
                ' control state and display are refreshed, since the filter may leave no rows.
                Dim dialog As Form = New RowFilterDialog(awDbNavigate1.GetRecordSet().GetView())
                dialog.ShowDialog(Me)

                UpdateControlState()

                awDbNavigate1.RefreshDisplay()
            Case 2
                If Not toolStripSplitButtonPreview.DropDownButtonPressed Then
                    ' The preview gets the current RowFilter. The first open MDI child with the
                    ' same name is closed before the new one is shown.
                    Dim child As New PrintPreviewForm(recordView.RowFilter)
                    Dim openForms = FormHelper.GetMdiChildrenByNameAndTag(Me.ParentForm, child.Name, Nothing)
                    If openForms IsNot Nothing Then
                        openForms(0).Close()
                    End If
                    child.MdiParent = Me.ParentForm
                    child.Show()
                End If
            Case 3
                ' Both arrays have 16 entries, indexes 0 to 15, and they must stay aligned by
                ' index. ExportCsv writes the value of fieldnames(i) under header
                ' fieldcomments(i).
                Dim fieldnames = New String(15) {}
                Dim fieldcomments = New String(15) {}
                fieldnames(0) = "調査対象"
                fieldnames(1) = "point_name_sei"
                fieldnames(2) = "point_name_mei"
                fieldnames(3) = "address1"
                fieldnames(4) = "address2"
                fieldnames(5) = "address3"
                fieldnames(6) = "point_index"
                fieldnames(7) = "point_univ_domain"
                fieldnames(8) = "point_ftp_domain"
                fieldnames(9) = "dialup_pass"
                fieldnames(10) = "mail_address1"
                fieldnames(11) = "mail_address2"
                fieldnames(12) = "tel"
                fieldnames(13) = "mobile_tel"
                fieldnames(14) = "fax"
                fieldnames(15) = "memo"
                fieldcomments(0) = "郵便番号"
                fieldcomments(1) = "氏名"
                fieldcomments(2) = "（カナ）"
                fieldcomments(3) = "番地"
                fieldcomments(4) = "住所２"
                fieldcomments(5) = "住所３"
                fieldcomments(6) = "ポイントカード番号"
                fieldcomments(7) = "ダイアルアップポイントドメイン"
                fieldcomments(8) = "ダイアルアップポイントFTPドメイン"
                fieldcomments(9) = "ダイアルアップＰＳ"
                fieldcomments(10) = "メールアドレス1"
                fieldcomments(11) = "メールアドレス2"
                fieldcomments(12) = "電話番号"
                fieldcomments(13) = "携帯電話番号"
                fieldcomments(14) = "FAX番号"
                fieldcomments(15) = "メモ・備考"

                ExportCsv(fieldnames, fieldcomments)
        End Select

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub toolStripSplitButtonPreview_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles toolStripSplitButtonPreview.DropDownItemClicked
        Dim syncRet = awDbNavigate1.ExecuteCommand(ActionKind.Synchronize)

        If syncRet = ActionResult.Cancel Then
            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        Dim previewForm As Form = Nothing
        Dim [option] As Object = Nothing

        ' Entry 0 is the plain preview. Entries 1 to 3 are page layouts, each with a distinct
        ' option string.
        Select Case toolStripSplitButtonPreview.DropDownItems.IndexOf(e.ClickedItem)
            Case 0
                previewForm = New PrintPreviewForm(recordView.RowFilter)
            Case 1
                previewForm = New PageLayoutForm("PointDialupProviderIndex", recordView.RowFilter)
                [option] = "ダイアルアップIDプロバイダ別インデックス"
            Case 2
                previewForm = New PageLayoutForm("PointEmailIndex", recordView.RowFilter)
                [option] = "メールアドレスインデックス"
            Case 3
                previewForm = New PageLayoutForm("PointHomepageUrlIndex", recordView.RowFilter)
                [option] = "WEBURLインデックス"
        End Select

        If previewForm IsNot Nothing Then
            ' The option is also stored as the Tag, so the lookup by name and tag replaces only an
            ' open preview of the same layout.
            Dim openForms = FormHelper.GetMdiChildrenByNameAndTag(Me.ParentForm, previewForm.Name, [option])
            If openForms IsNot Nothing Then
                openForms(0).Close()
            End If
            previewForm.MdiParent = Me.ParentForm
            previewForm.Tag = [option]
            previewForm.Show()
        End If

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub buttonGetYubin_Click(sender As Object, e As EventArgs) Handles buttonGetYubin.Click
        Dim ayarr As AddressRecord()

        ' This lookup needs textBoxAddress to be non-empty, and passes its trimmed text to
        ' FindByAddress.
        If textBoxAddress.Text.Trim() = String.Empty Then
            Dim message_1 = "入力エラーです" & vbCrLf & vbCrLf & "都道府県を入力してください"

            MessageBox.Show(message_1, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        ' FindByAddress receives the trimmed address text.
        ayarr = yubinService.FindByAddress(textBoxAddress.Text.Trim())

        ' onlyAya is True here, so a single result without an Other part is merged into the
        ' existing address by MergeAddress instead of replacing it.
        SetAddress(ayarr, True)

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub buttonGetAddress_Click(sender As Object, e As EventArgs) Handles buttonGetAddress.Click
        Dim ayarr As AddressRecord()

        If textBoxYubinBangou.Text.Trim() = String.Empty Then
            Dim message_1 = "入力エラーです" & vbCrLf & vbCrLf & "郵便番号が入力されていません"

            MessageBox.Show(message_1, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        ' The postal code is checked after trimming, but it is passed on untrimmed.
        ayarr = yubinService.FindByZipCode(textBoxYubinBangou.Text)

        ' onlyAya is False, so the composed address always replaces the address text.
        SetAddress(ayarr, False)

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub buttonMail1_Click(sender As Object, e As EventArgs) Handles buttonMail1.Click
        ' The dialup pass field supplies the address used in the mailto link.
        Dim openUrl = textBoxDialupPass.Text

        If openUrl = String.Empty Then
            Dim message_1 = "ダイアルアップ用のURLがありません"

            MessageBox.Show(message_1, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The wait cursor is shown for 200 ms before the shell is asked to open the link.
        System.Threading.Thread.Sleep(200)

        Try
            ' Starting a mailto link hands it to the system's default mail handler. Any exception
            ' is swallowed after a short pause.
            Process.Start("mailto:" + openUrl)
        Catch

            System.Threading.Thread.Sleep(200)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub buttonMail2_Click(sender As Object, e As EventArgs) Handles buttonMail2.Click
        ' The first mail address field supplies the mailto address.
        Dim openUrl = textBoxMailAddress1.Text

        If openUrl = String.Empty Then
            Dim message_1 = "ダイアルアップ用のURLがありません"

            MessageBox.Show(message_1, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        System.Threading.Thread.Sleep(200)

        Try
            Process.Start("mailto:" + openUrl)
        Catch

            System.Threading.Thread.Sleep(200)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub buttonWeb_Click(sender As Object, e As EventArgs) Handles buttonWeb.Click
        ' The second mail address field supplies the web address.
        Dim openUrl = textBoxMailAddress2.Text

        If openUrl = String.Empty Then
            Dim message_1 = "WEB用のURLがありません"

            MessageBox.Show(message_1, "CSVファイル出力", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return
        End If

        If openUrl.IndexOf("http://") < 0 AndAlso openUrl.IndexOf("https://") < 0 Then
            openUrl = "https://" + openUrl
        End If

        Me.Cursor = Cursors.WaitCursor

        System.Threading.Thread.Sleep(200)

        Try
            ' The URL is opened through the shell, so the default browser handles it. Failures are
            ' swallowed after a short pause.
            Process.Start(openUrl)
        Catch

            System.Threading.Thread.Sleep(200)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

End Class
