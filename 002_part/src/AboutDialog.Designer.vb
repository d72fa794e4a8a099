Partial Class AboutDialog
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer = Nothing
    Private buttonOk As System.Windows.Forms.Button
    Private pictureIcon As System.Windows.Forms.PictureBox
    Private labelTitle As System.Windows.Forms.Label
    Private textMessage As System.Windows.Forms.TextBox
    Private WithEvents linkUrl As System.Windows.Forms.LinkLabel

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()

        Me.buttonOk = New System.Windows.Forms.Button()
        Me.pictureIcon = New System.Windows.Forms.PictureBox()
        Me.labelTitle = New System.Windows.Forms.Label()
        Me.textMessage = New System.Windows.Forms.TextBox()
        Me.linkUrl = New System.Windows.Forms.LinkLabel()
        CType(Me.pictureIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pictureIcon
        '
        Me.pictureIcon.Location = New System.Drawing.Point(15, 15)
        Me.pictureIcon.Name = "pictureIcon"
        Me.pictureIcon.Size = New System.Drawing.Size(32, 32)
        Me.pictureIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictureIcon.TabIndex = 0
        Me.pictureIcon.TabStop = False
        '
        'labelTitle
        '
        Me.labelTitle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Me.labelTitle.Location = New System.Drawing.Point(60, 15)
        Me.labelTitle.Name = "labelTitle"
        Me.labelTitle.Size = New System.Drawing.Size(325, 32)
        Me.labelTitle.TabIndex = 1
        Me.labelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textMessage
        '
        Me.textMessage.Location = New System.Drawing.Point(60, 55)
        Me.textMessage.Multiline = True
        Me.textMessage.Name = "textMessage"
        Me.textMessage.ReadOnly = True
        Me.textMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textMessage.Size = New System.Drawing.Size(325, 160)
        Me.textMessage.TabIndex = 2
        Me.textMessage.TabStop = False
        '
        'linkUrl
        '
        Me.linkUrl.Location = New System.Drawing.Point(60, 223)
        Me.linkUrl.Name = "linkUrl"
        Me.linkUrl.Size = New System.Drawing.Size(325, 19)
        Me.linkUrl.TabIndex = 3
        Me.linkUrl.TabStop = True
        Me.linkUrl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'buttonOk
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.Location = New System.Drawing.Point(305, 252)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(80, 23)
        Me.buttonOk.TabIndex = 4
        Me.buttonOk.Text = "OK"
        Me.buttonOk.UseVisualStyleBackColor = True
        '
        'AboutDialog
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonOk
        Me.ClientSize = New System.Drawing.Size(400, 288)
        Me.ControlBox = False
        Me.Controls.Add(Me.pictureIcon)
        Me.Controls.Add(Me.labelTitle)
        Me.Controls.Add(Me.textMessage)
        Me.Controls.Add(Me.linkUrl)
        Me.Controls.Add(Me.buttonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "バージョン情報"
        CType(Me.pictureIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
