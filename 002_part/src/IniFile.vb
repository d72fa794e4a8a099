Public NotInheritable Class IniFile

    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
    Private Shared Function GetPrivateProfileString( _
        ByVal lpSection As String, _
        ByVal lpKey As String, _
        ByVal lpDefault As String, _
        ByVal lpString As System.Text.StringBuilder, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) _
    As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
    Private Shared Function WritePrivateProfileString( _
        ByVal lpSection As String, _
        ByVal lpKey As String, _
        ByVal lpValue As String, _
        ByVal lpFileName As String) _
    As Integer
    End Function

    Private _filePath As String

    Public Sub New(ByVal fullPath As String)
        _filePath = fullPath
    End Sub

    Public Sub New()
        _filePath = System.Windows.Forms.Application.StartupPath & "\" & _
                   System.Windows.Forms.Application.ProductName & ".ini"
    End Sub

    Public Function ReadValue(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        ' The buffer holds 256 characters, so longer values come back cut short. The character
        ' count returned by the call is ignored.
        Dim str As New System.Text.StringBuilder(256)
        GetPrivateProfileString(section, key, defaultValue, str, 256, _filePath)
        Return str.ToString()
    End Function

    Public Sub WriteValue(ByVal section As String, ByVal key As String, ByVal value As String)
        ' In VB, Nothing compares equal to an empty string, so both write an empty value and keep
        ' the key. Any other value is trimmed, so leading and trailing spaces are never stored.
        If value = [String].Empty Then
            WritePrivateProfileString(section, key, String.Empty, _filePath)
        Else
            value = value.Trim()
            WritePrivateProfileString(section, key, value, _filePath)
        End If
    End Sub

End Class
