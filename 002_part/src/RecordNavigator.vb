''' <summary>
''' バインディングナビゲータクラス
''' </summary>
<System.ComponentModel.DefaultEvent("NavigateRequested")> _
Partial Public NotInheritable Class RecordNavigator
	Inherits UserControl

#Region "内部定義"
	''' <summary>カレント行の更新結果</summary>
	Private Enum SaveResult
		''' <summary>
		''' UpdateCurrentRow maps each CommitOutcome to one of these values. PerformNavigate aborts
		''' the action on Failed or Conflict, marks the edit mode Committed on Saved, and goes on
		''' without changing the mode on NotChanged or NoData.
		''' </summary>
		Saved = 0
		Failed = 1
		NotChanged = 2
		Conflict = 3
		NoData = 4
	End Enum

	''' <summary>テーブルアダプタ</summary>
	Private dbTableAdpter As TableAdapter
	''' <summary>バインドしているデータビュー</summary>
	Private tableView As DataView
	''' <summary>バインディングマネージャ</summary>
	Private bindingManager As BindingManagerBase
	''' <summary>初期化済みでデータ操作できる状態なら True</summary>
	Private canFlush As Boolean
	''' <summary>基本フィルター文字列</summary>
	Private baseFilter As String = String.Empty
	''' <summary>ソート式</summary>
	Private sortExpression As String = String.Empty
	''' <summary>連動するリストボックス</summary>
	Private listBox1 As ListBox
	''' <summary>リストボックスの表示行数</summary>
	Private lineCount As Integer
	''' <summary>リストボックスの先頭表示行</summary>
	Private scrollBaseRow As Integer
	''' <summary>リストボックスの選択行</summary>
	Private listBoxSelectedIndex As Integer
	''' <summary>操作前のカレント行</summary>
	Private beforeCommitValue As Object
	''' <summary>直前の操作が行挿入なら True</summary>
	Private isLastInsert As Boolean
	''' <summary>次のキー入力を無視するなら True</summary>
	Private suppressKeyPress As Boolean
	''' <summary>[Dock]の設定値</summary>
	Private dockValue As DockStyle = DockStyle.Top
	''' <summary>[TabStop]の設定値</summary>
	Private tabStopValue As Boolean
	''' <summary>更新時に設定する列名</summary>
	Private requestedUpdateColumnsList() As String
	''' <summary>更新時に設定する値</summary>
	Private requestedUpdateValuesList() As Object
	''' <summary>挿入時に設定する列名</summary>
	Private requestedInsertColumnsList() As String
	''' <summary>挿入時に設定する値</summary>
	Private requestedInsertValuesList() As Object
	''' <summary>確認メッセージを表示するなら True</summary>
	Private showConfirmMessage As Boolean = True
	''' <summary>編集状態</summary>
	Private currentEditMode As EditMode = EditMode.Pending
#End Region

	''' <summary>
	''' Only the designer controls are built here. Until Open succeeds, canFlush stays False, so the
	''' getters return Nothing or -1 and ExecuteCommand only raises NavigateRequested.
	''' </summary>
	Public Sub New()
		MyBase.New()

		' このメソッド呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

	End Sub

	''' <summary> 本ユーザーコントロールのナビゲートが要求された場合に発生します。</summary>
	Public Event NavigateRequested As ActionHandler

	''' <summary> 本ユーザーコントロールのナビゲートが完了した場合に発生します。</summary>
	Public Event ActionCompleted As CurrentRowChangedHandler

#Region "プロパティの定義"
#Region "・Dock"
	''' <summary>
	''' [Dock]プロパティを取得する
	''' </summary>
	Public Function GetDock() As DockStyle
		' This reads the live base value, not dockValue. dockValue is only the copy that
		' RecordNavigator_Load applies again.
		Return MyBase.Dock
	End Function

	''' <summary>
	''' [Dock]プロパティを設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetDock(ByVal value As DockStyle)
		' Both are written so that RecordNavigator_Load can apply the value again when the control
		' loads; dockValue starts as Top.
		MyBase.Dock = value
		Me.dockValue = value
	End Sub
#End Region

#Region "・TabStop"
	''' <summary>
	''' [TabStop]プロパティを取得する
	''' </summary>
	Public Function IsTabStop() As Boolean
		' This reads the live TabStop; tabStopValue is the copy that RecordNavigator_Load applies
		' again.
		Return Me.TabStop
	End Function

	''' <summary>
	''' [TabStop]プロパティを設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetTabStop(ByVal value As Boolean)
		' This keeps tabStopValue in step so that RecordNavigator_Load sets the same value again
		' on load.
		Me.TabStop = value
		Me.tabStopValue = value
	End Sub
#End Region

#Region "・BindingManagerBase"
	''' <summary>
	''' [ﾊﾞｲﾝﾃﾞｨﾝｸﾞﾏﾈｰｼﾞｬｰ]を取得する
	''' </summary>
	Public Function GetBindingManager() As BindingManagerBase
		' This is Nothing before Open and after Close. It is also Nothing when Open failed before
		' the manager was obtained.
		Return Me.bindingManager
	End Function
#End Region

#Region "・TableAdapter"
	''' <summary>
	''' [TableAdapter]を取得する
	''' </summary>
	Public Function GetRecordSet() As TableAdapter
		' After a failed Fill, dbTableAdpter is already assigned, but canFlush is False, so
		' callers still get Nothing.
		If Me.canFlush Then
			Return Me.dbTableAdpter
		End If
		Return Nothing
	End Function
#End Region

#Region "・DataView"
	''' <summary>
	''' [DataView]を取得する
	''' </summary>
	Public Function GetDataView() As DataView
		If Me.canFlush Then
			' The view is fetched from the adapter each time rather than taken from the tableView
			' field that Open cached.
			Return Me.dbTableAdpter.GetView()
		End If
		Return Nothing
	End Function
#End Region

#Region "・DataRowView"
	''' <summary>
	''' [DataRowView]を取得する
	''' </summary>
	Public Function GetCurrentRow() As DataRowView
		If Me.canFlush Then
			' Position indexes tableView directly, because Open obtained bindingManager from that
			' same view. With no rows there is no valid position, so the result is Nothing.
			If 0 < Me.bindingManager.Count Then
				Return Me.tableView(Me.bindingManager.Position)
			End If
			Return Nothing
		End If
		Return Nothing
	End Function
#End Region

#Region "・カレント行"
	''' <summary>
	''' カレント行のカレントインデックスを取得する
	''' </summary>
	Public Function GetPosition() As Integer
		If Me.canFlush Then
			' This is -1 before Open, so callers can tell that no data is loaded.
			Return Me.bindingManager.Position
		End If
		Return -1
	End Function

	''' <summary>
	''' カレント行を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetPosition(ByVal value As Integer)
		If Me.canFlush Then
			' This moves the shared position and redraws the row number and count. No events are
			' raised here, and pending edits are not committed through UpdateCurrentRow.
			Me.bindingManager.Position = value
			Me.RefreshDisplay()
		End If
	End Sub
#End Region

#Region "・フィルター文字列"
	''' <summary>
	''' [フィルター文字列プロパティ]を取得する
	''' </summary>
	Public Function GetBaseFilter() As String
		' This is used as the column expression in ApplySearchFilter; when it is empty, searching
		' always clears the row filter.
		Return Me.baseFilter
	End Function

	''' <summary>
	''' [フィルター文字列プロパティ]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetBaseFilter(ByVal value As String)
		' The value takes effect at the next Search action. For example, "Name" with search text
		' "ab" yields the filter "Name LIKE '%ab%'".
		Me.baseFilter = value
	End Sub
#End Region

#Region "・ソート文字列"
	''' <summary>
	''' [ソート文字列プロパティ]を取得する
	''' </summary>
	Public Function GetSortExpression() As String
		' Sort applies this expression only while chkSort is checked.
		Return Me.sortExpression
	End Function

	''' <summary>
	''' [ソート文字列プロパティ]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetSortExpression(ByVal value As String)
		' This only stores the expression; the view is resorted at the next Sort action.
		Me.sortExpression = value
	End Sub
#End Region

#Region "・行番号"
	''' <summary>
	''' [行番号プロパティ]を取得する
	''' </summary>
	Public Function GetRowNumberText() As String
		' RefreshDisplay writes the 1-based position here, and the MoveToRow action parses it
		' back.
		Return Me.textRowNumber.Text
	End Function

	''' <summary>
	''' [行番号プロパティ]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetRowNumberText(ByVal value As String)
		' Setting the text does not navigate; the next MoveToRow action reads it.
		Me.textRowNumber.Text = value
	End Sub
#End Region

#Region "・行数"
	''' <summary>
	''' [行数プロパティ]を取得する
	''' </summary>
	Public Function GetCountText() As String
		' RefreshDisplay overwrites this label with the current row count.
		Return Me.labelCount1.Text
	End Function

	''' <summary>
	''' [行数プロパティ]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetCountText(ByVal value As String)
		' Any value set here is replaced by the next RefreshDisplay.
		Me.labelCount1.Text = value
	End Sub
#End Region

#Region "・検索文字列"
	''' <summary>
	''' [検索文字列プロパティ]を取得する
	''' </summary>
	Public Function GetSearchText() As String
		' The Search action reads this text and passes it to ApplySearchFilter.
		Return Me.textSearch.Text
	End Function

	''' <summary>
	''' [検索文字列プロパティ]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetSearchText(ByVal value As String)
		Me.textSearch.Text = value
	End Sub
#End Region

#Region "・ソートのチェック"
	''' <summary>
	''' [ソートのチェック]を取得する
	''' </summary>
	Public Function IsSortChecked() As Boolean
		' The check state decides whether Sort applies sortExpression or clears the sort. Toolbar
		' item 9 toggles it before the command runs.
		Return Me.chkSort.Checked
	End Function

	''' <summary>
	''' [ソートのチェック]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetSortChecked(ByVal value As Boolean)
		' This only changes the check box; the view order changes at the next Sort action.
		Me.chkSort.Checked = value
	End Sub
#End Region

#Region "・リストボックス"
	''' <summary>
	''' [リストボックスプロパティ]を取得する
	''' </summary>
	Public Function GetListBox() As ListBox
		Return Me.listBox1
	End Function

	''' <summary>
	''' [リストボックスプロパティ]を設定する
	''' </summary>
	''' <param name="value"></param>
	Public Sub SetListBox(ByVal value As ListBox)
		' The list box is expected to show the same rows. Its mouse events drive the two
		' navigation phases, and its top index is saved and restored around each action.
		Me.listBox1 = value
		If Me.listBox1 IsNot Nothing Then
			' Taking the list box out of the tab order keeps keyboard focus cycling through the
			' navigator's own fields.
			Me.listBox1.TabStop = False
			AddHandler Me.listBox1.Enter, AddressOf ListBox_Enter
			AddHandler Me.listBox1.MouseDown, AddressOf ListBox_MouseDown
			AddHandler Me.listBox1.MouseUp, AddressOf ListBox_MouseUp
			AddHandler Me.listBox1.Resize, AddressOf ListBox_Resize
			' lineCount is computed at once, so scroll clamping in FlushAndUpdate and Sort works
			' before the first Resize event.
			Me.ListBox_Resize(Nothing, Nothing)
		End If
	End Sub
#End Region
#End Region

#Region " データ操作用メソッド"
#Region "Open - データベースの初期化"
	''' <summary>
	''' バインディングナビゲータを初期化する
	''' </summary>
	''' <param name="dbConnection">接続</param>
	''' <param name="connectionString">接続文字列</param>
	''' <param name="tableName">対象のテーブル名</param>
	''' <param name="selectColumnNames">列属性を指定する文字列配列</param>
	''' <param name="selectSqlWhereString">参照用ＳＱＬのＷＨＥＲＥ句</param>
	''' <remarks>
	''' 列属性を指定する文字列配列を省略した場合はテーブル定義に基づいた属性が適用され
	''' 参照用ＳＱＬのＷＨＥＲＥ句が不必要な場合はNothingか長さ０の文字列を指定
	''' </remarks>
	Public Function Open(ByVal dbConnection As Connection, ByVal connectionString As String, ByVal tableName As String, ByVal selectColumnNames() As String, ByVal selectSqlWhereString As String) As Boolean
		' canFlush is cleared first, so that a failed Fill leaves the navigator inert instead of
		' half bound to the old data.
		Me.canFlush = False

		' 初期化
		Me.dbTableAdpter = New TableAdapter(dbConnection, connectionString, tableName)

		' 列属性を指定する場合
		Me.dbTableAdpter.SetUpdatableColumns(selectColumnNames)

		' データベースよりテーブル全体を取得
		If Not Me.dbTableAdpter.Fill(selectSqlWhereString) Then
			' On failure, tableView and bindingManager keep any earlier values, but canFlush stays
			' False.
			Return False
		End If
		' The manager is taken from the parent form's BindingContext for this view. Every control
		' on that form bound to the same DataView therefore shares one position. This requires the
		' control to already sit on a form.
		Me.tableView = Me.dbTableAdpter.GetView()
		Me.bindingManager = Me.ParentForm.BindingContext(Me.tableView)

		' The flag is set only after the view and manager exist, because every data path checks
		' canFlush before touching them.
		Me.canFlush = True

		' 先頭レコードに同期
		Me.RefreshDisplay()

		' RefreshDisplay above has already shown the starting position and row count.
		Return True
	End Function

	''' <summary>
	''' バインディングナビゲータを初期化する
	''' </summary>
	''' <param name="dbConnection">接続</param>
	''' <param name="connectionString">接続文字列</param>
	''' <param name="tableName">対象のテーブル名</param>
	''' <param name="selectSqlWhereString">参照用ＳＱＬのＷＨＥＲＥ句</param>
	''' <remarks>
	''' 参照用ＳＱＬのＷＨＥＲＥ句が不必要な場合はNothingか長さ０の文字列を指定
	''' </remarks>
	Public Function Open(ByVal dbConnection As Connection, ByVal connectionString As String, ByVal tableName As String, ByVal selectSqlWhereString As String) As Boolean
		' Passing Nothing for the column array makes SetUpdatableColumns fall back to the table
		' definition.
		Return Me.Open(dbConnection, connectionString, tableName, Nothing, selectSqlWhereString)
	End Function

	''' <summary>
	''' データベースを閉じ解放する
	''' </summary>
	Public Sub Close()
		' 初期化前の状態に戻す
		Me.dbTableAdpter = Nothing
		' The displayed row number, count and list box are left as they are; only the data
		' references and the flag are reset.
		Me.tableView = Nothing
		Me.bindingManager = Nothing

		' 本クラスによるデータベースの更新はできなくする
		Me.canFlush = False
	End Sub
#End Region

#Region "・操作の実行"
	''' <summary>
	''' 指定した操作を実行する
	''' </summary>
	''' <param name="navigateRequestKind">操作の種類</param>
	Public Function ExecuteCommand(ByVal navigateRequestKind As ActionKind) As ActionResult
		' The action runs in two phases. PerformNavigate raises NavigateRequested and commits the
		' current row; PerformNavigateCompleted carries out the action and raises ActionCompleted.
		' An abort in the first phase skips the second.
		If Me.PerformNavigate(navigateRequestKind) = ActionResult.Aborted Then
			Return ActionResult.Aborted
		End If
		If Not Me.canFlush Then
			' Without loaded data, the request event has still been raised, but nothing else
			' happens.
			Return ActionResult.Succeeded
		End If
		Return Me.PerformNavigateCompleted(navigateRequestKind)
	End Function

	''' <summary>
	''' 行番号と総行数の表示を更新する
	''' </summary>
	Public Sub RefreshDisplay()
		If Me.bindingManager IsNot Nothing Then
			' The position is shown 1-based; Position 0 with 5 rows shows "1" and "5". With no
			' rows, the position is -1, so both fields show "0".
			Me.textRowNumber.Text = Convert.ToString(Me.bindingManager.Position + 1)
			Me.labelCount1.Text = Me.bindingManager.Count.ToString()
		End If
	End Sub
#End Region

#Region "・ナビゲーション"
#Region "・・DB更新処理(フラッシュ～ナビゲータ更新)"
	''' <summary>
	''' データを再読込し、カレント行を可能な限り元の行に戻す
	''' </summary>
	Private Sub FlushAndUpdate()
		' マウスカーソルの保持
		Dim nowCurrentCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
		' マウスカーソルを「待ち」に切り替える
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		' With no rows there is no key to restore, so the table is only reloaded and the method
		' returns early.
		If Me.bindingManager.Count = 0 Then
			Me.dbTableAdpter.ClearTable()
			Me.dbTableAdpter.Refresh()
			' マウスカーソルを元に戻す
			System.Windows.Forms.Cursor.Current = nowCurrentCursor
			Exit Sub
		End If

		' 現在行のレコードのプライマリーキーを退避
		Dim primaryColumnStringList() As Object
		' The index and key are saved before ClearTable, because reloading rebuilds every row and
		' the current row object is lost.
		Dim currentRowIndex As Integer = Me.bindingManager.Position
		primaryColumnStringList = Me.dbTableAdpter.GetKeyValues(Me.bindingManager.Position)

		' コントロール処理終了
		Me.bindingManager.EndCurrentEdit()

		Me.dbTableAdpter.ClearTable()
		Me.dbTableAdpter.Refresh()

		' The saved key is looked up again in the reloaded data; a negative result means the
		' record no longer exists.
		Dim scrollRow As Integer = Me.dbTableAdpter.FindRowIndex(primaryColumnStringList)

		' The record is found by key if possible. Otherwise the old index is kept if it is still
		' in range, and failing that the last row is used. Example: at index 7 of 8 rows, if the
		' record is gone and 6 rows remain, 7 is not below 6, so the position becomes 5.
		If 0 <= scrollRow Then
			Me.bindingManager.Position = scrollRow
		ElseIf currentRowIndex < Me.bindingManager.Count Then
			Me.bindingManager.Position = currentRowIndex
		Else
			Me.bindingManager.Position = Me.bindingManager.Count - 1
		End If

		' scrollBaseRow is adjusted so the position lies inside a window of lineCount rows.
		' Example: with lineCount 10, position 25 and base 3, 3 is below 25 - 9 = 16, so the base
		' becomes 16. Callers copy it to the list box TopIndex.
		If Me.bindingManager.Position < Me.scrollBaseRow Then
			Me.scrollBaseRow = Me.bindingManager.Position
		ElseIf Me.scrollBaseRow < Me.bindingManager.Position - (Me.lineCount - 1) Then
			Me.scrollBaseRow = Me.bindingManager.Position - (Me.lineCount - 1)
		End If

		' マウスカーソルを元に戻す
		System.Windows.Forms.Cursor.Current = nowCurrentCursor
	End Sub
#End Region

#Region "・・データ更新処理(Update)"
	''' <summary>
	''' データベースの更新処理（カレント行の更新）
	''' 現在位置のレコードを確定してデータベースに反映し、
	''' 指定があれば各列に値を設定して再度反映する。
	''' </summary>
	''' <param name="columnNameList">値を設定する列名の配列</param>
	''' <param name="defaultValueList">各列に設定する値の配列</param>
	Private Function UpdateCurrentRow(ByVal columnNameList() As String, ByVal defaultValueList() As Object) As SaveResult
		' 列名と値の数を確認
		Me.ListCheckSame(columnNameList, defaultValueList)

		' データ無しなら終了
		If Me.bindingManager.Count = 0 Then
			' NoData lets PerformNavigate proceed without marking the edit mode Committed.
			Return SaveResult.NoData
		End If

		Dim beforeCommitMessageString As String
		' 現在行のレコードのプライマリーキーを退避
		Dim primaryColumnStringList() As Object = Me.dbTableAdpter.GetKeyValues(Me.bindingManager.Position)

		' コントロール処理終了
		Me.bindingManager.EndCurrentEdit()

		Dim result As SaveResult
		' EndCurrentEdit has pushed the bound controls' values into the row; the commit is then
		' made against the key captured before that.
		Dim retCommitOutcome As CommitOutcome = Me.dbTableAdpter.CommitRow(primaryColumnStringList)
		Select Case retCommitOutcome
			Case CommitOutcome.DeletedByOther
				' The selection and top index captured before the action are restored. Unlocking
				' and relocking forces a repaint, so the list is current behind the message box
				' while still staying locked, as the caller expects.
				If Me.listBox1 IsNot Nothing Then
					Me.listBox1.SelectedIndex = Me.listBoxSelectedIndex
					Me.listBox1.TopIndex = Me.scrollBaseRow
					Me.UnlockControlStopping()
					Me.LockControlStopping()
				End If
				beforeCommitMessageString = "自分自身が他者に依り、削除されました。" & vbCrLf & " 更新最新データを表示します。"
				System.Windows.Forms.MessageBox.Show(beforeCommitMessageString, "メッセージ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
				' The row is reloaded from the database. When it no longer exists, the whole table
				' is reloaded and the position is repositioned by key or index.
				Dim confirm As ConfirmResult = Me.dbTableAdpter.RefreshRow(primaryColumnStringList)
				If confirm = ConfirmResult.NotFound Then
					Me.FlushAndUpdate()
				End If
				' Conflict makes PerformNavigate raise ActionCompleted with Aborted and stop the
				' action.
				result = SaveResult.Conflict
			Case CommitOutcome.ModifiedByOther
				If Me.listBox1 IsNot Nothing Then
					Me.listBox1.SelectedIndex = Me.listBoxSelectedIndex
					Me.listBox1.TopIndex = Me.scrollBaseRow
					Me.UnlockControlStopping()
					Me.LockControlStopping()
				End If
				beforeCommitMessageString = "重複の更新を検出しました。更新を中止して表示内容を最新版に置き換えます。"
				System.Windows.Forms.MessageBox.Show(beforeCommitMessageString, "メッセージ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
				' For a concurrent edit, only this row is replaced with the stored version; the
				' rest of the table is left as loaded.
				Me.dbTableAdpter.RefreshRow(primaryColumnStringList)
				result = SaveResult.Conflict
			Case CommitOutcome.Committed
				' 指定された列に値を設定して反映する
				If (columnNameList IsNot Nothing) AndAlso (defaultValueList IsNot Nothing) Then
					Dim dr As System.Data.DataRow = Me.dbTableAdpter.FindRow(primaryColumnStringList)
					' Names and values are paired by index; ListCheckSame has already thrown if
					' their lengths differ.
					For returnIndex As Integer = 0 To columnNameList.Length - 1
						dr(columnNameList(returnIndex)) = defaultValueList(returnIndex)
					Next returnIndex
					dr.EndEdit()
					Me.dbTableAdpter.CommitRow(primaryColumnStringList)
				End If
				result = SaveResult.Saved
			' NotModified means nothing was written, so PerformNavigate leaves the edit mode
			' unchanged.
			Case CommitOutcome.NotModified
				result = SaveResult.NotChanged
			Case CommitOutcome.Failed
				result = SaveResult.Failed
			Case Else
				result = SaveResult.Failed
		End Select

		Return result
	End Function
#End Region

#Region "・・データ削除処理"
	''' <summary>
	''' データベースの削除処理
	''' データベースより、現在位置に対するレコードを取り出し、削除する。
	''' </summary>
	''' <returns>削除できた場合に True</returns>
	Private Function DeleteLine() As Boolean
		Dim retDeleteOutcome As DeleteOutcome
		Dim beforeCommitMessageString As String
		Dim primaryColumnStringList() As Object
		Dim ret As Boolean = True

		' Returning False with no rows makes PerformNavigateCompleted report the Delete action as
		' Aborted.
		If Me.bindingManager.Count = 0 Then
			Return False	' データ無し
		End If

		' The prompt appears unless a NavigateRequested handler cleared GetIsActive, which
		' PerformNavigate copies into showConfirmMessage.
		If Me.showConfirmMessage Then
			beforeCommitMessageString = "削除しますか？"
			Dim ret2 As DialogResult = System.Windows.Forms.MessageBox.Show(beforeCommitMessageString, "メッセージ", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Information)
			If ret2 = DialogResult.No Then
				Return False	' キャンセル
			End If
		End If

		' The key is read before EndCurrentEdit, so the delete targets the record that was current
		' when the action began.
		primaryColumnStringList = Me.dbTableAdpter.GetKeyValues(Me.bindingManager.Position)

		' コントロール処理終了
		Me.bindingManager.EndCurrentEdit()

		retDeleteOutcome = Me.dbTableAdpter.DeleteRow(primaryColumnStringList, True)
		' Conflict reloads just this row, and NotFound reloads the whole table; both count as not
		' deleted. Any other outcome leaves ret True.
		Select Case retDeleteOutcome
			Case DeleteOutcome.Conflict
				beforeCommitMessageString = "自分自身が、他者に依り、更新されました。" & vbCrLf & " 更新最新データを表示します。"
				System.Windows.Forms.MessageBox.Show(beforeCommitMessageString, "メッセージ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
				Me.dbTableAdpter.RefreshRow(primaryColumnStringList)
				ret = False
			Case DeleteOutcome.NotFound
				Me.FlushAndUpdate()		' 再表示処理実行
				ret = False
		End Select

		Return ret
	End Function
#End Region

#Region "・・ソート処理"
	''' <summary>
	''' データベースのソート処理
	''' </summary>
	''' <param name="sortFieldName"></param>
	Private Sub Sort(ByVal sortFieldName As String)
		' With no rows the method returns without touching the view. The check box keeps the state
		' the toolbar click gave it.
		If Me.bindingManager.Count = 0 Then
			Return
		End If

		' 対象のプライマリーキーを退避
		Dim primaryColumnStringList() As Object
		Dim currentRowIndex As Integer = Me.bindingManager.Position
		primaryColumnStringList = Me.dbTableAdpter.GetKeyValues(Me.bindingManager.Position)

		' Unchecking clears the sort, so the view returns to the table's own row order.
		If Me.chkSort.Checked Then
			Me.tableView.Sort = sortFieldName
		Else
			Me.tableView.Sort = String.Empty
		End If

		' Reordering moves the record to a new index, so it is found again by key. The same
		' fallback as FlushAndUpdate applies when it can't be found.
		Dim scrollRow As Integer = Me.dbTableAdpter.FindRowIndex(primaryColumnStringList)

		If 0 <= scrollRow Then
			Me.bindingManager.Position = scrollRow
		ElseIf currentRowIndex < Me.bindingManager.Count Then
			Me.bindingManager.Position = currentRowIndex
		Else
			Me.bindingManager.Position = Me.bindingManager.Count - 1
		End If

		' The same window rule as FlushAndUpdate keeps the current row within the lineCount rows
		' that start at scrollBaseRow.
		If Me.bindingManager.Position < Me.scrollBaseRow Then
			Me.scrollBaseRow = Me.bindingManager.Position
		ElseIf Me.scrollBaseRow < Me.bindingManager.Position - (Me.lineCount - 1) Then
			Me.scrollBaseRow = Me.bindingManager.Position - (Me.lineCount - 1)
		End If
	End Sub

	''' <summary>
	''' DBのフィルター実行処理
	''' </summary>
	''' <param name="searchText">検索文字列</param>
	Private Sub ApplySearchFilter(ByVal searchText As String)
		Dim filterString As String

		' A filter is built only when both the search text and baseFilter are non-empty; every
		' other case clears the row filter.
		If searchText <> String.Empty Then
			If Me.baseFilter <> String.Empty Then
				filterString = Me.baseFilter & " LIKE '%" & searchText & "%'"
			Else
				filterString = String.Empty
			End If
		Else
			filterString = String.Empty
		End If

		' Changing RowFilter changes which rows the binding manager sees, so Count and the valid
		' positions change with it.
		Me.tableView.RowFilter = filterString
	End Sub
#End Region
#End Region

#Region "・リストコントロールの更新ロック"
	''' <summary>
	''' 更新のロック
	''' </summary>
	Private Sub LockControlStopping()
		' Updates to the list box and to each bound ComboBox are suspended. The type test is
		' exact, so controls derived from ComboBox are not suspended. Each call must be matched by
		' UnlockControlStopping.
		If Me.listBox1 IsNot Nothing Then
			Me.listBox1.BeginUpdate()
		End If
		For i As Integer = 0 To Me.bindingManager.Bindings.Count - 1
			If Me.bindingManager.Bindings(i).Control.GetType() Is GetType(ComboBox) Then
				Dim combo As ComboBox = CType(Me.bindingManager.Bindings(i).Control, ComboBox)
				combo.BeginUpdate()
			End If
		Next i
	End Sub

	''' <summary>
	''' 更新のロック解除
	''' </summary>
	Private Sub UnlockControlStopping()
		' EndUpdate resumes drawing and Update repaints at once, so the restored selection is
		' visible before any message box opens.
		If Me.listBox1 IsNot Nothing Then
			Me.listBox1.EndUpdate()
			Me.listBox1.Update()
		End If
		For i As Integer = 0 To Me.bindingManager.Bindings.Count - 1
			If Me.bindingManager.Bindings(i).Control.GetType() Is GetType(ComboBox) Then
				Dim combo As ComboBox = CType(Me.bindingManager.Bindings(i).Control, ComboBox)
				combo.EndUpdate()
				combo.Update()
			End If
		Next i
	End Sub
#End Region

#Region "・各種処理実行処理"
	''' <summary>
	''' 「各種処理／操作」の前処理（要求イベントの発行とカレント行の更新）
	''' </summary>
	''' <param name="navigateRequestKind"></param>
	Private Function PerformNavigate(ByVal navigateRequestKind As ActionKind) As ActionResult
		' The request data from the previous action is reset, so that values a handler supplied
		' earlier do not carry over when no handler runs this time.
		Me.requestedUpdateColumnsList = Nothing
		Me.requestedUpdateValuesList = Nothing
		Me.requestedInsertColumnsList = Nothing
		Me.requestedInsertValuesList = Nothing
		Me.showConfirmMessage = True
		Me.currentEditMode = EditMode.Pending
		Dim retUpdate As SaveResult

		' Without subscribers there is no veto, no column data, and confirmations stay on.
		If NavigateRequestedEvent IsNot Nothing Then
			' The hosts take every row move (buttons, row number, list box) as one request, Move.
			Dim requestedEventArgs As ExecutionEventArgs = New ExecutionEventArgs(If(ActionKind.MoveFirst <= navigateRequestKind AndAlso navigateRequestKind <= ActionKind.MoveToRow OrElse navigateRequestKind = ActionKind.ListBoxMouse, ActionKind.Move, navigateRequestKind))
			RaiseEvent NavigateRequested(Me, requestedEventArgs)
			' A handler can cancel the action by setting the done flag. The result is then Aborted
			' and neither the data nor the display is touched.
			If requestedEventArgs.GetIsDone() Then
				Return ActionResult.Aborted
			End If
			' The handler may supply column and value arrays for the commit step and for an
			' insert, and may turn off the delete confirmation.
			Me.requestedUpdateColumnsList = requestedEventArgs.GetNames()
			Me.requestedUpdateValuesList = requestedEventArgs.GetValues()
			Me.requestedInsertColumnsList = requestedEventArgs.GetColumnNames()
			Me.requestedInsertValuesList = requestedEventArgs.GetColumnValues()
			Me.showConfirmMessage = requestedEventArgs.GetIsActive()
		End If

		If Not Me.canFlush Then
			Return ActionResult.Succeeded	' データが無くリストを表示できない状態
		End If

		' Mismatched arrays throw here, before any control is locked.
		Me.ListCheckSame(Me.requestedUpdateColumnsList, Me.requestedUpdateValuesList)
		Me.ListCheckSame(Me.requestedInsertColumnsList, Me.requestedInsertValuesList)

		' The current row object is saved so that PerformNavigateCompleted can tell whether the
		' commit step already moved the position.
		If 0 < Me.bindingManager.Count Then
			Me.beforeCommitValue = Me.bindingManager.Current
		Else
			Me.beforeCommitValue = Nothing
		End If

		' For list box clicks these values were taken by ListBox_Enter, so the click's own
		' selection change is not recorded as the starting point.
		If Me.listBox1 IsNot Nothing AndAlso navigateRequestKind <> ActionKind.ListBoxMouse Then
			Me.scrollBaseRow = Me.listBox1.TopIndex
			Me.listBoxSelectedIndex = Me.listBox1.SelectedIndex
		End If

		' コントロールの更新を止める
		Me.LockControlStopping()

		' Cancel throws away the pending edits and reloads the row before the commit step, so the
		' bound controls show the stored values again.
		If navigateRequestKind = ActionKind.Cancel AndAlso Me.bindingManager.Count <> 0 Then
			Me.tableView(Me.bindingManager.Position).CancelEdit()
			Me.dbTableAdpter.RefreshRow(Me.bindingManager.Position)
		End If

		' 【 Update 】　　カレント行の更新
		retUpdate = Me.UpdateCurrentRow(Me.requestedUpdateColumnsList, Me.requestedUpdateValuesList)

		' The commit step may have scrolled the list, so the saved top index is put back.
		If Me.listBox1 IsNot Nothing Then
			Me.listBox1.TopIndex = Me.scrollBaseRow
		End If

		' PerformNavigateCompleted never runs after a failure, so ActionCompleted is raised here
		' instead, with Aborted.
		Select Case retUpdate
			Case SaveResult.Failed, SaveResult.Conflict
				Me.UnlockControlStopping()
				Me.RefreshDisplay()

				' ソート要求ならチェック状態を元に戻す
				If navigateRequestKind = ActionKind.Sort Then
					' The toolbar click toggled the check box before running the command, so the
					' toggle is undone when the sort is aborted.
					Me.chkSort.Checked = Not Me.chkSort.Checked
				End If

				RaiseEvent ActionCompleted(Me, New ActionEventArgs(navigateRequestKind, ActionResult.Aborted, Me.currentEditMode, Me.bindingManager.Count))

				Return ActionResult.Aborted
			Case SaveResult.Saved
				Me.currentEditMode = EditMode.Committed
		End Select

		' コントロールの更新を再開する
		Me.UnlockControlStopping()

		Return ActionResult.Succeeded
	End Function

	''' <summary>
	''' 「各種処理／操作」 の実行
	''' </summary>
	''' <param name="navigateRequestKind"></param>
	Private Function PerformNavigateCompleted(ByVal navigateRequestKind As ActionKind) As ActionResult
		Dim ret As ActionResult = ActionResult.Succeeded

		' A move is applied only when the current row is still the one saved before the commit. If
		' a reload or conflict handling already changed the position, that position is kept.
		If 0 < Me.bindingManager.Count AndAlso Object.Equals(Me.bindingManager.Current, Me.beforeCommitValue) Then
			Select Case navigateRequestKind
				Case ActionKind.MoveToRow
					Dim rowNumber As Integer
					' The text is 1-based, so "1" moves to index 0. Text that is not a number,
					' such as the "READONLY" written by TextRowNumber_Leave, fails to parse and
					' causes no move.
					If Integer.TryParse(Me.GetRowNumberText(), rowNumber) Then
						Me.MoveRow(rowNumber - 1)
					End If
				Case ActionKind.MoveFirst
					Me.MoveFirst()
				Case ActionKind.MovePrevious
					Me.MovePrevious()
				Case ActionKind.MoveNext
					Me.MoveNext()
				Case ActionKind.MoveLast
					Me.MoveLast()
			End Select
		End If

		Me.LockControlStopping()

		Dim updateCheckFlag As Boolean

		Select Case navigateRequestKind
			Case ActionKind.Insert
				' Drawing is resumed before AddRow, and the method locks again after the Select.
				Me.UnlockControlStopping()
				updateCheckFlag = Me.dbTableAdpter.AddRow(Me.requestedInsertColumnsList, Me.requestedInsertValuesList, True)
				If updateCheckFlag Then
					' After an insert, the search text, filter and sort are cleared and the last
					' row becomes current.
					Me.ClearFilterAndSortAndOptionField()
					' This flag makes the next Search reload the table from the database before
					' filtering.
					Me.isLastInsert = True
					Me.currentEditMode = EditMode.Committed
				Else
					ret = ActionResult.Aborted
				End If
			Case ActionKind.Delete
				updateCheckFlag = Me.DeleteLine()
				If updateCheckFlag Then
					Me.currentEditMode = EditMode.Committed
				Else
					ret = ActionResult.Aborted
				End If
				If Me.listBox1 IsNot Nothing Then
					Me.listBox1.TopIndex = Me.scrollBaseRow
				End If
			Case ActionKind.Update
				' Update reloads the whole table from the database while keeping the current
				' record selected by key when possible.
				Me.FlushAndUpdate()
				Me.isLastInsert = False
				Me.currentEditMode = EditMode.Committed
				If Me.listBox1 IsNot Nothing Then
					Me.listBox1.TopIndex = Me.scrollBaseRow
				End If
			Case ActionKind.Sort
				Me.Sort(Me.sortExpression)
				If Me.listBox1 IsNot Nothing Then
					Me.listBox1.TopIndex = Me.scrollBaseRow
				End If
			Case ActionKind.Search
				' Right after an insert, the table is reloaded once so that the filter runs over
				' freshly loaded rows.
				If Me.isLastInsert Then
					Me.FlushAndUpdate()
					Me.isLastInsert = False
				End If
				Me.ApplySearchFilter(Me.GetSearchText())
			Case ActionKind.SearchClear
				Me.SetSearchText(String.Empty)
				Me.ApplySearchFilter(String.Empty)
		End Select

		' ActionCompleted is raised for every action that reaches this point, carrying the result,
		' the edit mode and the row count.
		Me.UnlockControlStopping()
		Me.RefreshDisplay()
		RaiseEvent ActionCompleted(Me, New ActionEventArgs(navigateRequestKind, ret, Me.currentEditMode, Me.bindingManager.Count))
		Return ret
	End Function

	''' <summary> 指定行へ移動 </summary>
	Private Sub MoveRow(ByVal argumentIntValue As Integer)
		' The index is clamped into 0..Count-1. For example, row text "0" gives -1, which becomes
		' 0, and "99" with 10 rows becomes 9.
		If argumentIntValue < 0 Then
			argumentIntValue = 0
		ElseIf Me.bindingManager.Count - 1 < argumentIntValue Then
			argumentIntValue = Me.bindingManager.Count - 1
		End If
		Me.bindingManager.Position = argumentIntValue
	End Sub

	''' <summary> 先頭行へ移動 </summary>
	Private Sub MoveFirst()
		If 0 < Me.bindingManager.Count Then
			Me.bindingManager.Position = 0
		End If
	End Sub

	''' <summary> 前行へ移動 </summary>
	Private Sub MovePrevious()
		' The position never goes below 0.
		If 0 < Me.bindingManager.Count AndAlso 0 < Me.bindingManager.Position Then
			Me.bindingManager.Position -= 1
		End If
	End Sub

	''' <summary> 次行へ移動 </summary>
	Private Sub MoveNext()
		' The position never goes past Count-1.
		If 0 < Me.bindingManager.Count AndAlso Me.bindingManager.Position < Me.bindingManager.Count - 1 Then
			Me.bindingManager.Position += 1
		End If
	End Sub

	''' <summary> 末尾行へ移動 </summary>
	Private Sub MoveLast()
		If 0 < Me.bindingManager.Count Then
			Me.bindingManager.Position = Me.bindingManager.Count - 1
		End If
	End Sub

	''' <summary> 検索とソートの解除 </summary>
	Private Sub ClearFilterAndSortAndOptionField()
		' The search text, the row filter and the sort are all cleared, and then the last row is
		' selected.
		Me.SetSearchText(String.Empty)
		Me.ApplySearchFilter(String.Empty)
		Me.chkSort.Checked = False
		Me.tableView.Sort = String.Empty
		Me.MoveLast()
	End Sub
#End Region

#Region "Other - その他"
	''' <summary> 項目列配列と値配列の整合性チェック </summary>
	''' <param name="columnNames"></param>
	''' <param name="values"></param>
	Private Sub ListCheckSame(ByVal columnNames() As String, ByVal values() As Object)
		Dim errorString As String = "項目列名と項目値の数が一致しません"
		' Both arrays may be Nothing. An exception is thrown when only one is Nothing or their
		' lengths differ; for example, 2 names and 3 values throw.
		If columnNames IsNot Nothing AndAlso values IsNot Nothing Then
			If columnNames.Length <> values.Length Then
				Throw New Exception(errorString)
			End If
		ElseIf columnNames Is Nothing AndAlso values IsNot Nothing Then
			Throw New Exception(errorString)
		ElseIf columnNames IsNot Nothing AndAlso values Is Nothing Then
			Throw New Exception(errorString)
		End If
	End Sub
#End Region
#End Region

#Region "イベントハンドラ"
	Private Sub RecordNavigator_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
		' Dock and TabStop stored through the setters are applied again once the control has
		' loaded.
		Me.SetDock(Me.dockValue)
		Me.SetTabStop(Me.tabStopValue)
		' The form's KeyDown and KeyPress events reach these handlers for keys typed into child
		' controls only when the form's KeyPreview is on.
		AddHandler Me.ParentForm.KeyDown, AddressOf ParentForm_KeyDown
		AddHandler Me.ParentForm.KeyPress, AddressOf ParentForm_KeyPress
	End Sub

	Private Sub RecordNavigator_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
		' The control is kept exactly as tall as the toolbar.
		Me.Height = Me.toolStrip1.Height
	End Sub

	Private Sub RecordNavigator_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.EnabledChanged
		' The text boxes take the back color of their panels each time the enabled state changes.
		Me.textRowNumber.BackColor = Me.panelNumberDisp.BackColor
		Me.textSearch.BackColor = Me.panelSearchText.BackColor
	End Sub

	''' <summary> 親フォームのショートカットキー処理 </summary>
	Private Sub ParentForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
		' Each Ctrl shortcut is mapped to a toolbar button and sent through
		' ToolStrip1_ItemClicked, so it follows the same index-to-action mapping as a click.
		If e.Control Then
			Dim button As ToolStripButton = Nothing
			Select Case e.KeyCode
				Case Keys.Home
					e.Handled = True
					button = Me.btnMoveFirst
				Case Keys.Left, Keys.Up
					e.Handled = True
					button = Me.btnMovePrev
				Case Keys.Right, Keys.Down
					e.Handled = True
					button = Me.btnMoveNext
				Case Keys.End
					e.Handled = True
					button = Me.btnMoveLast
				Case Keys.Insert
					e.Handled = True
					button = Me.btnInsert
				Case Keys.Delete
					e.Handled = True
					button = Me.btnDelete
				Case Keys.Return
					e.Handled = True
					button = Me.btnUpdate
					' Ctrl+Enter also produces an Enter KeyPress; this flag makes
					' ParentForm_KeyPress swallow that one character.
					Me.suppressKeyPress = True
			End Select
			If button IsNot Nothing Then
				Me.ToolStrip1_ItemClicked(Nothing, New ToolStripItemClickedEventArgs(button))
			End If
		End If
	End Sub

	Private Sub ParentForm_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
		' The flag covers exactly one keypress and is cleared as soon as it is used.
		If Me.suppressKeyPress Then
			e.Handled = True
			Me.suppressKeyPress = False
		End If
	End Sub

	Private Sub ToolStrip1_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles toolStrip1.ItemClicked
		Dim navigateRequestKind As ActionKind
		' The action is chosen by the item's position in toolStrip1.Items, so reordering the
		' toolbar items changes which action each one runs. Index 4, 8, 10 and any higher index
		' map to None.
		Select Case Me.toolStrip1.Items.IndexOf(e.ClickedItem)
			Case 0
				navigateRequestKind = ActionKind.MoveFirst
			Case 1
				navigateRequestKind = ActionKind.MovePrevious
			Case 2
				navigateRequestKind = ActionKind.MoveNext
			Case 3
				navigateRequestKind = ActionKind.MoveLast
			Case 5
				navigateRequestKind = ActionKind.Insert
			Case 6
				navigateRequestKind = ActionKind.Delete
			Case 7
				navigateRequestKind = ActionKind.Update
			Case 9
				navigateRequestKind = ActionKind.Sort
				' The check box is toggled before the command runs; PerformNavigate toggles it
				' back if the commit step fails.
				Me.chkSort.Checked = Not Me.chkSort.Checked
			Case 11
				navigateRequestKind = ActionKind.Search
			Case 12
				navigateRequestKind = ActionKind.SearchClear
			Case Else
				' None still goes through ExecuteCommand, which raises both events and commits the
				' current row.
				navigateRequestKind = ActionKind.None
		End Select
		Me.ExecuteCommand(navigateRequestKind)
	End Sub

	Private Sub ListBox_Enter(ByVal sender As Object, ByVal e As EventArgs)
		' Entering the list box saves the current row and the list state before a click can change
		' the selection. PerformNavigate skips this capture for list box clicks.
		If Me.bindingManager IsNot Nothing AndAlso 0 < Me.bindingManager.Count Then
			Me.beforeCommitValue = Me.bindingManager.Current
		Else
			Me.beforeCommitValue = Nothing
		End If
		If Me.listBox1 IsNot Nothing Then
			Me.scrollBaseRow = Me.listBox1.TopIndex
			Me.listBoxSelectedIndex = Me.listBox1.SelectedIndex
		End If
	End Sub

	Private Sub ListBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
		' A click runs the request and commit phase on mouse down. The action phase runs on mouse
		' up, after the list box has changed the selection.
		Me.PerformNavigate(ActionKind.ListBoxMouse)
	End Sub

	Private Sub ListBox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
		If Me.canFlush Then
			' This is guarded because PerformNavigateCompleted uses bindingManager, which exists
			' only after Open.
			Me.PerformNavigateCompleted(ActionKind.ListBoxMouse)
		End If
		Me.RefreshDisplay()
		' Focus moves to textFlushControl instead of staying in the list box.
		Me.textFlushControl.Focus()
	End Sub

	Private Sub ListBox_Resize(ByVal sender As Object, ByVal e As EventArgs)
		If Me.listBox1 IsNot Nothing Then
			' The result counts a partly visible row as a whole one. For example, a height of 100
			' with an item height of 13 gives 7.69, rounded up to 8.
			Me.lineCount = CInt(Fix(Math.Ceiling(CSng(Me.listBox1.DisplayRectangle.Height) / CSng(Me.listBox1.ItemHeight))))
		End If
	End Sub

	Private Sub TextRowNumber_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles textRowNumber.KeyDown
		' Moving the focus triggers TextRowNumber_Leave, which runs the MoveToRow action.
		If e.KeyCode = Keys.Return Then
			Me.textFlushControl.Focus()
		End If
	End Sub

	Private Sub TextRowNumber_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles textRowNumber.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			' The Enter character is marked handled so that it is not processed further.
			e.Handled = True
		End If
	End Sub

	Private Sub TextRowNumber_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles textRowNumber.Leave
		Dim hasInvalidChar As Boolean = False
		' Any character that is not a digit marks the text invalid.
		For i As Integer = 0 To Me.textRowNumber.Text.Length - 1
			If Not Char.IsDigit(Me.textRowNumber.Text, i) Then
				hasInvalidChar = True
			End If
		Next i
		If hasInvalidChar Then
			' Replacing invalid text makes the later parse fail, so no move happens. Empty text
			' passes this check but fails the parse the same way.
			Me.textRowNumber.Text = "READONLY"
		End If
		' MoveToRow runs on every leave, so the current row is committed even when the number did
		' not change.
		Me.ExecuteCommand(ActionKind.MoveToRow)
	End Sub

	Private Sub TextSearch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles textSearch.KeyDown
		' Focus leaves the search box first, then the search runs exactly as a click on the search
		' button would.
		If e.KeyCode = Keys.Return Then
			Me.textFlushControl.Focus()
			Me.ToolStrip1_ItemClicked(Nothing, New ToolStripItemClickedEventArgs(Me.btnSearch))
		End If
	End Sub

	Private Sub TextSearch_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles textSearch.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			e.Handled = True
		End If
	End Sub

	Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
		If Me.listBox1 IsNot Nothing Then
			Dim newTopIndex As Integer = Me.listBox1.TopIndex
			' One wheel notch is 120, and each notch scrolls 3 rows. A delta of 240 lowers
			' TopIndex by 6, and a delta of -120 raises it by 3.
			newTopIndex = newTopIndex - (e.Delta \ 120) * 3
			' TopIndex is kept within 0..Count-1.
			If newTopIndex < 0 Then
				newTopIndex = 0
			ElseIf Me.bindingManager.Count - 1 < newTopIndex Then
				newTopIndex = Me.bindingManager.Count - 1
			End If
			Me.listBox1.TopIndex = newTopIndex
		End If
	End Sub
#End Region
#Region "・NavigationBar の名前"
	' The members above under the names that the C# program 001 gives its NavigationBar. The
	' connection string comes before the connection kind there.
	Public Function InitQuery(ByVal connectionString As String, ByVal dbConnection As Connection, ByVal dbTableName As String, ByVal selectColumnNames() As String, ByVal selectSqlWhereString As String) As Boolean
		Return Me.Open(dbConnection, connectionString, dbTableName, selectColumnNames, selectSqlWhereString)
	End Function

	''' <summary>
	''' This does the same as InitQuery.
	''' </summary>
	Public Function LoadData(ByVal connectionString As String, ByVal dbConnection As Connection, ByVal dbTableName As String, ByVal selectColumnNames() As String, ByVal selectSqlWhereString As String) As Boolean
		Return Me.Open(dbConnection, connectionString, dbTableName, selectColumnNames, selectSqlWhereString)
	End Function

	Public Function GetView() As DataView
		Return Me.GetDataView()
	End Function

	Public Function GetQuery() As TableAdapter
		Return Me.GetRecordSet()
	End Function

	''' <summary>
	''' This runs the same two-phase path as ExecuteCommand.
	''' </summary>
	Public Function PerformAction(ByVal navigateRequestKind As ActionKind) As ActionResult
		Return Me.ExecuteCommand(navigateRequestKind)
	End Function

	Public Sub RefreshList()
		Me.RefreshDisplay()
	End Sub

	Public Sub SetRecordIndex(ByVal value As Integer)
		Me.SetPosition(value)
	End Sub

	Public Sub SetTargetTable(ByVal value As String)
		' This writes the count label text through SetCountText.
		Me.SetCountText(value)
	End Sub

	Public Sub SetSourceTable(ByVal value As String)
		' This writes the row number text through SetRowNumberText.
		Me.SetRowNumberText(value)
	End Sub

	Public Sub SetSearchColumn(ByVal value As String)
		' The value becomes baseFilter, the column expression that ApplySearchFilter uses.
		Me.SetBaseFilter(value)
	End Sub

	Public Sub SetFilter(ByVal value As String)
		' This only sets the search text; the row filter changes at the next Search action.
		Me.SetSearchText(value)
	End Sub

	Public Sub SetReadOnly(ByVal value As Boolean)
		' This sets the sort check box; the order changes at the next Sort action.
		Me.SetSortChecked(value)
	End Sub

	Public Sub SetSortColumn(ByVal value As String)
		' This stores the expression that Sort applies while the check box is checked.
		Me.SetSortExpression(value)
	End Sub

	Public Sub SetNavigationHandler(ByVal value As CurrentRowChangedHandler)
		' Each call adds another handler, so calling it twice makes the handler run twice per
		' action.
		AddHandler ActionCompleted, value
	End Sub

	Public Sub SetClosingHandler(ByVal value As ActionHandler)
		' Handlers added here can cancel an action or supply column values before the commit step
		' runs.
		AddHandler NavigateRequested, value
	End Sub
#End Region
End Class
