<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppEditForm
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer = Nothing

    ' [실행 모드]에 대한 RadioButton 컨트롤
    Private WithEvents radioMode1 As System.Windows.Forms.RadioButton
    ' [사용자]에 대한 ComboBox 컨트롤
    Private comboUser As System.Windows.Forms.ComboBox
    ' [취소] Button 컨트롤
    Private buttonCancel As System.Windows.Forms.Button
    ' [확인] Button 컨트롤
    Private buttonOK As System.Windows.Forms.Button
    ' [비밀번호]에 대한 TextBox 컨트롤
    Private textPwd As System.Windows.Forms.TextBox
    ' [비밀번호]에 대한 Label 컨트롤
    Private labelPwd As System.Windows.Forms.Label
    ' [실행 모드]에 대한 RadioButton 컨트롤
    Private radioMode2 As System.Windows.Forms.RadioButton
    ' [사용자]에 대한 Label 컨트롤
    Private labelUsers As System.Windows.Forms.Label
    ' [실행 모드]에 대한 Label 컨트롤
    Private labelMode As System.Windows.Forms.Label
    ' 구분선에 대한 Label 컨트롤
    Private labelFrame As System.Windows.Forms.Label

    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.radioMode1 = New System.Windows.Forms.RadioButton
        Me.comboUser = New System.Windows.Forms.ComboBox
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.buttonOK = New System.Windows.Forms.Button
        Me.textPwd = New System.Windows.Forms.TextBox
        Me.labelPwd = New System.Windows.Forms.Label
        Me.radioMode2 = New System.Windows.Forms.RadioButton
        Me.labelUsers = New System.Windows.Forms.Label
        Me.labelMode = New System.Windows.Forms.Label
        Me.labelFrame = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'radioMode1
        '
        Me.radioMode1.Checked = True
        Me.radioMode1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioMode1.Location = New System.Drawing.Point(100, 15)
        Me.radioMode1.Name = "radioMode1"
        Me.radioMode1.Size = New System.Drawing.Size(110, 19)
        Me.radioMode1.TabIndex = 1
        Me.radioMode1.TabStop = True
        Me.radioMode1.Text = "관리자 모드"
        '
        'comboUser
        '
        Me.comboUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboUser.Location = New System.Drawing.Point(100, 44)
        Me.comboUser.MaxDropDownItems = 10
        Me.comboUser.Name = "comboUser"
        Me.comboUser.Size = New System.Drawing.Size(225, 20)
        Me.comboUser.TabIndex = 4
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonCancel.Location = New System.Drawing.Point(240, 125)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(85, 23)
        Me.buttonCancel.TabIndex = 9
        Me.buttonCancel.Text = "취소(&C)"
        '
        'buttonOK
        '
        Me.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOK.Location = New System.Drawing.Point(145, 125)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(85, 23)
        Me.buttonOK.TabIndex = 8
        Me.buttonOK.Text = "확인(&O)"
        '
        'textPwd
        '
        Me.textPwd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.textPwd.Location = New System.Drawing.Point(100, 75)
        Me.textPwd.MaxLength = 20
        Me.textPwd.Name = "textPwd"
        Me.textPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textPwd.Size = New System.Drawing.Size(225, 19)
        Me.textPwd.TabIndex = 6
        '
        'labelPwd
        '
        Me.labelPwd.Font = New System.Drawing.Font("Comic Sans MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.labelPwd.Location = New System.Drawing.Point(15, 75)
        Me.labelPwd.Name = "labelPwd"
        Me.labelPwd.Size = New System.Drawing.Size(70, 19)
        Me.labelPwd.TabIndex = 5
        Me.labelPwd.Text = "비밀번호"
        Me.labelPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radioMode2
        '
        Me.radioMode2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioMode2.Location = New System.Drawing.Point(215, 15)
        Me.radioMode2.Name = "radioMode2"
        Me.radioMode2.Size = New System.Drawing.Size(110, 19)
        Me.radioMode2.TabIndex = 2
        Me.radioMode2.Text = "일반 모드"
        '
        'labelUsers
        '
        Me.labelUsers.Font = New System.Drawing.Font("Comic Sans MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.labelUsers.Location = New System.Drawing.Point(15, 45)
        Me.labelUsers.Name = "labelUsers"
        Me.labelUsers.Size = New System.Drawing.Size(70, 19)
        Me.labelUsers.TabIndex = 3
        Me.labelUsers.Text = "사용자"
        Me.labelUsers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelMode
        '
        Me.labelMode.Font = New System.Drawing.Font("Comic Sans MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.labelMode.Location = New System.Drawing.Point(15, 15)
        Me.labelMode.Name = "labelMode"
        Me.labelMode.Size = New System.Drawing.Size(70, 19)
        Me.labelMode.TabIndex = 0
        Me.labelMode.Text = "실행모드"
        Me.labelMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelFrame
        '
        Me.labelFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelFrame.Font = New System.Drawing.Font("Comic Sans MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.labelFrame.Location = New System.Drawing.Point(15, 110)
        Me.labelFrame.Name = "labelFrame"
        Me.labelFrame.Size = New System.Drawing.Size(315, 2)
        Me.labelFrame.TabIndex = 7
        Me.labelFrame.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AppEditForm
        '
        Me.AcceptButton = Me.buttonOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(344, 162)
        Me.ControlBox = False
        Me.Controls.Add(Me.radioMode1)
        Me.Controls.Add(Me.comboUser)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.textPwd)
        Me.Controls.Add(Me.labelPwd)
        Me.Controls.Add(Me.radioMode2)
        Me.Controls.Add(Me.labelUsers)
        Me.Controls.Add(Me.labelMode)
        Me.Controls.Add(Me.labelFrame)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "bu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PRIVIVAN 솔루션 실행"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
