''' <summary>
''' Carries a Graphics surface, an erase-background flag and an integer level to draw-event
''' handlers, all fixed at construction and read through getter methods.
''' </summary>
Public NotInheritable Class DrawEventArgs : Inherits System.EventArgs
    Private graphics As Graphics, eraseBackground As Boolean, level As Integer

    ''' <summary>
    ''' Arguments are stored as given, unchecked, so any level value passes through.
    ''' </summary>
    Public Sub New(ByVal graphics As Graphics, ByVal eraseBackground As Boolean, ByVal level As Integer)
        Me.graphics = graphics
        Me.eraseBackground = eraseBackground
        Me.level = level
    End Sub

    Public Function GetGraphics() As Graphics
        Return graphics
    End Function

    Public Function IsEraseBackground() As Boolean
        Return eraseBackground
    End Function

    Public Function GetLevel() As Integer
        Return level
    End Function
End Class
