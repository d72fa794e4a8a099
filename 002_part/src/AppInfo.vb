''' <summary>
''' Facts about this build of the program, shown in About and written into a new master database.
''' An empty Edition and mode dv stand for the full program.
''' </summary>
Public NotInheritable Class AppInfo

    Private Sub New()
    End Sub

    Public Shared ReadOnly Title As String = Application.ProductName
    Public Shared ReadOnly Version As String = Application.ProductVersion
    Public Shared ReadOnly DatabaseVersion As String = "1"
    Public Shared ReadOnly Edition As String = String.Empty
    Public Shared ReadOnly Licenses As String = String.Empty
    Public Shared ReadOnly dv As String = String.Empty

End Class
