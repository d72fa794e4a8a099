Partial Class RowFilterDialog
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer = Nothing
    Private buttonOk As System.Windows.Forms.Button
    Private buttonCancel As System.Windows.Forms.Button
    Private labelRowFilter As System.Windows.Forms.Label
    Private textRowFilter As System.Windows.Forms.TextBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()

        Me.buttonOk = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.labelRowFilter = New System.Windows.Forms.Label()
        Me.textRowFilter = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'labelRowFilter
        '
        Me.labelRowFilter.Location = New System.Drawing.Point(15, 15)
        Me.labelRowFilter.Name = "labelRowFilter"
        Me.labelRowFilter.Size = New System.Drawing.Size(445, 19)
        Me.labelRowFilter.TabIndex = 0
        Me.labelRowFilter.Text = "フィルタ条件:"
        Me.labelRowFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textRowFilter
        '
        Me.textRowFilter.Location = New System.Drawing.Point(15, 37)
        Me.textRowFilter.Multiline = True
        Me.textRowFilter.Name = "textRowFilter"
        Me.textRowFilter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textRowFilter.Size = New System.Drawing.Size(445, 80)
        Me.textRowFilter.TabIndex = 1
        '
        'buttonOk
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.Location = New System.Drawing.Point(294, 130)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(80, 23)
        Me.buttonOk.TabIndex = 2
        Me.buttonOk.Text = "OK"
        Me.buttonOk.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(380, 130)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(80, 23)
        Me.buttonCancel.TabIndex = 3
        Me.buttonCancel.Text = "キャンセル"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'RowFilterDialog
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(474, 166)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelRowFilter)
        Me.Controls.Add(Me.textRowFilter)
        Me.Controls.Add(Me.buttonOk)
        Me.Controls.Add(Me.buttonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RowFilterDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "フィルタ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
