Public NotInheritable Class RowFilterDialog

    Private _view As DataView
    Private _originalFilter As String

    ''' <summary>
    ''' The text box starts with the view's current RowFilter. The view is changed only on OK.
    ''' </summary>
    Public Sub New(ByVal view As DataView)
        InitializeComponent()
        _view = view
        _originalFilter = view.RowFilter
        Me.textRowFilter.Text = view.RowFilter
    End Sub

    Private Sub RowFilterDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If
    End Sub

    ''' <summary>
    ''' An invalid expression keeps the dialog open after a message so the user can correct it. A
    ''' DataView keeps a filter that fails on evaluation, so the original filter is put back.
    ''' </summary>
    Private Sub RowFilterDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Try
                _view.RowFilter = Me.textRowFilter.Text
            Catch ex As InvalidExpressionException
                _view.RowFilter = _originalFilter
                MessageBox.Show("フィルタ条件に誤りがあります。" & Environment.NewLine & ex.Message, "フィルタ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
            End Try
        End If
    End Sub

End Class
