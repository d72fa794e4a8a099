''' <summary>
''' Splits the rows of a DataView into pages: consecutive rows with the same groupField value share
''' a page, up to rowsPerPage rows. Example: values A,A,A,B with rowsPerPage 2 give pages [A,A],[A],[B].
''' Pages are 1-based.
''' </summary>
Public NotInheritable Class PageCalculator

    Private mPageCount As Integer
    ''' <summary>
    ''' Arrays start with one slot and grow by one per page in SetPageIndex.
    ''' </summary>
    Private mRecordCount() As Integer = New Integer(0) {}
    Private mFirstRecord() As Integer = New Integer(0) {}
    Private mGroupValue() As Object = New Object(0) {}

    Public Sub New(ByVal view As DataView, ByVal rowsPerPage As Integer, ByVal groupField As String)
        SetPageIndex(view, rowsPerPage, groupField)
    End Sub

    Public Function GetPageCount() As Integer
        Return mPageCount
    End Function

    ''' <summary>
    ''' Number of rows on the page. Out of range gives 0 instead of throwing.
    ''' </summary>
    Public Function GetPageRecordCount(ByVal page As Integer) As Integer
        If mRecordCount.Length < page OrElse page < 1 Then
            Return 0
        End If
        Return mRecordCount(page - 1)
    End Function

    ''' <summary>
    ''' View index of the page's first row.
    ''' </summary>
    Public Function GetFirstRecordIndex(ByVal page As Integer) As Integer
        If mFirstRecord.Length < page OrElse page < 1 Then
            Return 0
        End If
        Return mFirstRecord(page - 1)
    End Function

    ''' <summary>
    ''' groupField value of the page's first row; Nothing without a groupField. Out of range returns
    ''' the boxed integer 0, not Nothing.
    ''' </summary>
    Public Function GetPageGroupValue(ByVal page As Integer) As Object
        If mGroupValue.Length < page OrElse page < 1 Then
            Return 0
        End If
        Return mGroupValue(page - 1)
    End Function

    Private Sub SetPageIndex(ByVal view As DataView, ByVal rowsPerPage As Integer, ByVal groupField As String)
        Dim pageIndex As Integer = 0
        Dim rowOnPage As Integer = 1
        Dim groupWord As String = String.Empty
        ' An empty view leaves mPageCount at 0 and every array at one slot.
        If view.Count = 0 Then
            Return
        ElseIf groupField <> String.Empty Then
            groupWord = System.Convert.ToString(view(0)(groupField))
        End If

        For i As Integer = 0 To view.Count - 1
            ' The first row of each page records where the page starts and its group value.
            If rowOnPage = 1 Then
                mFirstRecord(pageIndex) = i
                If groupField <> String.Empty Then
                    mGroupValue(pageIndex) = view(i)(groupField)
                Else
                    mGroupValue(pageIndex) = Nothing
                End If
            End If
            ' Holds how many rows the current page has taken so far, ending as its row count.
            mRecordCount(pageIndex) = rowOnPage
            ' The last row ends the loop before reading row i + 1, which would be past the end.
            If i = view.Count - 1 Then
                Exit For
            End If

            Dim nextWord As String = String.Empty
            If groupField <> String.Empty Then
                nextWord = System.Convert.ToString(view(i + 1)(groupField))
            End If
            ' With no groupField both sides are empty, so rows join purely by rowsPerPage. A full
            ' page starts a new one even when the next row has the same value.
            If rowOnPage < rowsPerPage AndAlso groupWord = nextWord Then
                rowOnPage += 1
            Else
                groupWord = nextWord
                pageIndex += 1
                rowOnPage = 1
                mRecordCount = ArrayHelper.Resize(mRecordCount, pageIndex + 1)
                mFirstRecord = ArrayHelper.Resize(mFirstRecord, pageIndex + 1)
                mGroupValue = ArrayHelper.Resize(mGroupValue, pageIndex + 1)
            End If
        Next
        ' Count of pages, one more than the last zero-based page index.
        mPageCount = pageIndex + 1
    End Sub

End Class
