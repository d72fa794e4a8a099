''' <summary>
''' Tallies Boolean outcomes into separate success and failure counts, which Reset sets back to
''' zero.
''' </summary>
Public NotInheritable Class ResultCounter

    Private _trueCount As Integer
    Private _falseCount As Integer

    Public Sub New()
    End Sub

    Public Function GetSuccesses() As Integer
        Return _trueCount
    End Function

    Public Function GetFailures() As Integer
        Return _falseCount
    End Function

    Public Sub Record(ByVal bl As Boolean)
        If bl Then
            _trueCount += 1
        Else
            _falseCount += 1
        End If
    End Sub

    Public Sub Reset()
        _trueCount = 0
        _falseCount = 0
    End Sub

    ''' <summary>
    ''' SetIsOk and Add do the same as Record.
    ''' </summary>
    Public Sub SetIsOk(ByVal bl As Boolean)
        Record(bl)
    End Sub

    Public Function GetErrorCount() As Integer
        Return GetFailures()
    End Function

    Public Sub Add(ByVal bl As Boolean)
        Record(bl)
    End Sub

    ''' <summary>
    ''' Returns only the failure tally, like GetFailures and GetErrorCount, and not the total of
    ''' both counts.
    ''' </summary>
    Public Function Count() As Integer
        Return GetFailures()
    End Function

End Class
