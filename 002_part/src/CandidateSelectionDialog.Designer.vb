Partial Class CandidateSelectionDialog
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer = Nothing
    Private WithEvents buttonOk As System.Windows.Forms.Button
    Private WithEvents listCandidate As System.Windows.Forms.ListBox
    Private buttonCancel As System.Windows.Forms.Button

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso _
            Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.buttonOk = New System.Windows.Forms.Button()
        Me.listCandidate = New System.Windows.Forms.ListBox()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ボタンokType
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.Location = New System.Drawing.Point(296, 173)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(80, 22)
        Me.buttonOk.TabIndex = 1
        Me.buttonOk.Text = "OK"
        '
        'listBox1Type
        '
        Me.listCandidate.HorizontalScrollbar = True
        Me.listCandidate.ItemHeight = 12
        Me.listCandidate.Location = New System.Drawing.Point(15, 15)
        Me.listCandidate.Name = "listBox1"
        Me.listCandidate.Size = New System.Drawing.Size(445, 148)
        Me.listCandidate.TabIndex = 0
        '
        'ボタンcancelType
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(382, 173)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(80, 22)
        Me.buttonCancel.TabIndex = 2
        Me.buttonCancel.Text = "Cancel"
        '
        'フォームtype
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(474, 207)
        Me.ControlBox = False
        Me.Controls.Add(Me.buttonOk)
        Me.Controls.Add(Me.listCandidate)
        Me.Controls.Add(Me.buttonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "フォームtype"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "曖昧過ぎます。単語の候補とその数"
        Me.ResumeLayout(False)

    End Sub

End Class
