Public NotInheritable Class ArrayHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' length is the new length, not an upper bound. Resizing a 5-element array to 3
    ''' keeps elements 0 to 2. Resizing a 2-element array to 4 keeps both and leaves the rest at the
    ''' type's default.
    ''' </summary>
    Public Shared Function Resize(ByVal source() As Integer, ByVal length As Integer) As Integer()
        Dim destination(length - 1) As Integer
        ' A Nothing source gives an all-default array of the requested length instead of an error.
        If source Is Nothing Then
            Return destination
        End If
        If source.Length <= length Then
            Array.Copy(source, destination, source.Length)
        Else
            Array.Copy(source, destination, length)
        End If
        Return destination
    End Function

    Public Shared Function Resize(ByVal source() As String, ByVal length As Integer) As String()
        Dim destination(length - 1) As String
        If source Is Nothing Then
            Return destination
        End If
        If source.Length <= length Then
            Array.Copy(source, destination, source.Length)
        Else
            Array.Copy(source, destination, length)
        End If
        Return destination
    End Function

    Public Shared Function Resize(ByVal source() As Object, ByVal length As Integer) As [Object]()
        Dim destination(length - 1) As [Object]
        If source Is Nothing Then
            Return destination
        End If
        If source.Length <= length Then
            Array.Copy(source, destination, source.Length)
        Else
            Array.Copy(source, destination, length)
        End If
        Return destination
    End Function

End Class
