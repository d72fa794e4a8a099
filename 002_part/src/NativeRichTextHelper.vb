''' <summary>
''' Gets and sets a RichTextBox's scroll position by sending window messages to its handle through
''' the user32 SendMessage function, and selects the ComboBox item whose text starts with the typed
''' text.
''' </summary>
Public NotInheritable Class NativeRichTextHelper

    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef pt As Point) As Integer
    End Function

    Private Sub New()
    End Sub

    Public Shared Function GetScrollPosition(ByVal rtb As System.Windows.Forms.RichTextBox) As System.Drawing.Point
        Dim oPoint As Point = Nothing
        ' oPoint is passed ByRef so the control can fill it in place; SendMessage's return value
        ' is ignored.
        SendMessage(rtb.Handle, &H4DD, 0, oPoint)
        Return oPoint
    End Function

    Public Shared Sub SetScrollPosition(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal position As System.Drawing.Point)
        SendMessage(rtb.Handle, &H4DE, 0, position)
    End Sub

    Public Shared Sub SelectMatchingItem(ByVal combo As System.Windows.Forms.ComboBox)
        Dim selectedIndex As Integer
        If combo.Text = String.Empty Then
            selectedIndex = 0
        Else
            selectedIndex = combo.FindString(combo.Text)
        End If
        ' Empty text picks item 0; with an empty list that index throws, and the empty Catch
        ' swallows it.
        Try
            combo.SelectedIndex = selectedIndex
        Catch
        End Try
    End Sub

End Class
