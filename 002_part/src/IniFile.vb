''' <summary>
''' Stores string values under named sections in a text file of "[section]" and "key=value" lines,
''' by default a file named after the product in the startup folder. ReadValue and WriteValue go
''' through the two private profile functions, and both of those start with FindProfileKey, which
''' loads the whole file into a list and gives the line to read, replace or insert before. Every
''' write then rewrites the whole file from that list.
''' </summary>
Public NotInheritable Class IniFile

    ' The profile calls of kernel32 do not exist here; these two read and write the same
    ' "[section]" and "key=value" lines in managed code.
    Private Shared Function GetPrivateProfileString( _
        ByVal lpSection As String, _
        ByVal lpKey As String, _
        ByVal lpDefault As String, _
        ByVal lpString As System.Text.StringBuilder, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) _
    As Integer
        Dim value As String = lpDefault
        Dim lines As New List(Of String)
        Dim index As Integer = FindProfileKey(lpSection, lpKey, lpFileName, lines)
        ' The default is replaced only when the found line holds "="; when the key is absent, the
        ' index points past the section's last entry, which can be the next header or the end of
        ' the list.
        If index >= 0 AndAlso index < lines.Count AndAlso lines(index).Contains("=") Then
            value = lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim()
        End If
        ' Cuts the value to nSize - 1 characters; ReadValue passes 256, so at most 255 come back.
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        lpString.Append(value)
        Return value.Length
    End Function

    Private Shared Function WritePrivateProfileString( _
        ByVal lpSection As String, _
        ByVal lpKey As String, _
        ByVal lpValue As String, _
        ByVal lpFileName As String) _
    As Integer
        Dim lines As New List(Of String)
        Dim index As Integer = FindProfileKey(lpSection, lpKey, lpFileName, lines)
        If index >= 0 AndAlso index < lines.Count AndAlso lines(index).Contains("=") Then
            lines(index) = lpKey & "=" & lpValue
        ElseIf index >= 0 Then
            ' Section found but not the key: the new line goes right after the section's last
            ' non-blank entry, ahead of any blank lines or the next header.
            lines.Insert(index, lpKey & "=" & lpValue)
        Else
            ' With no such section, or no file at all, a new section header and the key are
            ' appended at the end.
            lines.Add("[" & lpSection & "]")
            lines.Add(lpKey & "=" & lpValue)
        End If
        System.IO.File.WriteAllLines(lpFileName, lines)
        Return 1
    End Function

    ''' <summary>
    ''' Reads the file into lines and gives the line of the key in the section; without the key,
    ''' the line after the section's last entry; without the section, -1.
    ''' </summary>
    Private Shared Function FindProfileKey(ByVal section As String, ByVal key As String, ByVal fileName As String, ByVal lines As List(Of String)) As Integer
        If System.IO.File.Exists(fileName) Then lines.AddRange(System.IO.File.ReadAllLines(fileName))
        Dim sectionEnd As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") Then
                ' A second header after the wanted section ends the search.
                If sectionEnd >= 0 Then Exit For
                ' Header matching ignores case but not inner spaces: "[Main]" matches section
                ' "main", while "[ Main ]" does not.
                If String.Equals(line, "[" & section & "]", StringComparison.OrdinalIgnoreCase) Then sectionEnd = i + 1
            ElseIf sectionEnd >= 0 AndAlso line <> String.Empty Then
                If String.Equals(line.Split("="c)(0).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
                sectionEnd = i + 1
            End If
        Next
        Return sectionEnd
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
        Dim str As New System.Text.StringBuilder(256)
        GetPrivateProfileString(section, key, defaultValue, str, 256, _filePath)
        Return str.ToString()
    End Function

    Public Sub WriteValue(ByVal section As String, ByVal key As String, ByVal value As String)
        ' Non-empty values are trimmed before writing, so "  a " is stored as "a".
        If value = [String].Empty Then
            WritePrivateProfileString(section, key, String.Empty, _filePath)
        Else
            value = value.Trim()
            WritePrivateProfileString(section, key, value, _filePath)
        End If
    End Sub

End Class
