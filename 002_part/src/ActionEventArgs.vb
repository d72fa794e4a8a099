''' <summary>
''' Raised by RecordNavigator after an action: which action ran, whether it went through, and
''' whether it committed a change.
''' </summary>
Public NotInheritable Class ActionEventArgs
    Inherits EventArgs

    Private ReadOnly _kind As ActionKind
    Private ReadOnly _result As ActionResult
    Private ReadOnly _mode As EditMode

    Public Sub New(ByVal kind As ActionKind, ByVal result As ActionResult, ByVal mode As EditMode)
        _kind = kind
        _result = result
        _mode = mode
    End Sub

    Public Function el() As ActionKind
        Return _kind
    End Function

    Public Function ahq() As EditMode
        Return _mode
    End Function

End Class

Public Delegate Sub ActionHandler(ByVal sender As Object, ByVal e As ExecutionEventArgs)

Public Delegate Sub CurrentRowChangedHandler(ByVal sender As Object, ByVal e As ActionEventArgs)
