Partial Public NotInheritable Class AddressLookupForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer = Nothing

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(AddressLookupForm))
        Me.listBoxPointIndex = New System.Windows.Forms.ListBox()
        Me.splitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.labelMailAddress2 = New System.Windows.Forms.Label()
        Me.labelMailAddress1 = New System.Windows.Forms.Label()
        Me.labelDialupPass = New System.Windows.Forms.Label()
        Me.labelKana = New System.Windows.Forms.Label()
        Me.labelAddressDetail = New System.Windows.Forms.Label()
        Me.labelAddress = New System.Windows.Forms.Label()
        Me.buttonGetYubin = New System.Windows.Forms.Button()
        Me.labelYubin = New System.Windows.Forms.Label()
        Me.textBoxYubinBangou = New System.Windows.Forms.TextBox()
        Me.labelTel = New System.Windows.Forms.Label()
        Me.comboItem1 = New System.Windows.Forms.ComboBox()
        Me.labelFax = New System.Windows.Forms.Label()
        Me.labelMemo = New System.Windows.Forms.Label()
        Me.textBoxSei = New System.Windows.Forms.TextBox()
        Me.textBoxMemo = New System.Windows.Forms.TextBox()
        Me.labelGuid = New System.Windows.Forms.Label()
        Me.textBoxMei = New System.Windows.Forms.TextBox()
        Me.textBoxPointCard = New System.Windows.Forms.TextBox()
        Me.labelSei = New System.Windows.Forms.Label()
        Me.textBoxGuid = New System.Windows.Forms.TextBox()
        Me.comboBoxEditorPc = New System.Windows.Forms.ComboBox()
        Me.labelEditorPc = New System.Windows.Forms.Label()
        Me.textBoxAddress = New System.Windows.Forms.TextBox()
        Me.comboItem2 = New System.Windows.Forms.ComboBox()
        Me.comboItem3 = New System.Windows.Forms.ComboBox()
        Me.textBoxPointRegistNo = New System.Windows.Forms.TextBox()
        Me.textBoxPointUiewDomain = New System.Windows.Forms.TextBox()
        Me.textBoxPointFtpDomain = New System.Windows.Forms.TextBox()
        Me.textBoxDialupPass = New System.Windows.Forms.TextBox()
        Me.textBoxMailAddress1 = New System.Windows.Forms.TextBox()
        Me.textBoxMailAddress2 = New System.Windows.Forms.TextBox()
        Me.buttonGetAddress = New System.Windows.Forms.Button()
        Me.buttonMail1 = New System.Windows.Forms.Button()
        Me.buttonMail2 = New System.Windows.Forms.Button()
        Me.buttonWeb = New System.Windows.Forms.Button()
        Me.labelPointIndex = New System.Windows.Forms.Label()
        Me.labelMobileTel = New System.Windows.Forms.Label()
        Me.labelPointUiewDomain = New System.Windows.Forms.Label()
        Me.labelPointFtpDomain = New System.Windows.Forms.Label()
        Me.textBoxAddress2 = New System.Windows.Forms.TextBox()
        Me.toolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.buttonList = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSplitButtonPreview = New System.Windows.Forms.ToolStripSplitButton()
        Me.toolStripMenuItemPointIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItemDialupIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItemMailIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItemWebIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.buttonPrint = New System.Windows.Forms.ToolStripButton()
        Me.awDbNavigate1 = New RecordNavigator()
        Me.splitContainerMain.Panel1.SuspendLayout()
        Me.splitContainerMain.Panel2.SuspendLayout()
        Me.splitContainerMain.SuspendLayout()
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        Me.listBoxPointIndex.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.listBoxPointIndex.ItemHeight = 12
        Me.listBoxPointIndex.Location = New Point(15, 15)
        Me.listBoxPointIndex.Name = "listBoxPointIndex"
        Me.listBoxPointIndex.ScrollAlwaysVisible = True
        Me.listBoxPointIndex.Size = New Size(173, 436)
        Me.listBoxPointIndex.TabIndex = 0
        Me.listBoxPointIndex.TabStop = False
        Me.listBoxPointIndex.Tag = String.Empty
        Me.splitContainerMain.BorderStyle = BorderStyle.Fixed3D
        Me.splitContainerMain.IsSplitterFixed = True
        Me.splitContainerMain.Location = New Point(0, 25)
        Me.splitContainerMain.Name = "splitContainer"
        Me.splitContainerMain.Panel1.Controls.Add(Me.listBoxPointIndex)
        Me.splitContainerMain.Panel1MinSize = 150
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelMailAddress2)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelMailAddress1)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelDialupPass)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelKana)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelAddressDetail)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelAddress)
        Me.splitContainerMain.Panel2.Controls.Add(Me.buttonGetYubin)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelYubin)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxYubinBangou)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelTel)
        Me.splitContainerMain.Panel2.Controls.Add(Me.comboItem1)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelFax)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelMemo)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxSei)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxMemo)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelGuid)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxMei)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxPointCard)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelSei)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxGuid)
        Me.splitContainerMain.Panel2.Controls.Add(Me.comboBoxEditorPc)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelEditorPc)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxAddress)
        Me.splitContainerMain.Panel2.Controls.Add(Me.comboItem2)
        Me.splitContainerMain.Panel2.Controls.Add(Me.comboItem3)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxPointRegistNo)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxPointUiewDomain)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxPointFtpDomain)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxDialupPass)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxMailAddress1)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxMailAddress2)
        Me.splitContainerMain.Panel2.Controls.Add(Me.buttonGetAddress)
        Me.splitContainerMain.Panel2.Controls.Add(Me.buttonMail1)
        Me.splitContainerMain.Panel2.Controls.Add(Me.buttonMail2)
        Me.splitContainerMain.Panel2.Controls.Add(Me.buttonWeb)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelPointIndex)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelMobileTel)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelPointUiewDomain)
        Me.splitContainerMain.Panel2.Controls.Add(Me.labelPointFtpDomain)
        Me.splitContainerMain.Panel2.Controls.Add(Me.textBoxAddress2)
        Me.splitContainerMain.Size = New Size(703, 466)
        Me.splitContainerMain.SplitterDistance = 203
        Me.splitContainerMain.SplitterWidth = 1
        Me.splitContainerMain.TabIndex = 2
        Me.splitContainerMain.TabStop = False
        Me.labelMailAddress2.BorderStyle = BorderStyle.Fixed3D
        Me.labelMailAddress2.Location = New Point(15, 265)
        Me.labelMailAddress2.Name = "labelMailAddress2"
        Me.labelMailAddress2.Size = New Size(90, 19)
        Me.labelMailAddress2.TabIndex = 25
        Me.labelMailAddress2.Text = "メールアドレス2"
        Me.labelMailAddress2.TextAlign = ContentAlignment.MiddleCenter
        Me.labelMailAddress1.BorderStyle = BorderStyle.Fixed3D
        Me.labelMailAddress1.Location = New Point(15, 240)
        Me.labelMailAddress1.Name = "labelMailAddress1"
        Me.labelMailAddress1.Size = New Size(90, 19)
        Me.labelMailAddress1.TabIndex = 22
        Me.labelMailAddress1.Text = "メールアドレス1"
        Me.labelMailAddress1.TextAlign = ContentAlignment.MiddleCenter
        Me.labelDialupPass.BorderStyle = BorderStyle.Fixed3D
        Me.labelDialupPass.Location = New Point(15, 215)
        Me.labelDialupPass.Name = "labelDialupPass"
        Me.labelDialupPass.Size = New Size(90, 19)
        Me.labelDialupPass.TabIndex = 19
        Me.labelDialupPass.Text = "ダイアルアップＰＳ"
        Me.labelDialupPass.TextAlign = ContentAlignment.MiddleCenter
        Me.labelKana.BorderStyle = BorderStyle.Fixed3D
        Me.labelKana.Location = New Point(265, 40)
        Me.labelKana.Name = "labelKana"
        Me.labelKana.Size = New Size(65, 19)
        Me.labelKana.TabIndex = 4
        Me.labelKana.Text = "（カナ）"
        Me.labelKana.TextAlign = ContentAlignment.MiddleCenter
        Me.labelAddressDetail.BorderStyle = BorderStyle.Fixed3D
        Me.labelAddressDetail.Location = New Point(16, 90)
        Me.labelAddressDetail.Name = "labelAddress"
        Me.labelAddressDetail.Size = New Size(90, 44)
        Me.labelAddressDetail.TabIndex = 9
        Me.labelAddressDetail.Text = "建物名・部屋番号など"
        Me.labelAddressDetail.TextAlign = ContentAlignment.MiddleCenter
        Me.labelAddress.BorderStyle = BorderStyle.Fixed3D
        Me.labelAddress.Location = New Point(16, 65)
        Me.labelAddress.Name = "labelAddress"
        Me.labelAddress.Size = New Size(90, 19)
        Me.labelAddress.TabIndex = 6
        Me.labelAddress.Text = "番地"
        Me.labelAddress.TextAlign = ContentAlignment.MiddleCenter
        Me.buttonGetYubin.FlatStyle = FlatStyle.System
        Me.buttonGetYubin.Location = New Point(263, 64)
        Me.buttonGetYubin.Name = "buttonGetYubinBangou"
        Me.buttonGetYubin.Size = New Size(60, 21)
        Me.buttonGetYubin.TabIndex = 8
        Me.buttonGetYubin.TabStop = False
        Me.buttonGetYubin.Text = "取得"
        Me.toolTipMain.SetToolTip(Me.buttonGetYubin, "郵便番号から住所を取得します。")
        Me.labelYubin.BorderStyle = BorderStyle.Fixed3D
        Me.labelYubin.Location = New Point(15, 15)
        Me.labelYubin.Name = "labelYubin"
        Me.labelYubin.Size = New Size(90, 19)
        Me.labelYubin.TabIndex = 0
        Me.labelYubin.Text = "郵便番号"
        Me.labelYubin.TextAlign = ContentAlignment.MiddleCenter
        Me.textBoxYubinBangou.Location = New Point(109, 65)
        Me.textBoxYubinBangou.Name = "textBoxYubinBangou"
        Me.textBoxYubinBangou.Size = New Size(150, 19)
        Me.textBoxYubinBangou.TabIndex = 7
        Me.labelTel.BorderStyle = BorderStyle.Fixed3D
        Me.labelTel.Location = New Point(15, 316)
        Me.labelTel.Name = "labelTel"
        Me.labelTel.Size = New Size(90, 18)
        Me.labelTel.TabIndex = 30
        Me.labelTel.Text = "電話"
        Me.labelTel.TextAlign = ContentAlignment.MiddleCenter
        Me.comboItem1.Location = New Point(109, 290)
        Me.comboItem1.MaxDropDownItems = 20
        Me.comboItem1.Name = "comboBoxItem1"
        Me.comboItem1.Size = New Size(150, 20)
        Me.comboItem1.TabIndex = 29
        Me.labelFax.BorderStyle = BorderStyle.Fixed3D
        Me.labelFax.Location = New Point(15, 341)
        Me.labelFax.Name = "labelFax"
        Me.labelFax.Size = New Size(90, 19)
        Me.labelFax.TabIndex = 32
        Me.labelFax.Text = "FAX"
        Me.labelFax.TextAlign = ContentAlignment.MiddleCenter
        Me.labelMemo.BorderStyle = BorderStyle.Fixed3D
        Me.labelMemo.Location = New Point(15, 365)
        Me.labelMemo.Name = "labelMemo"
        Me.labelMemo.Size = New Size(90, 60)
        Me.labelMemo.TabIndex = 34
        Me.labelMemo.Text = "メモ・備考"
        Me.labelMemo.TextAlign = ContentAlignment.MiddleCenter
        Me.textBoxSei.Location = New Point(109, 40)
        Me.textBoxSei.Name = "textBoxSei"
        Me.textBoxSei.Size = New Size(150, 19)
        Me.textBoxSei.TabIndex = 3
        Me.textBoxSei.Tag = String.Empty
        Me.textBoxMemo.Location = New Point(109, 365)
        Me.textBoxMemo.Multiline = True
        Me.textBoxMemo.Name = "textBoxMemo"
        Me.textBoxMemo.ScrollBars = ScrollBars.Vertical
        Me.textBoxMemo.Size = New Size(375, 60)
        Me.textBoxMemo.TabIndex = 35
        Me.labelGuid.BorderStyle = BorderStyle.Fixed3D
        Me.labelGuid.Location = New Point(265, 432)
        Me.labelGuid.Name = "labelGuid"
        Me.labelGuid.Size = New Size(90, 19)
        Me.labelGuid.TabIndex = 38
        Me.labelGuid.Text = "GUID"
        Me.labelGuid.TextAlign = ContentAlignment.MiddleCenter
        Me.textBoxMei.Location = New Point(333, 40)
        Me.textBoxMei.Name = "textBoxMei"
        Me.textBoxMei.Size = New Size(150, 19)
        Me.textBoxMei.TabIndex = 5
        Me.textBoxMei.Tag = String.Empty
        Me.textBoxPointCard.BackColor = SystemColors.Window
        Me.textBoxPointCard.Location = New Point(109, 15)
        Me.textBoxPointCard.Name = "textBoxPointCard"
        Me.textBoxPointCard.ReadOnly = True
        Me.textBoxPointCard.Size = New Size(150, 19)
        Me.textBoxPointCard.TabIndex = 1
        Me.textBoxPointCard.TabStop = False
        Me.textBoxPointCard.Tag = String.Empty
        Me.labelSei.BorderStyle = BorderStyle.Fixed3D
        Me.labelSei.Location = New Point(15, 40)
        Me.labelSei.Name = "labelSei"
        Me.labelSei.Size = New Size(90, 19)
        Me.labelSei.TabIndex = 2
        Me.labelSei.Text = "氏名"
        Me.labelSei.TextAlign = ContentAlignment.MiddleCenter
        Me.textBoxGuid.BackColor = SystemColors.Window
        Me.textBoxGuid.ForeColor = SystemColors.WindowText
        Me.textBoxGuid.Location = New Point(358, 432)
        Me.textBoxGuid.Name = "textBoxGuid"
        Me.textBoxGuid.ReadOnly = True
        Me.textBoxGuid.Size = New Size(125, 19)
        Me.textBoxGuid.TabIndex = 39
        Me.textBoxGuid.TabStop = False
        Me.comboBoxEditorPc.BackColor = SystemColors.Window
        Me.comboBoxEditorPc.DropDownStyle = ComboBoxStyle.Simple
        Me.comboBoxEditorPc.ForeColor = SystemColors.WindowText
        Me.comboBoxEditorPc.Location = New Point(109, 431)
        Me.comboBoxEditorPc.Name = "comboBoxEditorPc"
        Me.comboBoxEditorPc.Size = New Size(150, 20)
        Me.comboBoxEditorPc.TabIndex = 37
        Me.comboBoxEditorPc.TabStop = False
        Me.labelEditorPc.BorderStyle = BorderStyle.Fixed3D
        Me.labelEditorPc.Location = New Point(15, 432)
        Me.labelEditorPc.Name = "labelEditorPc"
        Me.labelEditorPc.Size = New Size(90, 19)
        Me.labelEditorPc.TabIndex = 36
        Me.labelEditorPc.Text = "入力者PC名"
        Me.labelEditorPc.TextAlign = ContentAlignment.MiddleCenter
        Me.textBoxAddress.Location = New Point(109, 90)
        Me.textBoxAddress.Name = "textBoxAddress"
        Me.textBoxAddress.Size = New Size(310, 19)
        Me.textBoxAddress.TabIndex = 10
        Me.comboItem2.Location = New Point(109, 315)
        Me.comboItem2.MaxDropDownItems = 20
        Me.comboItem2.Name = "comboBoxItem2"
        Me.comboItem2.Size = New Size(150, 20)
        Me.comboItem2.TabIndex = 31
        Me.comboItem3.Location = New Point(109, 340)
        Me.comboItem3.MaxDropDownItems = 20
        Me.comboItem3.Name = "comboBoxItem3"
        Me.comboItem3.Size = New Size(150, 20)
        Me.comboItem3.TabIndex = 33
        Me.textBoxPointRegistNo.Location = New Point(109, 140)
        Me.textBoxPointRegistNo.Name = "textBoxPointRegistNo"
        Me.textBoxPointRegistNo.Size = New Size(150, 19)
        Me.textBoxPointRegistNo.TabIndex = 14
        Me.textBoxPointUiewDomain.Location = New Point(109, 165)
        Me.textBoxPointUiewDomain.Name = "textBoxPointUiewDomain"
        Me.textBoxPointUiewDomain.Size = New Size(150, 19)
        Me.textBoxPointUiewDomain.TabIndex = 16
        Me.textBoxPointFtpDomain.Location = New Point(109, 190)
        Me.textBoxPointFtpDomain.Name = "textBoxPointFtpDomain"
        Me.textBoxPointFtpDomain.Size = New Size(150, 19)
        Me.textBoxPointFtpDomain.TabIndex = 18
        Me.textBoxDialupPass.Location = New Point(109, 215)
        Me.textBoxDialupPass.Name = "textBoxDialupPass"
        Me.textBoxDialupPass.Size = New Size(310, 19)
        Me.textBoxDialupPass.TabIndex = 20
        Me.textBoxMailAddress1.Location = New Point(109, 240)
        Me.textBoxMailAddress1.Name = "textBoxMailAddress1"
        Me.textBoxMailAddress1.Size = New Size(310, 19)
        Me.textBoxMailAddress1.TabIndex = 23
        Me.textBoxMailAddress2.Location = New Point(109, 265)
        Me.textBoxMailAddress2.Name = "textBoxMailAddress2"
        Me.textBoxMailAddress2.Size = New Size(310, 19)
        Me.textBoxMailAddress2.TabIndex = 26
        Me.buttonGetAddress.FlatStyle = FlatStyle.System
        Me.buttonGetAddress.Location = New Point(423, 89)
        Me.buttonGetAddress.Name = "buttonGetAddress"
        Me.buttonGetAddress.Size = New Size(60, 44)
        Me.buttonGetAddress.TabIndex = 12
        Me.buttonGetAddress.TabStop = False
        Me.buttonGetAddress.Text = "取得"
        Me.toolTipMain.SetToolTip(Me.buttonGetAddress, "都道府県と郵便番号から住所を取得します。")
        Me.buttonMail1.FlatStyle = FlatStyle.System
        Me.buttonMail1.Location = New Point(423, 213)
        Me.buttonMail1.Name = "buttonMail1"
        Me.buttonMail1.Size = New Size(60, 21)
        Me.buttonMail1.TabIndex = 21
        Me.buttonMail1.TabStop = False
        Me.buttonMail1.Text = "Mail"
        Me.toolTipMain.SetToolTip(Me.buttonMail1, "メールソフトを起動してメールを送信します。")
        Me.buttonMail2.FlatStyle = FlatStyle.System
        Me.buttonMail2.Location = New Point(423, 238)
        Me.buttonMail2.Name = "buttonMail2"
        Me.buttonMail2.Size = New Size(60, 21)
        Me.buttonMail2.TabIndex = 24
        Me.buttonMail2.TabStop = False
        Me.buttonMail2.Text = "Mail"
        Me.toolTipMain.SetToolTip(Me.buttonMail2, "メールソフトを起動してメールを送信します。")
        Me.buttonWeb.FlatStyle = FlatStyle.System
        Me.buttonWeb.Location = New Point(423, 263)
        Me.buttonWeb.Name = "buttonWeb"
        Me.buttonWeb.Size = New Size(60, 21)
        Me.buttonWeb.TabIndex = 27
        Me.buttonWeb.TabStop = False
        Me.buttonWeb.Text = "Web"
        Me.toolTipMain.SetToolTip(Me.buttonWeb, "WEBブラウザを起動してホームページを表示します。")
        Me.labelPointIndex.BorderStyle = BorderStyle.Fixed3D
        Me.labelPointIndex.Location = New Point(15, 140)
        Me.labelPointIndex.Name = "labelPointIndex"
        Me.labelPointIndex.Size = New Size(90, 19)
        Me.labelPointIndex.TabIndex = 13
        Me.labelPointIndex.Text = "ポイントインデックス"
        Me.labelPointIndex.TextAlign = ContentAlignment.MiddleCenter
        Me.labelMobileTel.BorderStyle = BorderStyle.Fixed3D
        Me.labelMobileTel.Location = New Point(15, 291)
        Me.labelMobileTel.Name = "labelMobileTel"
        Me.labelMobileTel.Size = New Size(90, 18)
        Me.labelMobileTel.TabIndex = 28
        Me.labelMobileTel.Text = "携帯電話"
        Me.labelMobileTel.TextAlign = ContentAlignment.MiddleCenter
        Me.labelPointUiewDomain.BorderStyle = BorderStyle.Fixed3D
        Me.labelPointUiewDomain.Location = New Point(15, 165)
        Me.labelPointUiewDomain.Name = "labelPointUiewDomain"
        Me.labelPointUiewDomain.Size = New Size(90, 19)
        Me.labelPointUiewDomain.TabIndex = 15
        Me.labelPointUiewDomain.Text = "ポイントユーストバイ"
        Me.labelPointUiewDomain.TextAlign = ContentAlignment.MiddleCenter
        Me.labelPointFtpDomain.BorderStyle = BorderStyle.Fixed3D
        Me.labelPointFtpDomain.Location = New Point(15, 190)
        Me.labelPointFtpDomain.Name = "labelPointFtpDomain"
        Me.labelPointFtpDomain.Size = New Size(90, 19)
        Me.labelPointFtpDomain.TabIndex = 17
        Me.labelPointFtpDomain.Text = "ポイントFTPドメイン"
        Me.labelPointFtpDomain.TextAlign = ContentAlignment.MiddleCenter
        Me.textBoxAddress2.Location = New Point(109, 115)
        Me.textBoxAddress2.Name = "textBoxAddress2"
        Me.textBoxAddress2.Size = New Size(310, 19)
        Me.textBoxAddress2.TabIndex = 11
        Me.toolStrip1.Dock = DockStyle.None
        Me.toolStrip1.GripStyle = ToolStripGripStyle.Hidden
        Me.toolStrip1.Items.AddRange(New ToolStripItem() {Me.separator1, Me.buttonList, Me.toolStripSplitButtonPreview, Me.buttonPrint})
        Me.toolStrip1.Location = New Point(487, 0)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.RenderMode = ToolStripRenderMode.System
        Me.toolStrip1.Size = New Size(87, 25)
        Me.toolStrip1.TabIndex = 1
        Me.toolStrip1.Text = "toolStrip1"
        Me.separator1.Name = "Separator1"
        Me.separator1.Size = New Size(6, 25)
        Me.buttonList.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.buttonList.Image = CType(resources.GetObject("buttonList.Image"), System.Drawing.Image)
        Me.buttonList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonList.Name = "buttonList"
        Me.buttonList.Size = New Size(23, 22)
        Me.buttonList.ToolTipText = "リスト画面"
        Me.toolStripSplitButtonPreview.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.toolStripSplitButtonPreview.DropDownItems.AddRange(New ToolStripItem() {Me.toolStripMenuItemPointIndex, Me.toolStripMenuItemDialupIndex, Me.toolStripMenuItemMailIndex, Me.toolStripMenuItemWebIndex})
        Me.toolStripSplitButtonPreview.Image = CType(resources.GetObject("toolStripSplitButtonPreview.Image"), System.Drawing.Image)
        Me.toolStripSplitButtonPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripSplitButtonPreview.Name = "toolStripSplitButtonPreview"
        Me.toolStripSplitButtonPreview.Size = New Size(32, 22)
        Me.toolStripSplitButtonPreview.ToolTipText = "プレビュー(ドロップダウンメニュー)"
        Me.toolStripMenuItemPointIndex.DisplayStyle = ToolStripItemDisplayStyle.Text
        Me.toolStripMenuItemPointIndex.Name = "toolStripMenuItemPointIndex"
        Me.toolStripMenuItemPointIndex.Size = New Size(455, 22)
        Me.toolStripMenuItemPointIndex.Text = "ポイントインデックス(&I)"
        Me.toolStripMenuItemDialupIndex.DisplayStyle = ToolStripItemDisplayStyle.Text
        Me.toolStripMenuItemDialupIndex.Name = "toolStripMenuItemDialupIndex"
        Me.toolStripMenuItemDialupIndex.Size = New Size(455, 22)
        Me.toolStripMenuItemDialupIndex.Text = "ダイアルアップIDプロバイダ別インデックス(&D)"
        Me.toolStripMenuItemMailIndex.DisplayStyle = ToolStripItemDisplayStyle.Text
        Me.toolStripMenuItemMailIndex.Name = "toolStripMenuItemMailIndex"
        Me.toolStripMenuItemMailIndex.Size = New Size(455, 22)
        Me.toolStripMenuItemMailIndex.Text = "メールアドレスインデックス(&M)"
        Me.toolStripMenuItemWebIndex.DisplayStyle = ToolStripItemDisplayStyle.Text
        Me.toolStripMenuItemWebIndex.Name = "toolStripMenuItemWebIndex"
        Me.toolStripMenuItemWebIndex.Size = New Size(455, 22)
        Me.toolStripMenuItemWebIndex.Text = "WEBURLインデックス(&W)"
        Me.buttonPrint.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.buttonPrint.Image = CType(resources.GetObject("buttonPrint.Image"), System.Drawing.Image)
        Me.buttonPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonPrint.Name = "buttonPrint"
        Me.buttonPrint.Size = New Size(23, 22)
        Me.buttonPrint.ToolTipText = "印刷"
        Me.awDbNavigate1.SetPosition(-1)
        Me.awDbNavigate1.Location = New Point(0, 0)
        Me.awDbNavigate1.Name = "awFormDbNavigate1"
        Me.awDbNavigate1.SetListBox(Nothing)
        Me.awDbNavigate1.SetCountText("0")
        Me.awDbNavigate1.SetRowNumberText("0")
        Me.awDbNavigate1.SetBaseFilter(String.Empty)
        Me.awDbNavigate1.SetSearchText(String.Empty)
        Me.awDbNavigate1.Size = New Size(704, 25)
        Me.awDbNavigate1.SetSortChecked(False)
        Me.awDbNavigate1.SetSortExpression(String.Empty)
        Me.awDbNavigate1.TabIndex = 0
        Me.AutoScaleMode = AutoScaleMode.None
        Me.ClientSize = New Size(704, 492)
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.awDbNavigate1)
        Me.Controls.Add(Me.splitContainerMain)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "formPointEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "ポイントエディター"
        Me.splitContainerMain.Panel1.ResumeLayout(False)
        Me.splitContainerMain.Panel2.ResumeLayout(False)
        Me.splitContainerMain.Panel2.PerformLayout()
        Me.splitContainerMain.ResumeLayout(False)
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private WithEvents awDbNavigate1 As RecordNavigator
    Private listBoxPointIndex As System.Windows.Forms.ListBox
    Private splitContainerMain As System.Windows.Forms.SplitContainer
    Private labelMailAddress2 As System.Windows.Forms.Label
    Private labelMailAddress1 As System.Windows.Forms.Label
    Private labelDialupPass As System.Windows.Forms.Label
    Private labelKana As System.Windows.Forms.Label
    Private labelAddressDetail As System.Windows.Forms.Label
    Private labelAddress As System.Windows.Forms.Label
    Private WithEvents buttonGetYubin As System.Windows.Forms.Button
    Private toolTipMain As System.Windows.Forms.ToolTip
    Private labelYubin As System.Windows.Forms.Label
    Private textBoxYubinBangou As System.Windows.Forms.TextBox
    Private labelTel As System.Windows.Forms.Label
    Private WithEvents comboItem1 As System.Windows.Forms.ComboBox
    Private labelFax As System.Windows.Forms.Label
    Private labelMemo As System.Windows.Forms.Label
    Private textBoxSei As System.Windows.Forms.TextBox
    Private textBoxMemo As System.Windows.Forms.TextBox
    Private labelGuid As System.Windows.Forms.Label
    Private textBoxMei As System.Windows.Forms.TextBox
    Private textBoxPointCard As System.Windows.Forms.TextBox
    Private labelSei As System.Windows.Forms.Label
    Private textBoxGuid As System.Windows.Forms.TextBox
    Private comboBoxEditorPc As System.Windows.Forms.ComboBox
    Private labelEditorPc As System.Windows.Forms.Label
    Private textBoxAddress As System.Windows.Forms.TextBox
    Private WithEvents comboItem2 As System.Windows.Forms.ComboBox
    Private WithEvents comboItem3 As System.Windows.Forms.ComboBox
    Private textBoxPointRegistNo As System.Windows.Forms.TextBox
    Private textBoxPointUiewDomain As System.Windows.Forms.TextBox
    Private textBoxPointFtpDomain As System.Windows.Forms.TextBox
    Private textBoxDialupPass As System.Windows.Forms.TextBox
    Private textBoxMailAddress1 As System.Windows.Forms.TextBox
    Private textBoxMailAddress2 As System.Windows.Forms.TextBox
    Private WithEvents buttonGetAddress As System.Windows.Forms.Button
    Private WithEvents buttonMail1 As System.Windows.Forms.Button
    Private WithEvents buttonMail2 As System.Windows.Forms.Button
    Private WithEvents buttonWeb As System.Windows.Forms.Button
    Private labelPointIndex As System.Windows.Forms.Label
    Private labelMobileTel As System.Windows.Forms.Label
    Private labelPointUiewDomain As System.Windows.Forms.Label
    Private labelPointFtpDomain As System.Windows.Forms.Label
    Private textBoxAddress2 As System.Windows.Forms.TextBox
    Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip
    Private separator1 As System.Windows.Forms.ToolStripSeparator
    Private buttonList As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSplitButtonPreview As System.Windows.Forms.ToolStripSplitButton
    Private buttonPrint As System.Windows.Forms.ToolStripButton
    Private toolStripMenuItemPointIndex As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItemDialupIndex As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItemMailIndex As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItemWebIndex As System.Windows.Forms.ToolStripMenuItem

End Class
