Partial Public NotInheritable Class RecordNavigator
	Inherits System.Windows.Forms.UserControl

	#Region "フォームコントロールの定義"
	''' <summary>
	''' コントロールをまとめて保持するコンテナ
	''' </summary>
	Private components As System.ComponentModel.IContainer = Nothing

	''' <summary>
	''' 行番号表示パネル
	''' </summary>
	Private panelNumberDisp As System.Windows.Forms.Panel

	''' <summary>
	''' 総行数表示ラベル（総行数）
	''' </summary>
	Private labelCount1 As System.Windows.Forms.Label

	''' <summary>
	''' 総行数表示ラベル（区切り線）
	''' </summary>
	Private labelCount2 As System.Windows.Forms.Label

	''' <summary>
	''' 行番号表示
	''' </summary>
	Private WithEvents textRowNumber As System.Windows.Forms.TextBox

	''' <summary>
	''' 検索文字列表示
	''' </summary>
	Private WithEvents textSearch As System.Windows.Forms.TextBox

	''' <summary>
	''' フォーカス抑止コントロール
	''' </summary>
	Private textFlushControl As System.Windows.Forms.TextBox

	''' <summary>
	''' ナビゲーションボタンパネル
	''' </summary>
	Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip

	''' <summary>
	''' [先頭へ]ボタン
	''' </summary>
	Private btnMoveFirst As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [前へ]ボタン
	''' </summary>
	Private btnMovePrev As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [次へ]ボタン
	''' </summary>
	Private btnMoveNext As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [末尾へ]ボタン
	''' </summary>
	Private btnMoveLast As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' セパレータ
	''' </summary>
	Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

	''' <summary>
	''' [挿入]ボタン
	''' </summary>
	Private btnInsert As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [削除]ボタン
	''' </summary>
	Private btnDelete As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [アップデート]ボタン
	''' </summary>
	Private btnUpdate As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [ソート]チェックボックス
	''' </summary>
	Private chkSort As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' セパレータ
	''' </summary>
	Private toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

	''' <summary>
	''' [検索]ボタン
	''' </summary>
	Private btnSearch As System.Windows.Forms.ToolStripButton

	''' <summary>
	''' [検索クリア]ボタン
	''' </summary>
	Private btnSearchClear As System.Windows.Forms.ToolStripButton

	''' <summary>ツールチップ</summary>
	Private toolTip1 As System.Windows.Forms.ToolTip

	''' <summary>検索文字列表示パネル</summary>
	Private panelSearchText As System.Windows.Forms.Panel

	''' <summary>
	''' セパレータ
	''' </summary>
	Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

	''' <summary>フォームで使用されているリソースの解放 </summary>
	''' <param name="disposing">マネージドに解放すべきなら true。それ以外なら false</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso Not (components Is Nothing) Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>フォームコントロールの初期化</summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecordNavigator))
		Me.panelNumberDisp = New System.Windows.Forms.Panel()
		Me.labelCount1 = New System.Windows.Forms.Label()
		Me.labelCount2 = New System.Windows.Forms.Label()
		Me.textRowNumber = New System.Windows.Forms.TextBox()
		Me.textSearch = New System.Windows.Forms.TextBox()
		Me.textFlushControl = New System.Windows.Forms.TextBox()
		Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.btnMoveFirst = New System.Windows.Forms.ToolStripButton()
		Me.btnMovePrev = New System.Windows.Forms.ToolStripButton()
		Me.btnMoveNext = New System.Windows.Forms.ToolStripButton()
		Me.btnMoveLast = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.btnInsert = New System.Windows.Forms.ToolStripButton()
		Me.btnDelete = New System.Windows.Forms.ToolStripButton()
		Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.chkSort = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.btnSearch = New System.Windows.Forms.ToolStripButton()
		Me.btnSearchClear = New System.Windows.Forms.ToolStripButton()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.panelSearchText = New System.Windows.Forms.Panel()
		Me.panelNumberDisp.SuspendLayout()
		Me.toolStrip1.SuspendLayout()
		Me.panelSearchText.SuspendLayout()
		Me.SuspendLayout()
		'
		'panelNumberDisp
		'
		Me.panelNumberDisp.BackColor = System.Drawing.SystemColors.Window
		Me.panelNumberDisp.Controls.Add(Me.labelCount1)
		Me.panelNumberDisp.Controls.Add(Me.labelCount2)
		Me.panelNumberDisp.Controls.Add(Me.textRowNumber)
		Me.panelNumberDisp.Location = New System.Drawing.Point(52, 4)
		Me.panelNumberDisp.Name = "panelNumberDisp"
		Me.panelNumberDisp.Size = New System.Drawing.Size(100, 16)
		Me.panelNumberDisp.TabIndex = 2
		'
		'labelCount1
		'
		Me.labelCount1.Location = New System.Drawing.Point(60, 2)
		Me.labelCount1.Name = "labelCount1"
		Me.labelCount1.Size = New System.Drawing.Size(40, 12)
		Me.labelCount1.TabIndex = 2
		Me.labelCount1.Text = "000000"
		Me.labelCount1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelCount2
		'
		Me.labelCount2.BackColor = System.Drawing.SystemColors.Window
		Me.labelCount2.Location = New System.Drawing.Point(46, 2)
		Me.labelCount2.Name = "labelCount2"
		Me.labelCount2.Size = New System.Drawing.Size(10, 12)
		Me.labelCount2.TabIndex = 1
		Me.labelCount2.Text = "/"
		Me.labelCount2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textRowNumber
		'
		Me.textRowNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.textRowNumber.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.textRowNumber.Location = New System.Drawing.Point(0, 2)
		Me.textRowNumber.MaxLength = 6
		Me.textRowNumber.Name = "textRowNumber"
		Me.textRowNumber.Size = New System.Drawing.Size(40, 12)
		Me.textRowNumber.TabIndex = 0
		Me.textRowNumber.TabStop = False
		Me.textRowNumber.Tag = "READONLY"
		Me.textRowNumber.Text = "000000"
		Me.textRowNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.toolTip1.SetToolTip(Me.textRowNumber, "強制的に行を移動できます（６桁まで半角数値０～）")
		'
		'textSearch
		'
		Me.textSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.textSearch.Location = New System.Drawing.Point(3, 2)
		Me.textSearch.Name = "textSearch"
		Me.textSearch.Size = New System.Drawing.Size(114, 12)
		Me.textSearch.TabIndex = 0
		Me.textSearch.TabStop = False
		Me.textSearch.Tag = "READONLY"
		Me.toolTip1.SetToolTip(Me.textSearch, "指定した項目での検索キーワードを入力する場所です")
		'
		'textFlushControl
		'
		Me.textFlushControl.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.textFlushControl.Location = New System.Drawing.Point(5, 5)
		Me.textFlushControl.Name = "textFlushControl"
		Me.textFlushControl.Size = New System.Drawing.Size(10, 12)
		Me.textFlushControl.TabIndex = 0
		'
		'toolStrip1
		'
		Me.toolStrip1.CanOverflow = False
		Me.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMoveFirst, Me.btnMovePrev, Me.btnMoveNext, Me.btnMoveLast, Me.toolStripSeparator1, Me.btnInsert, Me.btnDelete, Me.btnUpdate, Me.toolStripSeparator2, Me.chkSort, Me.toolStripSeparator3, Me.btnSearch, Me.btnSearchClear})
		Me.toolStrip1.Location = New System.Drawing.Point(0, 0)
		Me.toolStrip1.Name = "toolStrip1"
		Me.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		Me.toolStrip1.Size = New System.Drawing.Size(600, 25)
		Me.toolStrip1.TabIndex = 1
		'
		'btnMoveFirst
		'
		Me.btnMoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnMoveFirst.Image = CType(resources.GetObject("btnMoveFirst.Image"), System.Drawing.Image)
		Me.btnMoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnMoveFirst.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
		Me.btnMoveFirst.Name = "btnMoveFirst"
		Me.btnMoveFirst.Size = New System.Drawing.Size(23, 22)
		Me.btnMoveFirst.ToolTipText = "先頭へ"
		'
		'btnMovePrev
		'
		Me.btnMovePrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnMovePrev.Image = CType(resources.GetObject("btnMovePrev.Image"), System.Drawing.Image)
		Me.btnMovePrev.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnMovePrev.Name = "btnMovePrev"
		Me.btnMovePrev.Size = New System.Drawing.Size(23, 22)
		Me.btnMovePrev.ToolTipText = "前へ"
		'
		'btnMoveNext
		'
		Me.btnMoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnMoveNext.Image = CType(resources.GetObject("btnMoveNext.Image"), System.Drawing.Image)
		Me.btnMoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnMoveNext.Margin = New System.Windows.Forms.Padding(108, 1, 0, 2)
		Me.btnMoveNext.Name = "btnMoveNext"
		Me.btnMoveNext.Size = New System.Drawing.Size(23, 22)
		Me.btnMoveNext.ToolTipText = "次へ"
		'
		'btnMoveLast
		'
		Me.btnMoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnMoveLast.Image = CType(resources.GetObject("btnMoveLast.Image"), System.Drawing.Image)
		Me.btnMoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnMoveLast.Name = "btnMoveLast"
		Me.btnMoveLast.Size = New System.Drawing.Size(23, 22)
		Me.btnMoveLast.ToolTipText = "末尾へ"
		'
		'toolStripSeparator1
		'
		Me.toolStripSeparator1.Name = "toolStripSeparator1"
		Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'btnInsert
		'
		Me.btnInsert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnInsert.Image = CType(resources.GetObject("btnInsert.Image"), System.Drawing.Image)
		Me.btnInsert.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnInsert.Name = "btnInsert"
		Me.btnInsert.Size = New System.Drawing.Size(23, 22)
		Me.btnInsert.ToolTipText = "行挿入"
		'
		'btnDelete
		'
		Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
		Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnDelete.Name = "btnDelete"
		Me.btnDelete.Size = New System.Drawing.Size(23, 22)
		Me.btnDelete.ToolTipText = "行削除"
		'
		'btnUpdate
		'
		Me.btnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnUpdate.Image = CType(resources.GetObject("btnUpdate.Image"), System.Drawing.Image)
		Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnUpdate.Name = "btnUpdate"
		Me.btnUpdate.Size = New System.Drawing.Size(23, 22)
		Me.btnUpdate.ToolTipText = "更新"
		'
		'toolStripSeparator2
		'
		Me.toolStripSeparator2.Name = "toolStripSeparator2"
		Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'chkSort
		'
		Me.chkSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.chkSort.Image = CType(resources.GetObject("chkSort.Image"), System.Drawing.Image)
		Me.chkSort.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.chkSort.Name = "chkSort"
		Me.chkSort.Size = New System.Drawing.Size(23, 22)
		Me.chkSort.ToolTipText = "ソート（指定項目）"
		'
		'toolStripSeparator3
		'
		Me.toolStripSeparator3.Name = "toolStripSeparator3"
		Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 25)
		'
		'btnSearch
		'
		Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
		Me.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnSearch.Margin = New System.Windows.Forms.Padding(128, 1, 0, 2)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(23, 22)
		Me.btnSearch.ToolTipText = "検索（指定項目）"
		'
		'btnSearchClear
		'
		Me.btnSearchClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.btnSearchClear.Image = CType(resources.GetObject("btnSearchClear.Image"), System.Drawing.Image)
		Me.btnSearchClear.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnSearchClear.Name = "btnSearchClear"
		Me.btnSearchClear.Size = New System.Drawing.Size(23, 22)
		Me.btnSearchClear.ToolTipText = "検索クリア（解除）"
		'
		'panelSearchText
		'
		Me.panelSearchText.BackColor = System.Drawing.SystemColors.Window
		Me.panelSearchText.Controls.Add(Me.textSearch)
		Me.panelSearchText.Location = New System.Drawing.Point(315, 4)
		Me.panelSearchText.Name = "panelSearchText"
		Me.panelSearchText.Size = New System.Drawing.Size(120, 16)
		Me.panelSearchText.TabIndex = 3
		'
		'RecordNavigator
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.panelSearchText)
		Me.Controls.Add(Me.panelNumberDisp)
		Me.Controls.Add(Me.toolStrip1)
		Me.Controls.Add(Me.textFlushControl)
		Me.Name = "RecordNavigator"
		Me.Size = New System.Drawing.Size(600, 25)
		Me.panelNumberDisp.ResumeLayout(False)
		Me.panelNumberDisp.PerformLayout()
		Me.toolStrip1.ResumeLayout(False)
		Me.toolStrip1.PerformLayout()
		Me.panelSearchText.ResumeLayout(False)
		Me.panelSearchText.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	#End Region

End Class
