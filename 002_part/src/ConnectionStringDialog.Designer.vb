Partial Class ConnectionStringDialog
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer = Nothing
    Private WithEvents buttonOk As System.Windows.Forms.Button
    Private buttonCancel As System.Windows.Forms.Button
    Private labelMessage As System.Windows.Forms.Label
    Private labelConnectionString As System.Windows.Forms.Label
    Private WithEvents textConnectionString As System.Windows.Forms.TextBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()

        Me.buttonOk = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.labelMessage = New System.Windows.Forms.Label()
        Me.labelConnectionString = New System.Windows.Forms.Label()
        Me.textConnectionString = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'labelMessage
        '
        Me.labelMessage.Location = New System.Drawing.Point(15, 15)
        Me.labelMessage.Name = "labelMessage"
        Me.labelMessage.Size = New System.Drawing.Size(445, 36)
        Me.labelMessage.TabIndex = 0
        '
        'labelConnectionString
        '
        Me.labelConnectionString.Location = New System.Drawing.Point(15, 55)
        Me.labelConnectionString.Name = "labelConnectionString"
        Me.labelConnectionString.Size = New System.Drawing.Size(445, 19)
        Me.labelConnectionString.TabIndex = 1
        Me.labelConnectionString.Text = "接続文字列:"
        Me.labelConnectionString.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textConnectionString
        '
        Me.textConnectionString.Location = New System.Drawing.Point(15, 77)
        Me.textConnectionString.Multiline = True
        Me.textConnectionString.Name = "textConnectionString"
        Me.textConnectionString.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textConnectionString.Size = New System.Drawing.Size(445, 60)
        Me.textConnectionString.TabIndex = 2
        '
        'buttonOk
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.Location = New System.Drawing.Point(294, 150)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(80, 23)
        Me.buttonOk.TabIndex = 3
        Me.buttonOk.Text = "OK"
        Me.buttonOk.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(380, 150)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(80, 23)
        Me.buttonCancel.TabIndex = 4
        Me.buttonCancel.Text = "キャンセル"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'ConnectionStringDialog
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(474, 186)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelMessage)
        Me.Controls.Add(Me.labelConnectionString)
        Me.Controls.Add(Me.textConnectionString)
        Me.Controls.Add(Me.buttonOk)
        Me.Controls.Add(Me.buttonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConnectionStringDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "接続文字列"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
