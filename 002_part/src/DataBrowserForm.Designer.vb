Partial Class DataBrowserForm
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components Is Nothing)) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer = Nothing

    ' Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    Private WithEvents awDbNavigate1 As RecordNavigator
    Private awSplitContainer1 As System.Windows.Forms.SplitContainer
    Private awListBoxCaptions As System.Windows.Forms.ListBox
    Private WithEvents awComboBoxEvidenceDelivery As System.Windows.Forms.ComboBox
    Private awLabelEvidenceDelivery As System.Windows.Forms.Label
    Private awLabelCheckDate As System.Windows.Forms.Label
    Private awTextBoxCheckDate As System.Windows.Forms.TextBox
    Private awTextBoxCaption As System.Windows.Forms.TextBox
    Private awTextBoxDescription As System.Windows.Forms.TextBox
    Private awLabelDescription As System.Windows.Forms.Label
    Private awLabelCaption As System.Windows.Forms.Label
    Private awLabelId As System.Windows.Forms.Label
    Private awTextBoxId As System.Windows.Forms.TextBox

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataBrowserForm))
        Me.awSplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.awListBoxCaptions = New System.Windows.Forms.ListBox()
        Me.awComboBoxEvidenceDelivery = New System.Windows.Forms.ComboBox()
        Me.awLabelEvidenceDelivery = New System.Windows.Forms.Label()
        Me.awLabelCheckDate = New System.Windows.Forms.Label()
        Me.awTextBoxCheckDate = New System.Windows.Forms.TextBox()
        Me.awTextBoxCaption = New System.Windows.Forms.TextBox()
        Me.awTextBoxDescription = New System.Windows.Forms.TextBox()
        Me.awLabelDescription = New System.Windows.Forms.Label()
        Me.awLabelCaption = New System.Windows.Forms.Label()
        Me.awLabelId = New System.Windows.Forms.Label()
        Me.awTextBoxId = New System.Windows.Forms.TextBox()
        Me.awDbNavigate1 = New RecordNavigator()
        Me.awSplitContainer1.Panel1.SuspendLayout()
        Me.awSplitContainer1.Panel2.SuspendLayout()
        Me.awSplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'awSplitContainer1
        '
        Me.awSplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.awSplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.awSplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.awSplitContainer1.Name = "awSplitContainer1"
        '
        'awSplitContainer1.Panel1
        '
        Me.awSplitContainer1.Panel1.Controls.Add(Me.awListBoxCaptions)
        Me.awSplitContainer1.Panel1MinSize = 150
        '
        'awSplitContainer1.Panel2
        '
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awComboBoxEvidenceDelivery)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awLabelEvidenceDelivery)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awLabelCheckDate)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awTextBoxCheckDate)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awTextBoxCaption)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awTextBoxDescription)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awLabelDescription)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awLabelCaption)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awLabelId)
        Me.awSplitContainer1.Panel2.Controls.Add(Me.awTextBoxId)
        Me.awSplitContainer1.Size = New System.Drawing.Size(592, 398)
        Me.awSplitContainer1.SplitterDistance = 203
        Me.awSplitContainer1.SplitterWidth = 1
        Me.awSplitContainer1.TabIndex = 1
        Me.awSplitContainer1.TabStop = False
        '
        'awListBoxCaptions
        '
        Me.awListBoxCaptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.awListBoxCaptions.ItemHeight = 12
        Me.awListBoxCaptions.Location = New System.Drawing.Point(15, 15)
        Me.awListBoxCaptions.Name = "awListBoxCaptions"
        Me.awListBoxCaptions.ScrollAlwaysVisible = True
        Me.awListBoxCaptions.Size = New System.Drawing.Size(173, 364)
        Me.awListBoxCaptions.TabIndex = 0
        Me.awListBoxCaptions.TabStop = False
        Me.awListBoxCaptions.Tag = String.Empty
        '
        'awComboBoxEvidenceDelivery
        '
        Me.awComboBoxEvidenceDelivery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.awComboBoxEvidenceDelivery.BackColor = System.Drawing.SystemColors.Window
        Me.awComboBoxEvidenceDelivery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.awComboBoxEvidenceDelivery.ForeColor = System.Drawing.SystemColors.WindowText
        Me.awComboBoxEvidenceDelivery.Location = New System.Drawing.Point(110, 89)
        Me.awComboBoxEvidenceDelivery.Name = "awComboBoxEvidenceDelivery"
        Me.awComboBoxEvidenceDelivery.Size = New System.Drawing.Size(260, 20)
        Me.awComboBoxEvidenceDelivery.TabIndex = 7
        Me.awComboBoxEvidenceDelivery.TabStop = False
        '
        'awLabelEvidenceDelivery
        '
        Me.awLabelEvidenceDelivery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.awLabelEvidenceDelivery.Location = New System.Drawing.Point(15, 90)
        Me.awLabelEvidenceDelivery.Name = "awLabelEvidenceDelivery"
        Me.awLabelEvidenceDelivery.Size = New System.Drawing.Size(90, 19)
        Me.awLabelEvidenceDelivery.TabIndex = 6
        Me.awLabelEvidenceDelivery.Text = "証拠資料提示情報 : "
        Me.awLabelEvidenceDelivery.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'awLabelCheckDate
        '
        Me.awLabelCheckDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.awLabelCheckDate.Location = New System.Drawing.Point(15, 115)
        Me.awLabelCheckDate.Name = "awLabelCheckDate"
        Me.awLabelCheckDate.Size = New System.Drawing.Size(90, 19)
        Me.awLabelCheckDate.TabIndex = 8
        Me.awLabelCheckDate.Text = "告知日 : "
        Me.awLabelCheckDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'awTextBoxCheckDate
        '
        Me.awTextBoxCheckDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.awTextBoxCheckDate.BackColor = System.Drawing.SystemColors.Window
        Me.awTextBoxCheckDate.Location = New System.Drawing.Point(110, 115)
        Me.awTextBoxCheckDate.Name = "awTextBoxCheckDate"
        Me.awTextBoxCheckDate.ReadOnly = True
        Me.awTextBoxCheckDate.Size = New System.Drawing.Size(261, 19)
        Me.awTextBoxCheckDate.TabIndex = 9
        Me.awTextBoxCheckDate.TabStop = False
        '
        'awTextBoxCaption
        '
        Me.awTextBoxCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.awTextBoxCaption.Location = New System.Drawing.Point(110, 40)
        Me.awTextBoxCaption.Name = "awTextBoxCaption"
        Me.awTextBoxCaption.Size = New System.Drawing.Size(261, 19)
        Me.awTextBoxCaption.TabIndex = 3
        Me.awTextBoxCaption.Tag = String.Empty
        '
        'awTextBoxDescription
        '
        Me.awTextBoxDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.awTextBoxDescription.BackColor = System.Drawing.SystemColors.Window
        Me.awTextBoxDescription.Location = New System.Drawing.Point(110, 15)
        Me.awTextBoxDescription.Name = "awTextBoxDescription"
        Me.awTextBoxDescription.ReadOnly = True
        Me.awTextBoxDescription.Size = New System.Drawing.Size(261, 19)
        Me.awTextBoxDescription.TabIndex = 1
        Me.awTextBoxDescription.TabStop = False
        Me.awTextBoxDescription.Tag = String.Empty
        '
        'awLabelDescription
        '
        Me.awLabelDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.awLabelDescription.Location = New System.Drawing.Point(15, 40)
        Me.awLabelDescription.Name = "awLabelDescription"
        Me.awLabelDescription.Size = New System.Drawing.Size(90, 19)
        Me.awLabelDescription.TabIndex = 2
        Me.awLabelDescription.Text = "項目表示 : "
        Me.awLabelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'awLabelCaption
        '
        Me.awLabelCaption.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.awLabelCaption.Location = New System.Drawing.Point(15, 65)
        Me.awLabelCaption.Name = "awLabelCaption"
        Me.awLabelCaption.Size = New System.Drawing.Size(90, 19)
        Me.awLabelCaption.TabIndex = 4
        Me.awLabelCaption.Text = "項目名 : "
        Me.awLabelCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'awLabelId
        '
        Me.awLabelId.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.awLabelId.Location = New System.Drawing.Point(15, 15)
        Me.awLabelId.Name = "awLabelId"
        Me.awLabelId.Size = New System.Drawing.Size(90, 19)
        Me.awLabelId.TabIndex = 0
        Me.awLabelId.Text = "識別番号 : "
        Me.awLabelId.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'awTextBoxId
        '
        Me.awTextBoxId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.awTextBoxId.Location = New System.Drawing.Point(110, 65)
        Me.awTextBoxId.Name = "awTextBoxId"
        Me.awTextBoxId.Size = New System.Drawing.Size(261, 19)
        Me.awTextBoxId.TabIndex = 5
        Me.awTextBoxId.Tag = String.Empty
        '
        'awDbNavigate1
        '
        Me.awDbNavigate1.SetPosition(-1)
        Me.awDbNavigate1.Location = New System.Drawing.Point(0, 0)
        Me.awDbNavigate1.Name = "awDbNavigate1"
        Me.awDbNavigate1.SetListBox(Nothing)
        Me.awDbNavigate1.SetCountText(StringTable.GetString(-1499412800))
        Me.awDbNavigate1.SetRowNumberText(StringTable.GetString(-1499412800))
        Me.awDbNavigate1.SetBaseFilter(String.Empty)
        Me.awDbNavigate1.SetSearchText(String.Empty)
        Me.awDbNavigate1.Size = New System.Drawing.Size(592, 25)
        Me.awDbNavigate1.SetSortChecked(False)
        Me.awDbNavigate1.SetSortExpression(String.Empty)
        Me.awDbNavigate1.TabIndex = 0
        '
        'Z_Exposure
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(592, 423)
        Me.Controls.Add(Me.awSplitContainer1)
        Me.Controls.Add(Me.awDbNavigate1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Z_Exposure"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Z_Exposure"
        Me.awSplitContainer1.Panel1.ResumeLayout(False)
        Me.awSplitContainer1.Panel2.ResumeLayout(False)
        Me.awSplitContainer1.Panel2.PerformLayout()
        Me.awSplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
