''' <summary>
''' Lists each candidate AddressRecord as one line made of its GetPref, GetCity, GetTown and
''' GetAddress texts, adding GetOther's text when that is not empty. Lines follow array order, so
''' the list position the user picks is also the index into the array given to the constructor.
''' </summary>
Public NotInheritable Class CandidateSelectionDialog

    Private _selectedIndex As Integer

    Public Sub New(ByVal candidateWords() As AddressRecord)
        InitializeComponent()
        InitializeComponent(candidateWords)
    End Sub

    Public Function GetSelectedIndex() As Integer
        Return _selectedIndex
    End Function

    Private Sub InitializeComponent(ByVal candidateWords() As AddressRecord)
        Me.Text = "曖昧過ぎます。単語の候補とその数(" & candidateWords.Length.ToString() & "語)"

        Dim i As Integer
        For i = 0 To candidateWords.Length - 1
            Dim includeAnotherSpelling As String = [String].Empty
            If candidateWords(i).GetOther() <> [String].Empty Then
                includeAnotherSpelling = " 異記(" & candidateWords(i).GetOther() & ")"
            End If
            Me.listCandidate.Items.Add( _
                candidateWords(i).GetPref() & _
                candidateWords(i).GetCity() & _
                candidateWords(i).GetTown() & _
                candidateWords(i).GetAddress() & _
                includeAnotherSpelling)
        Next
    End Sub

    Private Sub CandidateSelectionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If
        Me.listCandidate.SelectedIndex = 0
    End Sub

    Private Sub listCandidate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listCandidate.DoubleClick
        ' The field is kept because GetSelectedIndex reads it after the form has closed.
        Me._selectedIndex = Me.listCandidate.SelectedIndex
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close() ' 閉じる
    End Sub

    Private Sub buttonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOk.Click
        Me._selectedIndex = Me.listCandidate.SelectedIndex
    End Sub

End Class
