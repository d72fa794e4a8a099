''' <summary>
''' Stand-in for the program's hidden string table. It decodes nothing: every key comes back as its
''' own text, so a caller that needs the real string gets the key instead.
''' </summary>
Public NotInheritable Class StringTable

    Private Sub New()
    End Sub

    Public Shared Function [Get](ByVal key As Integer) As String
        Return key.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function GetString(ByVal key As Integer) As String
        Return [Get](key)
    End Function

End Class
