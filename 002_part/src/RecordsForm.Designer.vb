Partial Public NotInheritable Class RecordsForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer = Nothing

    Private bt_OK As System.Windows.Forms.Button
    Private gb_ParamList As System.Windows.Forms.GroupBox
    Private bt_Cancel As System.Windows.Forms.Button
    Private dgv_List As System.Windows.Forms.DataGridView

    ''' <summary> リソースのクリーンアップ </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.bt_OK = New System.Windows.Forms.Button
        Me.gb_ParamList = New System.Windows.Forms.GroupBox
        Me.dgv_List = New System.Windows.Forms.DataGridView
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.gb_ParamList.SuspendLayout()
        CType(Me.dgv_List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bt_OK
        '
        Me.bt_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bt_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bt_OK.Location = New System.Drawing.Point(140, 242)
        Me.bt_OK.Name = "bt_OK"
        Me.bt_OK.Size = New System.Drawing.Size(85, 23)
        Me.bt_OK.TabIndex = 1
        Me.bt_OK.Text = "ＯＫ"
        '
        'gb_ParamList
        '
        Me.gb_ParamList.Controls.Add(Me.dgv_List)
        Me.gb_ParamList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_ParamList.Location = New System.Drawing.Point(15, 10)
        Me.gb_ParamList.Name = "gb_ParamList"
        Me.gb_ParamList.Size = New System.Drawing.Size(300, 220)
        Me.gb_ParamList.TabIndex = 0
        Me.gb_ParamList.TabStop = False
        '
        'dgv_List
        '
        dgv_List.AllowUserToAddRows = False
        dgv_List.AllowUserToDeleteRows = False
        dgv_List.AllowUserToResizeColumns = False
        dgv_List.AllowUserToResizeRows = False
        dgv_List.ColumnHeadersHeight = 20
        dgv_List.ColumnHeadersHeightSizeMode = _
            DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgv_List.EditMode = DataGridViewEditMode.EditOnEnter
        dgv_List.Location = New System.Drawing.Point(15, 22)
        dgv_List.MultiSelect = False
        dgv_List.Name = "dgv_List"
        dgv_List.RowHeadersVisible = False
        dgv_List.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgv_List.RowTemplate.Height = 16
        dgv_List.ScrollBars = ScrollBars.Vertical
        dgv_List.ShowCellToolTips = False
        Me.dgv_List.Size = New System.Drawing.Size(270, 182)
        Me.dgv_List.TabIndex = 0
        '
        'bt_Cancel
        '
        Me.bt_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bt_Cancel.Location = New System.Drawing.Point(230, 242)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(85, 23)
        Me.bt_Cancel.TabIndex = 2
        Me.bt_Cancel.Text = "キャンセル"
        '
        'RecordsForm
        '
        Me.AcceptButton = Me.bt_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.bt_Cancel
        Me.ClientSize = New System.Drawing.Size(329, 277)
        Me.ControlBox = False
        Me.Controls.Add(Me.bt_OK)
        Me.Controls.Add(Me.gb_ParamList)
        Me.Controls.Add(Me.bt_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Windows_cl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PARA.DB"
        Me.gb_ParamList.ResumeLayout(False)
        CType(Me.dgv_List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
