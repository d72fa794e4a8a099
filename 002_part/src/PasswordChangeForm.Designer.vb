Partial Public NotInheritable Class PasswordChangeForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer = Nothing

    Private rb_User As System.Windows.Forms.RadioButton
    Private rb_Admin As System.Windows.Forms.RadioButton
    Private tb_NewPassword1 As System.Windows.Forms.TextBox
    Private tb_NewPassword2 As System.Windows.Forms.TextBox
    Private lb_NewPassword1 As System.Windows.Forms.Label
    Private lb_NewPassword2 As System.Windows.Forms.Label
    Private bt_Cancel As System.Windows.Forms.Button
    Private bt_OK As System.Windows.Forms.Button
    Private tb_OldPassword As System.Windows.Forms.TextBox
    Private lb_OldPassword As System.Windows.Forms.Label
    Private lb_Group As System.Windows.Forms.Label
    Private lb_ChangeTitle As System.Windows.Forms.Label
    Private lb_Change As System.Windows.Forms.Label

    ''' <summary> リソースのクリーンアップ </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.rb_User = New System.Windows.Forms.RadioButton
        Me.rb_Admin = New System.Windows.Forms.RadioButton
        Me.tb_NewPassword1 = New System.Windows.Forms.TextBox
        Me.tb_NewPassword2 = New System.Windows.Forms.TextBox
        Me.lb_NewPassword1 = New System.Windows.Forms.Label
        Me.lb_NewPassword2 = New System.Windows.Forms.Label
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.bt_OK = New System.Windows.Forms.Button
        Me.tb_OldPassword = New System.Windows.Forms.TextBox
        Me.lb_OldPassword = New System.Windows.Forms.Label
        Me.lb_Group = New System.Windows.Forms.Label
        Me.lb_ChangeTitle = New System.Windows.Forms.Label
        Me.lb_Change = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'rb_User
        '
        Me.rb_User.Checked = True
        Me.rb_User.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rb_User.Location = New System.Drawing.Point(125, 15)
        Me.rb_User.Name = "rb_User"
        Me.rb_User.Size = New System.Drawing.Size(100, 19)
        Me.rb_User.TabIndex = 1
        Me.rb_User.TabStop = True
        Me.rb_User.Text = "ユーザー"
        '
        'rb_Admin
        '
        Me.rb_Admin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rb_Admin.Location = New System.Drawing.Point(240, 15)
        Me.rb_Admin.Name = "rb_Admin"
        Me.rb_Admin.Size = New System.Drawing.Size(100, 19)
        Me.rb_Admin.TabIndex = 2
        Me.rb_Admin.Text = "管理者"
        '
        'tb_NewPassword1
        '
        Me.tb_NewPassword1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tb_NewPassword1.Location = New System.Drawing.Point(135, 120)
        Me.tb_NewPassword1.MaxLength = 20
        Me.tb_NewPassword1.Name = "tb_NewPassword1"
        Me.tb_NewPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_NewPassword1.Size = New System.Drawing.Size(205, 19)
        Me.tb_NewPassword1.TabIndex = 9
        '
        'tb_NewPassword2
        '
        Me.tb_NewPassword2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tb_NewPassword2.Location = New System.Drawing.Point(135, 90)
        Me.tb_NewPassword2.MaxLength = 20
        Me.tb_NewPassword2.Name = "tb_NewPassword2"
        Me.tb_NewPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_NewPassword2.Size = New System.Drawing.Size(205, 19)
        Me.tb_NewPassword2.TabIndex = 7
        '
        'lb_NewPassword1
        '
        Me.lb_NewPassword1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_NewPassword1.Location = New System.Drawing.Point(15, 120)
        Me.lb_NewPassword1.Name = "lb_NewPassword1"
        Me.lb_NewPassword1.Size = New System.Drawing.Size(115, 19)
        Me.lb_NewPassword1.TabIndex = 8
        Me.lb_NewPassword1.Text = "新しいパスワード:"
        Me.lb_NewPassword1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_NewPassword2
        '
        Me.lb_NewPassword2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_NewPassword2.Location = New System.Drawing.Point(15, 90)
        Me.lb_NewPassword2.Name = "lb_NewPassword2"
        Me.lb_NewPassword2.Size = New System.Drawing.Size(115, 19)
        Me.lb_NewPassword2.TabIndex = 6
        Me.lb_NewPassword2.Text = "新しいパスワード:"
        Me.lb_NewPassword2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Cancel
        '
        Me.bt_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bt_Cancel.Location = New System.Drawing.Point(255, 172)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(85, 23)
        Me.bt_Cancel.TabIndex = 12
        Me.bt_Cancel.Text = "キャンセル"
        '
        'bt_OK
        '
        Me.bt_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bt_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bt_OK.Location = New System.Drawing.Point(165, 172)
        Me.bt_OK.Name = "bt_OK"
        Me.bt_OK.Size = New System.Drawing.Size(85, 23)
        Me.bt_OK.TabIndex = 11
        Me.bt_OK.Text = "ＯＫ"
        '
        'tb_OldPassword
        '
        Me.tb_OldPassword.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tb_OldPassword.Location = New System.Drawing.Point(135, 60)
        Me.tb_OldPassword.MaxLength = 20
        Me.tb_OldPassword.Name = "tb_OldPassword"
        Me.tb_OldPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_OldPassword.Size = New System.Drawing.Size(205, 19)
        Me.tb_OldPassword.TabIndex = 5
        '
        'lb_OldPassword
        '
        Me.lb_OldPassword.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_OldPassword.Location = New System.Drawing.Point(15, 60)
        Me.lb_OldPassword.Name = "lb_OldPassword"
        Me.lb_OldPassword.Size = New System.Drawing.Size(115, 19)
        Me.lb_OldPassword.TabIndex = 4
        Me.lb_OldPassword.Text = "旧パスワード:"
        Me.lb_OldPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_Group
        '
        Me.lb_Group.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lb_Group.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Group.Location = New System.Drawing.Point(15, 155)
        Me.lb_Group.Name = "lb_Group"
        Me.lb_Group.Size = New System.Drawing.Size(325, 2)
        Me.lb_Group.TabIndex = 10
        Me.lb_Group.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_ChangeTitle
        '
        Me.lb_ChangeTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_ChangeTitle.Location = New System.Drawing.Point(15, 15)
        Me.lb_ChangeTitle.Name = "lb_ChangeTitle"
        Me.lb_ChangeTitle.Size = New System.Drawing.Size(105, 19)
        Me.lb_ChangeTitle.TabIndex = 0
        Me.lb_ChangeTitle.Text = "変更対象の選択:"
        Me.lb_ChangeTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_Change
        '
        Me.lb_Change.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lb_Change.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Change.Location = New System.Drawing.Point(15, 45)
        Me.lb_Change.Name = "lb_Change"
        Me.lb_Change.Size = New System.Drawing.Size(325, 2)
        Me.lb_Change.TabIndex = 3
        Me.lb_Change.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordChangeForm
        '
        Me.AcceptButton = Me.bt_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.bt_Cancel
        Me.ClientSize = New System.Drawing.Size(354, 207)
        Me.ControlBox = False
        Me.Controls.Add(Me.rb_User)
        Me.Controls.Add(Me.rb_Admin)
        Me.Controls.Add(Me.tb_NewPassword1)
        Me.Controls.Add(Me.tb_NewPassword2)
        Me.Controls.Add(Me.lb_NewPassword1)
        Me.Controls.Add(Me.lb_NewPassword2)
        Me.Controls.Add(Me.bt_Cancel)
        Me.Controls.Add(Me.bt_OK)
        Me.Controls.Add(Me.tb_OldPassword)
        Me.Controls.Add(Me.lb_OldPassword)
        Me.Controls.Add(Me.lb_Group)
        Me.Controls.Add(Me.lb_ChangeTitle)
        Me.Controls.Add(Me.lb_Change)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Windows_ch2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "パスワードの変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
