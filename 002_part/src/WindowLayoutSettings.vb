''' <summary>
''' Saves and restores a form's position, size and window state as keys in an IniFile section named
''' after the form's Name. Position and size are saved only while the form is in Normal state, so a
''' maximized or minimized form's bounds never replace the stored ones. On restore, a missing key
''' falls back to the form's current value.
''' </summary>
Public NotInheritable Class WindowLayoutSettings

    ''' <summary>
    ''' The field initializer builds a default IniFile, and each constructor then replaces it.
    ''' </summary>
    Private _iniFile As IniFile = New IniFile()

    Public Sub New(ByVal fullPath As String)
        _iniFile = New IniFile(fullPath)
    End Sub

    Public Sub New()
        _iniFile = New IniFile(System.Windows.Forms.Application.StartupPath & "\" & _
                    System.Windows.Forms.Application.ProductName & ".ini")
    End Sub

    Public Sub SaveWindowPosition(ByVal targetForm As System.Windows.Forms.Form)
        If targetForm.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            _iniFile.WriteValue(targetForm.Name, "Left", targetForm.Left.ToString())
            _iniFile.WriteValue(targetForm.Name, "Top", targetForm.Top.ToString())
        End If
    End Sub

    Public Sub RestoreWindowPosition(ByVal targetForm As System.Windows.Forms.Form)
        Dim left As String = _iniFile.ReadValue(targetForm.Name, "Left", targetForm.Left.ToString())
        Dim top As String = _iniFile.ReadValue(targetForm.Name, "Top", targetForm.Top.ToString())
        ' Text that fails Integer.Parse throws, and the exception is ignored; if Left parses but
        ' Top does not, the new Left has already been applied.
        Try
            targetForm.Left = Integer.Parse(left)
            targetForm.Top = Integer.Parse(top)
        Catch
        End Try
    End Sub

    Public Sub SaveWindowSize(ByVal targetForm As System.Windows.Forms.Form)
        If targetForm.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            _iniFile.WriteValue(targetForm.Name, "Width", targetForm.Width.ToString())
            _iniFile.WriteValue(targetForm.Name, "Height", targetForm.Height.ToString())
        End If
    End Sub

    Public Sub RestoreWindowSize(ByVal targetForm As System.Windows.Forms.Form)
        Dim width As String = _iniFile.ReadValue(targetForm.Name, "Width", targetForm.Width.ToString())
        Dim height As String = _iniFile.ReadValue(targetForm.Name, "Height", targetForm.Height.ToString())
        Try
            targetForm.Width = Integer.Parse(width)
            targetForm.Height = Integer.Parse(height)
        Catch
        End Try
    End Sub

    Public Sub SaveWindowState(ByVal targetForm As System.Windows.Forms.Form)
        ' The state is stored as the enum name, such as "Maximized".
        _iniFile.WriteValue(targetForm.Name, "WindowState", targetForm.WindowState.ToString())
    End Sub

    Public Sub RestoreWindowState(ByVal targetForm As System.Windows.Forms.Form)
        Dim windowState As String = _iniFile.ReadValue(targetForm.Name, "WindowState", System.Windows.Forms.FormWindowState.Normal.ToString())
        ' Only "Maximized" is restored as such; "Minimized" or any other text gives Normal, so a
        ' form never reopens minimized.
        If windowState = System.Windows.Forms.FormWindowState.Maximized.ToString() Then
            targetForm.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Else
            targetForm.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If
    End Sub

End Class
