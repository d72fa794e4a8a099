Partial Public NotInheritable Class PrintOptionsForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer = Nothing

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintOptionsForm))
        Me.labelTo = New System.Windows.Forms.Label
        Me.labelFrom = New System.Windows.Forms.Label
        Me.textToPage = New System.Windows.Forms.TextBox
        Me.labelTigme = New System.Windows.Forms.Label
        Me.textFromPage = New System.Windows.Forms.TextBox
        Me.radioAllPages = New System.Windows.Forms.RadioButton
        Me.labelCopies = New System.Windows.Forms.Label
        Me.buttonOK = New System.Windows.Forms.Button
        Me.labelCollate = New System.Windows.Forms.Label
        Me.checkCollate = New System.Windows.Forms.CheckBox
        Me.groupRange = New System.Windows.Forms.GroupBox
        Me.radioCurrentPage = New System.Windows.Forms.RadioButton
        Me.radioSomePages = New System.Windows.Forms.RadioButton
        Me.pictureBox4 = New System.Windows.Forms.PictureBox
        Me.groupCopies = New System.Windows.Forms.GroupBox
        Me.numericCopies = New System.Windows.Forms.NumericUpDown
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.comboPrinterName = New System.Windows.Forms.ComboBox
        Me.labelPrinterName = New System.Windows.Forms.Label
        Me.labelPrinterPort = New System.Windows.Forms.Label
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.checkPrintToFile = New System.Windows.Forms.CheckBox
        Me.buttonProperty = New System.Windows.Forms.Button
        Me.labelPaperSizeDescription = New System.Windows.Forms.Label
        Me.labelPaperSourceDescription = New System.Windows.Forms.Label
        Me.labelPaperKindDescription = New System.Windows.Forms.Label
        Me.labelPaperKind = New System.Windows.Forms.Label
        Me.labelPaperSource = New System.Windows.Forms.Label
        Me.labelPaperSize = New System.Windows.Forms.Label
        Me.labelPrinterbState = New System.Windows.Forms.Label
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.groupRange.SuspendLayout()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupCopies.SuspendLayout()
        CType(Me.numericCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelTo
        '
        Me.labelTo.Location = New System.Drawing.Point(85, 78)
        Me.labelTo.Name = "labelTo"
        Me.labelTo.Size = New System.Drawing.Size(30, 12)
        Me.labelTo.TabIndex = 5
        Me.labelTo.Text = ""
        Me.labelTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelFrom
        '
        Me.labelFrom.Location = New System.Drawing.Point(85, 52)
        Me.labelFrom.Name = "labelFrom"
        Me.labelFrom.Size = New System.Drawing.Size(30, 12)
        Me.labelFrom.TabIndex = 2
        Me.labelFrom.Text = ""
        Me.labelFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textToPage
        '
        Me.textToPage.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.textToPage.Location = New System.Drawing.Point(120, 75)
        Me.textToPage.MaxLength = 5
        Me.textToPage.Name = "textToPage"
        Me.textToPage.Size = New System.Drawing.Size(40, 19)
        Me.textToPage.TabIndex = 6
        Me.textToPage.Text = "1"
        '
        'labelTigme
        '
        Me.labelTigme.Location = New System.Drawing.Point(165, 52)
        Me.labelTigme.Name = "labelTigme"
        Me.labelTigme.Size = New System.Drawing.Size(85, 12)
        Me.labelTigme.TabIndex = 4
        Me.labelTigme.Text = "ページ(Y)"
        Me.labelTigme.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textFromPage
        '
        Me.textFromPage.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.textFromPage.Location = New System.Drawing.Point(120, 49)
        Me.textFromPage.MaxLength = 5
        Me.textFromPage.Name = "textFromPage"
        Me.textFromPage.Size = New System.Drawing.Size(40, 19)
        Me.textFromPage.TabIndex = 3
        Me.textFromPage.Text = "1"
        '
        'radioAllPages
        '
        Me.radioAllPages.Checked = True
        Me.radioAllPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioAllPages.Location = New System.Drawing.Point(20, 25)
        Me.radioAllPages.Name = "radioAllPages"
        Me.radioAllPages.Size = New System.Drawing.Size(100, 16)
        Me.radioAllPages.TabIndex = 0
        Me.radioAllPages.TabStop = True
        Me.radioAllPages.Text = "選択したビュー(S)"
        '
        'labelCopies
        '
        Me.labelCopies.Location = New System.Drawing.Point(165, 78)
        Me.labelCopies.Name = "labelCopies"
        Me.labelCopies.Size = New System.Drawing.Size(85, 12)
        Me.labelCopies.TabIndex = 7
        Me.labelCopies.Text = "選択したレコード"
        Me.labelCopies.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'buttonOK
        '
        Me.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOK.Location = New System.Drawing.Point(320, 285)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(80, 21)
        Me.buttonOK.TabIndex = 3
        Me.buttonOK.Text = "OK(&O)"
        '
        'labelCollate
        '
        Me.labelCollate.Location = New System.Drawing.Point(20, 25)
        Me.labelCollate.Name = "labelCollate"
        Me.labelCollate.Size = New System.Drawing.Size(105, 12)
        Me.labelCollate.TabIndex = 0
        Me.labelCollate.Text = "部単位で印刷(C):"
        Me.labelCollate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkCollate
        '
        Me.checkCollate.Enabled = False
        Me.checkCollate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.checkCollate.Location = New System.Drawing.Point(20, 50)
        Me.checkCollate.Name = "checkCollate"
        Me.checkCollate.Size = New System.Drawing.Size(140, 18)
        Me.checkCollate.TabIndex = 2
        Me.checkCollate.Text = "1,2,3 1,2,3 1,2,3(&T)"
        '
        'groupRange
        '
        Me.groupRange.Controls.Add(Me.radioCurrentPage)
        Me.groupRange.Controls.Add(Me.labelTo)
        Me.groupRange.Controls.Add(Me.labelFrom)
        Me.groupRange.Controls.Add(Me.textToPage)
        Me.groupRange.Controls.Add(Me.labelTigme)
        Me.groupRange.Controls.Add(Me.textFromPage)
        Me.groupRange.Controls.Add(Me.radioAllPages)
        Me.groupRange.Controls.Add(Me.labelCopies)
        Me.groupRange.Controls.Add(Me.radioSomePages)
        Me.groupRange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupRange.Location = New System.Drawing.Point(15, 140)
        Me.groupRange.Name = "groupRange"
        Me.groupRange.Size = New System.Drawing.Size(260, 133)
        Me.groupRange.TabIndex = 1
        Me.groupRange.TabStop = False
        Me.groupRange.Text = "印刷範囲"
        '
        'radioCurrentPage
        '
        Me.radioCurrentPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioCurrentPage.Location = New System.Drawing.Point(20, 100)
        Me.radioCurrentPage.Name = "radioCurrentPage"
        Me.radioCurrentPage.Size = New System.Drawing.Size(200, 16)
        Me.radioCurrentPage.TabIndex = 8
        Me.radioCurrentPage.Text = "すべてのビュー(L)"
        '
        'radioSomePages
        '
        Me.radioSomePages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioSomePages.Location = New System.Drawing.Point(20, 50)
        Me.radioSomePages.Name = "radioSomePages"
        Me.radioSomePages.Size = New System.Drawing.Size(100, 16)
        Me.radioSomePages.TabIndex = 1
        Me.radioSomePages.Text = "ページ指定"
        '
        'pictureBox4
        '
        Me.pictureBox4.Image = CType(resources.GetObject("pictureBox4.Image"), System.Drawing.Image)
        Me.pictureBox4.Location = New System.Drawing.Point(40, 70)
        Me.pictureBox4.Name = "pictureBox4"
        Me.pictureBox4.Size = New System.Drawing.Size(100, 38)
        Me.pictureBox4.TabIndex = 5
        Me.pictureBox4.TabStop = False
        '
        'groupCopies
        '
        Me.groupCopies.Controls.Add(Me.pictureBox4)
        Me.groupCopies.Controls.Add(Me.numericCopies)
        Me.groupCopies.Controls.Add(Me.labelCollate)
        Me.groupCopies.Controls.Add(Me.checkCollate)
        Me.groupCopies.Controls.Add(Me.pictureBox2)
        Me.groupCopies.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupCopies.Location = New System.Drawing.Point(290, 140)
        Me.groupCopies.Name = "groupCopies"
        Me.groupCopies.Size = New System.Drawing.Size(200, 133)
        Me.groupCopies.TabIndex = 2
        Me.groupCopies.TabStop = False
        Me.groupCopies.Text = "部数"
        '
        'numericCopies
        '
        Me.numericCopies.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numericCopies.Location = New System.Drawing.Point(130, 22)
        Me.numericCopies.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numericCopies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numericCopies.Name = "numericCopies"
        Me.numericCopies.Size = New System.Drawing.Size(50, 19)
        Me.numericCopies.TabIndex = 1
        Me.numericCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = CType(resources.GetObject("pictureBox2.Image"), System.Drawing.Image)
        Me.pictureBox2.Location = New System.Drawing.Point(40, 70)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(100, 38)
        Me.pictureBox2.TabIndex = 5
        Me.pictureBox2.TabStop = False
        Me.pictureBox2.Visible = False
        '
        'comboPrinterName
        '
        Me.comboPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboPrinterName.Location = New System.Drawing.Point(95, 21)
        Me.comboPrinterName.Name = "comboPrinterName"
        Me.comboPrinterName.Size = New System.Drawing.Size(250, 20)
        Me.comboPrinterName.TabIndex = 1
        '
        'labelPrinterName
        '
        Me.labelPrinterName.Location = New System.Drawing.Point(20, 25)
        Me.labelPrinterName.Name = "labelPrinterName"
        Me.labelPrinterName.Size = New System.Drawing.Size(70, 12)
        Me.labelPrinterName.TabIndex = 0
        Me.labelPrinterName.Text = "名前(N)"
        '
        'labelPrinterPort
        '
        Me.labelPrinterPort.Location = New System.Drawing.Point(20, 48)
        Me.labelPrinterPort.Name = "labelPrinterPort"
        Me.labelPrinterPort.Size = New System.Drawing.Size(70, 12)
        Me.labelPrinterPort.TabIndex = 2
        Me.labelPrinterPort.Text = "場所:"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.checkPrintToFile)
        Me.groupBox1.Controls.Add(Me.buttonProperty)
        Me.groupBox1.Controls.Add(Me.comboPrinterName)
        Me.groupBox1.Controls.Add(Me.labelPrinterName)
        Me.groupBox1.Controls.Add(Me.labelPrinterPort)
        Me.groupBox1.Controls.Add(Me.labelPaperSizeDescription)
        Me.groupBox1.Controls.Add(Me.labelPaperSourceDescription)
        Me.groupBox1.Controls.Add(Me.labelPaperKindDescription)
        Me.groupBox1.Controls.Add(Me.labelPaperKind)
        Me.groupBox1.Controls.Add(Me.labelPaperSource)
        Me.groupBox1.Controls.Add(Me.labelPaperSize)
        Me.groupBox1.Controls.Add(Me.labelPrinterbState)
        Me.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBox1.Location = New System.Drawing.Point(15, 10)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(475, 120)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "プリンタ"
        '
        'checkPrintToFile
        '
        Me.checkPrintToFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.checkPrintToFile.Location = New System.Drawing.Point(355, 90)
        Me.checkPrintToFile.Name = "checkPrintToFile"
        Me.checkPrintToFile.Size = New System.Drawing.Size(115, 18)
        Me.checkPrintToFile.TabIndex = 11
        Me.checkPrintToFile.Text = "ファイルへ出力(I)"
        '
        'buttonProperty
        '
        Me.buttonProperty.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonProperty.Location = New System.Drawing.Point(355, 21)
        Me.buttonProperty.Name = "buttonProperty"
        Me.buttonProperty.Size = New System.Drawing.Size(100, 21)
        Me.buttonProperty.TabIndex = 10
        Me.buttonProperty.Text = "プロパティ(&Z)..."
        '
        'labelPaperSizeDescription
        '
        Me.labelPaperSizeDescription.Location = New System.Drawing.Point(20, 63)
        Me.labelPaperSizeDescription.Name = "labelPaperSizeDescription"
        Me.labelPaperSizeDescription.Size = New System.Drawing.Size(70, 12)
        Me.labelPaperSizeDescription.TabIndex = 4
        Me.labelPaperSizeDescription.Text = "用紙サイズ:"
        '
        'labelPaperSourceDescription
        '
        Me.labelPaperSourceDescription.Location = New System.Drawing.Point(20, 78)
        Me.labelPaperSourceDescription.Name = "labelPaperSourceDescription"
        Me.labelPaperSourceDescription.Size = New System.Drawing.Size(70, 12)
        Me.labelPaperSourceDescription.TabIndex = 6
        Me.labelPaperSourceDescription.Text = "給紙元:"
        '
        'labelPaperKindDescription
        '
        Me.labelPaperKindDescription.Location = New System.Drawing.Point(20, 93)
        Me.labelPaperKindDescription.Name = "labelPaperKindDescription"
        Me.labelPaperKindDescription.Size = New System.Drawing.Size(70, 12)
        Me.labelPaperKindDescription.TabIndex = 8
        Me.labelPaperKindDescription.Text = "用紙種類:"
        '
        'labelPaperKind
        '
        Me.labelPaperKind.Location = New System.Drawing.Point(95, 63)
        Me.labelPaperKind.Name = "labelPaperKind"
        Me.labelPaperKind.Size = New System.Drawing.Size(355, 12)
        Me.labelPaperKind.TabIndex = 5
        '
        'labelPaperSource
        '
        Me.labelPaperSource.Location = New System.Drawing.Point(95, 93)
        Me.labelPaperSource.Name = "labelPaperSource"
        Me.labelPaperSource.Size = New System.Drawing.Size(245, 12)
        Me.labelPaperSource.TabIndex = 9
        '
        'labelPaperSize
        '
        Me.labelPaperSize.Location = New System.Drawing.Point(95, 78)
        Me.labelPaperSize.Name = "labelPaperSize"
        Me.labelPaperSize.Size = New System.Drawing.Size(355, 12)
        Me.labelPaperSize.TabIndex = 7
        '
        'labelPrinterbState
        '
        Me.labelPrinterbState.Location = New System.Drawing.Point(95, 48)
        Me.labelPrinterbState.Name = "labelPrinterbState"
        Me.labelPrinterbState.Size = New System.Drawing.Size(355, 12)
        Me.labelPrinterbState.TabIndex = 3
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonCancel.Location = New System.Drawing.Point(410, 285)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(80, 21)
        Me.buttonCancel.TabIndex = 4
        Me.buttonCancel.Text = "キャンセル"
        '
        'FormPrintDialogEx
        '
        Me.AcceptButton = Me.buttonOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(504, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.groupRange)
        Me.Controls.Add(Me.groupCopies)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.buttonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrintDialogEx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷"
        Me.groupRange.ResumeLayout(False)
        Me.groupRange.PerformLayout()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupCopies.ResumeLayout(False)
        CType(Me.numericCopies, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#Region "デザイナで生成されました"
    Private labelTo As System.Windows.Forms.Label
    Private labelFrom As System.Windows.Forms.Label
    Private WithEvents textToPage As System.Windows.Forms.TextBox
    Private labelTigme As System.Windows.Forms.Label
    Private WithEvents textFromPage As System.Windows.Forms.TextBox
    Private WithEvents radioAllPages As System.Windows.Forms.RadioButton
    Private labelCopies As System.Windows.Forms.Label
    Private buttonOK As System.Windows.Forms.Button
    Private labelCollate As System.Windows.Forms.Label
    Private WithEvents checkCollate As System.Windows.Forms.CheckBox
    Private groupRange As System.Windows.Forms.GroupBox
    Private radioSomePages As System.Windows.Forms.RadioButton
    Private pictureBox4 As System.Windows.Forms.PictureBox
    Private groupCopies As System.Windows.Forms.GroupBox
    Private WithEvents numericCopies As System.Windows.Forms.NumericUpDown
    Private pictureBox2 As System.Windows.Forms.PictureBox
    Private WithEvents comboPrinterName As System.Windows.Forms.ComboBox
    Private labelPrinterName As System.Windows.Forms.Label
    Private labelPrinterPort As System.Windows.Forms.Label
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private checkPrintToFile As System.Windows.Forms.CheckBox
    Private WithEvents buttonProperty As System.Windows.Forms.Button
    Private labelPaperSizeDescription As System.Windows.Forms.Label
    Private labelPaperSourceDescription As System.Windows.Forms.Label
    Private labelPaperKindDescription As System.Windows.Forms.Label
    Private labelPaperKind As System.Windows.Forms.Label
    Private labelPaperSource As System.Windows.Forms.Label
    Private labelPaperSize As System.Windows.Forms.Label
    Private labelPrinterbState As System.Windows.Forms.Label
    Private buttonCancel As System.Windows.Forms.Button
    Private WithEvents radioCurrentPage As System.Windows.Forms.RadioButton
#End Region
End Class
