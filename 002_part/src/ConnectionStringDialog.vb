Public NotInheritable Class ConnectionStringDialog

    Private _kind As Connection
    Private _connectionString As String
    Private _isRequired As Boolean

    ''' <summary>
    ''' message is shown above the text box as a hint (the callers pass the database the string is
    ''' for, or a default string). A required string can't be left empty: OK stays disabled while
    ''' the text box is blank. Cancel is always allowed.
    ''' </summary>
    Public Sub New(ByVal kind As Connection, ByVal title As String, ByVal connectionString As String, ByVal message As String, ByVal isRequired As Boolean)
        InitializeComponent()
        _kind = kind
        _connectionString = connectionString
        _isRequired = isRequired
        Me.Text = title
        Me.labelMessage.Text = message
        Me.textConnectionString.Text = connectionString
        UpdateOkButton()
    End Sub

    ''' <summary>
    ''' The edited string after OK; the string given to the constructor otherwise.
    ''' </summary>
    Public Function GetConnectionString() As String
        Return _connectionString
    End Function

    Private Sub UpdateOkButton()
        Me.buttonOk.Enabled = (Not _isRequired) OrElse Me.textConnectionString.Text.Trim() <> String.Empty
    End Sub

    Private Sub ConnectionStringDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If
    End Sub

    Private Sub textConnectionString_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textConnectionString.TextChanged
        UpdateOkButton()
    End Sub

    ''' <summary>
    ''' buttonOk closes the form through its DialogResult after this handler runs.
    ''' </summary>
    Private Sub buttonOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonOk.Click
        _connectionString = Me.textConnectionString.Text
    End Sub

End Class
