''' <summary>
''' Event data that carries an ActionKind source fixed at construction, plus four arrays (names,
''' values, column names, column values) and two flags, each read and written through plain getter
''' and setter methods. The arrays stay Nothing until set. The setters store the caller's array
''' reference, so later changes to that array show through. IsActive starts True and IsDone False.
''' The class never reads or changes these values itself; their meaning belongs to the code that
''' raises and handles the event.
''' </summary>
Public NotInheritable Class ExecutionEventArgs
    Inherits EventArgs

    Private _source As ActionKind
    Private _names As String()
    Private _values As Object()
    Private _columnNames As String()
    Private _columnValues As Object()

    Private _isActive As Boolean = True
    Private _isDone As Boolean

    Public Sub New(ByVal source As ActionKind)
        Me._source = source
    End Sub

    Public Function GetSource() As ActionKind
        Return Me._source
    End Function

    Public Function GetNames() As String()
        Return Me._names
    End Function

    Public Sub SetNames(ByVal strings As String())
        Me._names = strings
    End Sub

    Public Function GetValues() As Object()
        Return Me._values
    End Function

    Public Sub SetValues(ByVal values As Object())
        Me._values = values
    End Sub

    Public Function GetColumnNames() As String()
        Return Me._columnNames
    End Function

    Public Sub SetColumnNames(ByVal strings As String())
        Me._columnNames = strings
    End Sub

    Public Function GetColumnValues() As Object()
        Return Me._columnValues
    End Function

    Public Sub SetColumnValues(ByVal values As Object())
        Me._columnValues = values
    End Sub

    Public Function GetIsActive() As Boolean
        Return Me._isActive
    End Function

    Public Sub SetIsActive(ByVal isActive As Boolean)
        Me._isActive = isActive
    End Sub

    Public Function GetIsDone() As Boolean
        Return Me._isDone
    End Function

    Public Sub SetIsDone(ByVal isDone As Boolean)
        Me._isDone = isDone
    End Sub

End Class
