' Modal dialog that changes either the user or the admin password, chosen by a radio button. The
' constructor stores both current passwords and also uses them as the starting result values. The
' closing handler checks the input only when the dialog result is OK. After the dialog closes, the
' caller reads GetFirstValue and GetSecondValue, and any password that was not changed comes back
' exactly as it was passed in.
Partial Public NotInheritable Class PasswordChangeForm

#Region " パスワードの変更 "

    Private cg_UserPass As String
    Private cg_AdminPass As String
    Private cg_NewUserPass As String
    Private cg_NewAdminPass As String

    Public Sub New(ByVal as_UserPass As String, ByVal as_AdminPass As String)
        MyBase.New()
        Me.InitializeComponent()
        cg_UserPass = as_UserPass
        cg_AdminPass = as_AdminPass
        ' Because the new values start as the current ones, a cancelled dialog, or the role that
        ' was not selected, returns its original password.
        cg_NewUserPass = as_UserPass
        cg_NewAdminPass = as_AdminPass
    End Sub

    Public Function GetFirstValue() As String
        Return cg_NewUserPass
    End Function

    Public Function GetSecondValue() As String
        Return cg_NewAdminPass
    End Function

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim ls_PasswordNew1 As String = tb_NewPassword2.Text
            Dim ls_PasswordNew2 As String = tb_NewPassword1.Text
            Dim ls_Password As String
            If rb_User.Checked Then
                ls_Password = cg_UserPass
            Else
                ls_Password = cg_AdminPass
            End If
            Dim lb_Result As Boolean
            ' Three checks run in order: the old password must equal the stored one for the
            ' selected role, the two new entries must match, and an empty new password passes only
            ' if the user answers Yes.
            If (tb_OldPassword.Text = ls_Password) Then
                ' Both new entries must be equal, so it makes no difference which text box feeds
                ' which variable.
                If (ls_PasswordNew1 = ls_PasswordNew2) Then
                    If (ls_PasswordNew1 <> String.Empty) Then
                        lb_Result = True
                    Else
                        Dim ls_Message As String = "新しいパスワードが空白ですが、このままでよろしいですか？"
                        Dim ld_Result As System.Windows.Forms.DialogResult = _
                            MessageBox.Show(ls_Message, "パスワード変更", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                        If (ld_Result = System.Windows.Forms.DialogResult.Yes) Then
                            lb_Result = True
                        Else
                            lb_Result = False
                        End If
                    End If
                Else
                    lb_Result = False
                End If
            Else
                lb_Result = False
            End If
            If (lb_Result = True) Then
                If rb_User.Checked Then
                    cg_NewUserPass = ls_PasswordNew1
                Else
                    cg_NewAdminPass = ls_PasswordNew1
                End If
            Else
                Dim ls_Message As String = "入力に誤りがあります。入力をやり直してください。"
                MessageBox.Show(ls_Message, "パスワード変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.tb_OldPassword.Text = String.Empty
                Me.tb_NewPassword2.Text = String.Empty
                Me.tb_NewPassword1.Text = String.Empty
                Me.tb_OldPassword.Focus()
                ' Cancelling the close keeps the dialog open for a retry. For example, a wrong old
                ' password shows the message, clears all three boxes and puts focus back on the
                ' old password box.
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

End Class
