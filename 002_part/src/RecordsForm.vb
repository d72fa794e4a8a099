' Shows the parameter rows for one fixed Item value in a grid and either saves or discards the
' edits when the form closes. The load handler fills the adapter and binds a filtered view of its
' data to the grid. The closing handler writes the edits through the same adapter and then reloads
' the application parameters on OK; on any other result it rejects the changes.
Partial Public NotInheritable Class RecordsForm

#Region " パラメーター設定 "

    Private io_Sql As TableAdapter = New TableAdapter(AppConfig.ConnectionType, AppConfig.ConnectionString, "ParamList")
    Private idv_ParamList As System.Data.DataView

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    Private Sub gf_SelectList(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ls_Where As String = "Item = '環境設定処理'"
        Me.io_Sql.Fill(AppConfig.BuildJoinQuery("ParamList", ""))
        ' The filter is set on the adapter's view before the view is stored and bound, so the grid
        ' lists only matching rows.
        Me.io_Sql.GetView().RowFilter = ls_Where
        Me.idv_ParamList = Me.io_Sql.GetView()
        ' With AllowNew off, the grid does not offer a blank row for adding records.
        Me.idv_ParamList.AllowNew = False
        Me.dgv_List.DataSource = Me.idv_ParamList
        ' Every column is hidden first, and only Mode and ItemName are shown again. Mode is
        ' read-only, so ItemName is the only cell the user can edit.
        For Each ldgvc_Column As DataGridViewColumn In Me.dgv_List.Columns
            ldgvc_Column.Visible = False
        Next
        Me.dgv_List.Columns("Mode").Visible = True
        Me.dgv_List.Columns("Mode").Width = 50
        Me.dgv_List.Columns("Mode").HeaderText = "変更"
        Me.dgv_List.Columns("Mode").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgv_List.Columns("Mode").ReadOnly = True

        Me.dgv_List.Columns("ItemName").Visible = True
        Me.dgv_List.Columns("ItemName").Width = 202
        Me.dgv_List.Columns("ItemName").HeaderText = "項目名"
        Me.dgv_List.Columns("ItemName").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable

    End Sub

    Private Sub gf_UpdateList(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Me.io_Sql.SaveChanges()
            AppConfig.ReloadParameters()
        Else
            ' RejectChanges works on the whole underlying table, not just the filtered rows, so
            ' every unsaved edit is undone.
            Me.idv_ParamList.Table.RejectChanges()
        End If
    End Sub

#End Region

End Class
