' Dialog that lets the user pick an editor from a bound combo box and an edit mode (admin or
' general), then confirms the choice with that mode's password. The caller passes both passwords,
' a DataView and the combo's display and value member names to the constructor. It may preset the
' mode and selected value through the setters before showing the form. Load binds the combo and
' reflects those presets, and both Load and the radio handler enable the password box only when
' the chosen mode has a non-empty password. Closing with OK validates the choice and, if accepted,
' writes it back to the fields the getters read after the dialog returns.
Option Explicit On 
Option Strict On

Imports SolvaZo

Partial Public NotInheritable Class AppEditForm
    Inherits Form

    ' 필드
    ' 관리자 모드 비밀번호
    Private mPassword1 As String = String.Empty
    ' 일반 모드 비밀번호
    Private mPassword2 As String = String.Empty
    ' DataView
    Private mDataView As DataView
    ' 사용자 콤보박스 표시 멤버
    Private mDisplayMember As String
    ' 사용자 콤보박스 값 멤버
    Private mValueMember As String

    ' 구성 정보: 프로그램 실행 모드
    Private mSelectedMode As AppEditMode = AppEditMode.General
    ' 구성 정보: 선택된 사용자 콤보박스 문자열
    Private mSelectedComboText As String = String.Empty
    ' 구성 정보: 선택된 사용자 콤보박스 값
    Private mSelectedComboValue As String = String.Empty
    ' 메시지 상자 제목
    Private ReadOnly c_DefaultTitle As String = Application.ProductName


    ''' <summary>
    ''' Stores the arguments without checking them; nothing is bound until Load runs.
    ''' </summary>
    Public Sub New(ByVal password1 As String, ByVal password2 As String, ByVal dv As DataView, ByVal display As String, ByVal value As String)
        ' Designer 지원 호출
        Me.InitializeComponent()

        Me.mPassword1 = password1
        Me.mPassword2 = password2
        Me.mDataView = dv
        Me.mDisplayMember = display
        Me.mValueMember = value
    End Sub

#Region "Properties"

    Public Function GetEditMode() As AppEditMode
        Return Me.mSelectedMode
    End Function

    Public Sub SetEditMode(ByVal value As AppEditMode)
        Me.mSelectedMode = value
    End Sub

    Public Function GetSelectedValue() As String
        Return Me.mSelectedComboValue
    End Function

    ''' <summary>
    ''' Set before the dialog is shown. Load selects the editor with this value.
    ''' </summary>
    Public Sub SetSelectedValue(ByVal value As String)
        Me.mSelectedComboValue = value
    End Sub

    Public Function GetSelectedText() As String
        Return Me.mSelectedComboText
    End Function

    ''' <summary>
    ''' GetEditorId, SetEditorId and GetUserName are aliases that read and write the same fields as
    ''' the selected-value and selected-text accessors.
    ''' </summary>
    Public Function GetEditorId() As String
        Return Me.GetSelectedValue()
    End Function

    Public Sub SetEditorId(ByVal value As String)
        Me.SetSelectedValue(value)
    End Sub

    Public Function GetUserName() As String
        Return Me.GetSelectedText()
    End Function

#End Region

#Region "Event Handler"

    '-----------------------------------------------------
    ' Load 이벤트 처리기
    '-----------------------------------------------------
    Private Sub AppEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DataSource and both member names are set before SelectedValue is assigned below, since
        ' selecting by value relies on the bound ValueMember.
        Me.comboUser.DataSource = Me.mDataView
        Me.comboUser.DisplayMember = Me.mDisplayMember
        Me.comboUser.ValueMember = Me.mValueMember

        ' Any mode other than Admin checks the general radio button.
        If Me.mSelectedMode = AppEditMode.Admin Then
            Me.radioMode1.Checked = True
        Else
            Me.radioMode2.Checked = True
        End If

        ' A value that matches no editor is ignored, so the combo keeps its default
        ' selection.
        Try
            If Not Me.mSelectedComboValue = String.Empty Then
                Me.comboUser.SelectedValue = Me.mSelectedComboValue
            End If
        Catch
        End Try

        ' Same rule as ChangeRadio, applied here so the password box matches the preset mode when
        ' the form first appears.
        Dim enabled As Boolean = True
        If Me.radioMode1.Checked Then
            If Me.mPassword1 = String.Empty Then
                enabled = False
            End If
        Else
            If Me.mPassword2 = String.Empty Then
                enabled = False
            End If
        End If
        Me.textPwd.Enabled = enabled
    End Sub

    '-----------------------------------------------------
    ' FormClosing 이벤트 처리기
    '-----------------------------------------------------
    Private Sub AppEditForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Validation runs only for OK; any other result closes without changing the stored value
        ' or text. The mode field is updated even when a later check cancels the close.
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim cPwd As String
            If Me.radioMode1.Checked Then
                Me.mSelectedMode = AppEditMode.Admin
                cPwd = Me.mPassword1
            Else
                Me.mSelectedMode = AppEditMode.General
                cPwd = Me.mPassword2
            End If

            ' Index 0 is the placeholder row named in the message; choosing it cancels the close
            ' and returns focus to the combo.
            If Me.comboUser.SelectedIndex = 0 Then
                Dim cText As String = "사용자는 '선택하지않음'을 선택할 수 없습니다."
                System.Windows.Forms.MessageBox.Show(cText, c_DefaultTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Me.comboUser.Focus()
                e.Cancel = True
                Return
            End If

            ' Example: in general mode with an empty mPassword2 the box is disabled, and the check
            ' passes when its text is empty. A mismatch clears the box and cancels the close.
            If Not Me.textPwd.Text = cPwd Then
                Dim cText As String = "입력한 비밀번호를 확인하여 주십시오."
                System.Windows.Forms.MessageBox.Show(cText, c_DefaultTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Me.textPwd.Text = String.Empty
                Me.textPwd.Focus()
                e.Cancel = True
                Return
            End If

            ' Reached only after both checks pass; the value is taken from SelectedValue as a
            ' string and the text from the combo's displayed string.
            Me.mSelectedComboValue = Me.comboUser.SelectedValue.ToString()
            Me.mSelectedComboText = Me.comboUser.Text
        End If

    End Sub

    ''' <summary>
    ''' Handles only radioMode1.CheckedChanged; because it reads radioMode1.Checked, a change in
    ''' either direction of that button recomputes whether the password box is enabled.
    ''' </summary>
    Private Sub ChangeRadio(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioMode1.CheckedChanged
        Dim enabled As Boolean = True

        If Me.radioMode1.Checked Then
            If Me.mPassword1 = String.Empty Then
                enabled = False
            End If
        Else
            If Me.mPassword2 = String.Empty Then
                enabled = False
            End If
        End If
        Me.textPwd.Enabled = enabled
    End Sub

#End Region

End Class
