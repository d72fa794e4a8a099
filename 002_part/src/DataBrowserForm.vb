' Edits the records of one section, given to the constructor, through the awDbNavigate1 navigator.
' On load, InitializeData builds a section filter, opens the navigator, adds a computed column to
' its DataView and binds the edit controls to that view. Before each navigator action,
' Navigate_Updating stamps the editor id and time, numbers new rows with GetNextNo and lets
' ExistedData decide updates. After each action, ControleControls enables or disables the editors
' by row count. InitializeData must run before ControleControls, because m_aryDataView is null
' until then.
Option Explicit On
Option Strict On

Public NotInheritable Class DataBrowserForm

    ''' <summary>
    ''' Fixed at construction and used for the window title, the list filter, the numbering query
    ''' and the inserted section value. Wherever it is embedded in SQL or filter text, its single
    ''' quotes are doubled first.
    ''' </summary>
    Private m_strSection As String
    Private m_aryDataView As DataView
    ''' <summary>
    ''' Set whenever the combo box gets focus. The next Move request reads it, issues AddNew and
    ''' then clears it.
    ''' </summary>
    Private m_isNewData As Boolean
    Private m_imeController As New ImeController()

#Region " GUIイベント処理 "

    ''' <summary>
    ''' Only stores the section. No data is read until the Load event calls InitializeData.
    ''' </summary>
    Public Sub New(ByVal iStrSection As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 初期化の後で初期化処理を追加します。
        m_strSection = iStrSection

    End Sub

    Private Sub InitializeData()
        ' Master data must be loaded before the combo box lookup list is built at the end of this
        ' method.
        AppConfig.LoadMasterData()

        Dim strFilter As String = StringTable.GetString(-1499400872)
        strFilter += StringTable.GetString(-1499400933)
        strFilter += StringTable.GetString(-1499400913)
        ' Doubling quotes keeps the literal closed; a section value O'Hara is embedded as O''Hara.
        strFilter = strFilter + StringTable.GetString(-1499400459) + Replace(Me.m_strSection, "'", "''") + StringTable.GetString(-1499400555)
        strFilter += StringTable.GetString(-1499400599)

        Dim aryUpdateColumns() As String = AppConfig.GetFieldNames(StringTable.GetString(-1499401595), StringTable.GetString(-1499401705))

        Me.awDbNavigate1.Open(AppConfig.ConnectionType, AppConfig.ConnectionString, StringTable.GetString(-1499401595), aryUpdateColumns, strFilter)

        ' The view is only available after Open. Columns added to its Table below become visible
        ' to every binding on this form.
        Me.m_aryDataView = Me.awDbNavigate1.GetDataView()

        Dim aColumnA As New DataColumn
        aColumnA.ColumnName = StringTable.GetString(-1499400677)
        aColumnA.DataType = GetType(String)
        Dim strExpression As String = StringTable.GetString(-1499401807)
        strExpression += StringTable.GetString(-1499400664)
        strExpression += StringTable.GetString(-1499400649)
        strExpression += StringTable.GetString(-1499400225)
        ' A column with an Expression is computed by the DataTable and cannot be edited. Its name
        ' is then handed to SetBaseFilter below.
        aColumnA.Expression = strExpression
        Me.m_aryDataView.Table.Columns.Add(aColumnA)
        ' Empty-string defaults give rows added through the navigator these values instead of
        ' DBNull.
        Me.m_aryDataView.Table.Columns(StringTable.GetString(-1499401823)).DefaultValue = String.Empty
        Me.m_aryDataView.Table.Columns(StringTable.GetString(-1499400197)).DefaultValue = String.Empty
        Me.m_aryDataView.Table.Columns(StringTable.GetString(-1499400309)).DefaultValue = String.Empty
        Me.m_aryDataView.Table.Columns(StringTable.GetString(-1499400316)).DefaultValue = String.Empty

        Me.awDbNavigate1.SetBaseFilter(StringTable.GetString(-1499400677))

        Me.awDbNavigate1.SetSortExpression(StringTable.GetString(-1499400280))
        Me.awDbNavigate1.SetListBox(Me.awListBoxCaptions)
        Me.awListBoxCaptions.DataSource = Me.m_aryDataView
        Me.awListBoxCaptions.DisplayMember = StringTable.GetString(-1499401823)

        'テキスト変更でビュー上のソートが掛かるため、データバインドはここで行う
        Me.awTextBoxDescription.DataBindings.Add(StringTable.GetString(-1499400371) _
                    , m_aryDataView _
                    , StringTable.GetString(-1499401807))
        Me.awTextBoxCaption.DataBindings.Add(StringTable.GetString(-1499400371) _
                    , m_aryDataView _
                    , StringTable.GetString(-1499401823))
        Me.awTextBoxId.DataBindings.Add(StringTable.GetString(-1499400371) _
                    , m_aryDataView _
                    , StringTable.GetString(-1499400309))
        Me.awTextBoxCheckDate.DataBindings.Add(StringTable.GetString(-1499400371) _
                    , m_aryDataView _
                    , StringTable.GetString(-1499400358))
        Me.awComboBoxEvidenceDelivery.DataBindings.Add(StringTable.GetString(-1499400338) _
                    , m_aryDataView _
                    , StringTable.GetString(-1499400316))

        ' The lookup list comes from the master data, not from the navigator's view. The combo box
        ' stores ValueMember into the field bound above.
        Dim aDvm As New DataViewManager(AppConfig.MasterData)
        Me.awComboBoxEvidenceDelivery.DataSource = aDvm.CreateDataView(AppConfig.MasterData.Tables(StringTable.GetString(-1499403363)))
        Me.awComboBoxEvidenceDelivery.ValueMember = StringTable.GetString(-1499401807)
        Me.awComboBoxEvidenceDelivery.DisplayMember = StringTable.GetString(-1499401823)

    End Sub

    ''' <summary>
    ''' 次に採番すべき番号
    ''' </summary>
    Private Function GetNextNo() As String

        ' Reads one scalar through a query built from the section, then returns a number one
        ' higher, formatted by the format string from the table. DBNull yields the minimum 1.
        ' Convert.ToInt32 turns Nothing into 0, which the range check below also maps to 1. For
        ' example, a scalar of 41 becomes 42.
        Dim adbNextno As New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)
        Dim intMaxNo As Integer
        Const intMinNo As Integer = 1

        Dim strSql As String = StringTable.GetString(-1499400334)
        strSql += StringTable.GetString(-1499400417)
        strSql = strSql + StringTable.GetString(-1499400404) + Replace(m_strSection, "'", "''") + StringTable.GetString(-1499414215)
        Dim vntRet As Object = adbNextno.ExecuteScalar(strSql, True)

        If vntRet Is System.DBNull.Value Then
            GetNextNo = intMinNo.ToString(StringTable.GetString(-1499400396))
            Exit Function
        End If
        intMaxNo = Convert.ToInt32(vntRet)

        ' Zero or negative results restart numbering at the minimum instead of continuing from
        ' them.
        If intMaxNo < intMinNo Then

            GetNextNo = intMinNo.ToString(StringTable.GetString(-1499400396))
            Exit Function

        End If
        intMaxNo += 1
        GetNextNo = intMaxNo.ToString(StringTable.GetString(-1499400396))

    End Function

    ''' <summary>
    ''' データ存在チェック
    ''' (重複NGのデータのみテンプレートデータが存在するか確認)
    ''' </summary>
    Private Function ExistedData() As Boolean
        ' Returns True only when the query counts exactly 0 rows for the current row's number, so
        ' the update may proceed. Otherwise it returns False, and a non-zero count also shows a
        ' dialog.
        Dim aAdb As New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)
        'ｶｰｿﾙ移動中(DbNull)であればFalse
        Dim aDrvCurrent As DataRowView = Me.awDbNavigate1.GetCurrentRow()
        If aDrvCurrent Is Nothing Then
            Return False
        End If

        Dim strColumnName As String = String.Empty
        Dim strMasterNo As String

        ' When the section matches none of the three cases, strColumnName stays empty and is
        ' embedded as such.
        Select Case Me.m_strSection
            Case StringTable.GetString(-1499400000)
                strColumnName = StringTable.GetString(-1499401837)
            Case StringTable.GetString(-1499399970)
                strColumnName = StringTable.GetString(-1499401890)
            Case StringTable.GetString(-1499399980)
                strColumnName = StringTable.GetString(-1499401857)
        End Select
        strMasterNo = aDrvCurrent.Item(StringTable.GetString(-1499401807)).ToString

        'UPDATE AS INSERTのためNoが重ならないかチェック
        Dim aStrSql As String _
            = StringTable.GetString(-1499399966) _
            & strColumnName _
            & StringTable.GetString(-1499400039) _
            & Replace(strMasterNo, "'", "''") _
            & StringTable.GetString(-1499414215)
        Dim vntRet As Object = aAdb.ExecuteScalar(aStrSql, True)
        'レコードが取得出来なければNothing
        'レコードの取得に失敗しても例外は発生しない
        If vntRet Is Nothing Then
            Return False
        Else
            ' Integer.Parse throws when the scalar is not an integer string; that exception is not
            ' caught here.
            If Integer.Parse(vntRet.ToString) = 0 Then
                Return True
            End If
        End If
        'ダイアログを発生
        Dim strMsg As String = StringTable.GetString(-1499400042)
        MessageBox.Show(strMsg, StringTable.GetString(-1499411605),
            System.Windows.Forms.MessageBoxButtons.OK,
            System.Windows.Forms.MessageBoxIcon.Information)
        Return False
    End Function

#End Region

#Region " GUI表示 "

    ''' <summary>
    ''' Runs after load and after every navigator action, so the editor state follows the current
    ''' row count.
    ''' </summary>
    Private Sub ControleControls()

        Dim aBtnEnabled As Boolean = True
        'NewとDelete直後
        If Me.m_aryDataView.Count = 0 Then
            aBtnEnabled = False
            Me.awDbNavigate1.Focus()
        End If

        Me.awSplitContainer1.Enabled = aBtnEnabled

        For Each ctlA As Control In Me.awSplitContainer1.Panel2.Controls
            ' The exact-type comparison leaves out subclasses of TextBox and ComboBox.
            If ctlA.[GetType]() Is GetType(TextBox) OrElse ctlA.[GetType]() Is GetType(ComboBox) Then
                ctlA.Enabled = aBtnEnabled
                If aBtnEnabled Then
                    ctlA.BackColor = SystemColors.Window
                Else
                    ctlA.BackColor = SystemColors.Control
                End If
            End If
        Next ctlA

    End Sub

#End Region

#Region " ボタンイベント処理 "

    Private Sub DataBrowserForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A section matching none of the cases keeps the designer's title.
        Select Case Me.m_strSection
            Case StringTable.GetString(-1499400000)
                Text = StringTable.GetString(-1499401856)
            Case StringTable.GetString(-1499399970)
                Text = StringTable.GetString(-1499401917)
            Case StringTable.GetString(-1499399980)
                Text = StringTable.GetString(-1499401876)
        End Select

        ' Must come before ControleControls and the IME attach, which use the view and bound
        ' controls it sets up.
        InitializeData()

        '最後に表示していたもの
        Dim layout As New WindowLayoutSettings()
        layout.RestoreWindowPosition(Me)
        layout.RestoreWindowSize(Me)

        Dim iniCtrlStatus As New IniFile()
        Try
            ' The stored splitter distance falls back to the current one when the key is absent.
            ' Any parse failure is swallowed, leaving the distance as it was.
            Me.awSplitContainer1.SplitterDistance = Integer.Parse(
                iniCtrlStatus.ReadValue(Me.Name, StringTable.GetString(-1499400111) _
                    , Me.awSplitContainer1.SplitterDistance.ToString))
        Catch ex As Exception

        End Try
        ' Set after restoring the distance, so the minimum is applied to the restored layout.
        Me.awSplitContainer1.Panel2MinSize = 273

        Me.ControleControls()
        Me.m_imeController.Attach(Me.awTextBoxCaption, Me.awTextBoxId)

    End Sub

    Private Sub DataBrowserForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The navigator decides whether closing may continue. IsCancel cancels the form close, but
        ' the layout below is still saved.
        Dim aenuIsCancel As ActionResult = Me.awDbNavigate1.ExecuteCommand(ActionKind.Close)
        If aenuIsCancel = ActionResult.IsCancel Then
            e.Cancel = True
        End If

        Dim layout As New WindowLayoutSettings()
        layout.SaveWindowPosition(Me)
        layout.SaveWindowSize(Me)

        Dim iniCtrlStatus As New IniFile()
        ' Only a Normal window's splitter distance is stored, so maximized or minimized layouts do
        ' not overwrite it.
        If Me.WindowState = FormWindowState.Normal Then
            iniCtrlStatus.WriteValue(Me.Name, StringTable.GetString(-1499400111) _
            , awSplitContainer1.SplitterDistance.ToString)
        End If

        Me.m_imeController.Detach()

    End Sub

    Private Sub DataBrowserForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' A minimized form has no meaningful splitter size, so it is left untouched.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        ' Keeps the left panel from collapsing below its minimum after a resize.
        If Me.awSplitContainer1.SplitterDistance <= Me.awSplitContainer1.Panel1MinSize Then
            Me.awSplitContainer1.SplitterDistance = Me.awSplitContainer1.Panel1MinSize
        End If

    End Sub

    ''' <summary>
    ''' DB更新の直前にWHERE句,UPDATE SET句を設定する
    ''' </summary>
    Private Sub Navigate_Updating _
        (ByVal sender As Object _
        , ByVal e As ExecutionEventArgs) _
        Handles awDbNavigate1.NavigateRequested

        ' These names and values are set for every request, whatever its source. Insert adds its
        ' own column list below.
        e.SetNames(New String() {StringTable.GetString(-1499400316), StringTable.GetString(-1499400358)})
        ' The time is round-tripped through FormatDateTime, so the stored value carries only what
        ' that format keeps.
        e.SetValues(New Object() {AppConfig.Settings.EditorId, System.Convert.ToDateTime(AppConfig.FormatDateTime(System.DateTime.Now))})

        Select Case e.GetSource()

            Case ActionKind.Insert
                '挿入時のみ主キーに採番
                Dim aryColumns() As String = New String() {StringTable.GetString(-1499400070) _
                    , StringTable.GetString(-1499401807) _
                    , StringTable.GetString(-1499400316) _
                    , StringTable.GetString(-1499400358)}
                ' The section and a freshly computed number are supplied only on insert. The
                ' number is queried at the moment of insert, not when the row was added.
                Dim aryValues() As Object = New Object() {Me.m_strSection _
                    , Me.GetNextNo() _
                    , AppConfig.Settings.EditorId _
                    , System.Convert.ToDateTime(AppConfig.FormatDateTime(System.DateTime.Now))}
                e.SetColumnNames(aryColumns)
                e.SetColumnValues(aryValues)
            Case ActionKind.Update
                ' When ExistedData returns False, the request is marked done through SetIsDone.
                If Not Me.ExistedData() Then
                    e.SetIsDone(True)
                End If
            Case ActionKind.Move
                ' A Move right after entering the combo box is turned into an AddNew, and the flag
                ' is cleared so this happens once.
                If Me.m_isNewData Then
                    Me.awDbNavigate1.ExecuteCommand(ActionKind.AddNew)
                    Me.m_isNewData = False
                End If
        End Select

    End Sub

    Private Sub Navigate_Updated _
        (ByVal sender As Object _
        , ByVal e As ActionEventArgs) _
        Handles awDbNavigate1.ActionCompleted

        ' Refreshes enabled states, because an insert or delete may have changed the row count.
        ControleControls()

        Dim aenuAction As ActionKind = e.GetAction()
        If aenuAction = ActionKind.Insert Then
            awTextBoxCaption.Focus()
        End If

        ' Master data is reloaded only once the navigator reports no edit mode.
        If e.GetEditMode() = EditMode.None Then
            AppConfig.ReloadMasterData()
        End If

    End Sub

    Private Sub awComboBoxEvidenceDelivery_Enter(sender As Object, e As EventArgs) Handles awComboBoxEvidenceDelivery.Enter

        ' Aligns the combo box selection with its current text before flagging new-data mode.
        NativeRichTextHelper.SelectMatchingItem(CType(sender, ComboBox))
        Me.m_isNewData = True
    End Sub

#End Region

End Class
