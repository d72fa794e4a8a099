''' <summary>
''' Raised by RecordNavigator after an action: which action ran, whether it went through,
''' whether it committed a change, and how many rows the navigator then holds.
''' </summary>
Public NotInheritable Class ActionEventArgs
    Inherits EventArgs

    Private ReadOnly _kind As ActionKind
    Private ReadOnly _result As ActionResult
    Private ReadOnly _mode As EditMode
    Private ReadOnly _count As Integer

    Public Sub New(ByVal kind As ActionKind, ByVal result As ActionResult, ByVal mode As EditMode, ByVal count As Integer)
        _kind = kind
        _result = result
        _mode = mode
        _count = count
    End Sub

    Public Function GetAction() As ActionKind
        Return _kind
    End Function

    Public Function GetEditMode() As EditMode
        Return _mode
    End Function

    Public ReadOnly Property Result As ActionResult
        Get
            Return _result
        End Get
    End Property

    Public Function GetRecordCount() As Integer
        Return _count
    End Function

End Class

Public Delegate Sub ActionHandler(ByVal sender As Object, ByVal e As ExecutionEventArgs)

Public Delegate Sub CurrentRowChangedHandler(ByVal sender As Object, ByVal e As ActionEventArgs)
