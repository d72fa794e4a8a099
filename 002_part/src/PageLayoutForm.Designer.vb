Partial Class PageLayoutForm
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer = Nothing

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PageLayoutForm))
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip
        Me.printToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.zoomToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.awPrintPreview1 = New PreviewControl
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStrip1
        '
        Me.toolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.zoomToolStripButton, Me.printToolStripButton})
        Me.toolStrip1.Location = New System.Drawing.Point(338, 0)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolStrip1.Size = New System.Drawing.Size(49, 25)
        Me.toolStrip1.TabIndex = 1
        Me.toolStrip1.Text = "toolStrip1"
        '
        'printToolStripButton
        '
        Me.printToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.printToolStripButton.Image = CType(resources.GetObject("printToolStripButton.Image"), System.Drawing.Image)
        Me.printToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.printToolStripButton.Name = "printToolStripButton"
        Me.printToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.printToolStripButton.ToolTipText = "Print"
        '
        'zoomToolStripButton
        '
        Me.zoomToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.zoomToolStripButton.Image = CType(resources.GetObject("zoomToolStripButton.Image"), System.Drawing.Image)
        Me.zoomToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.zoomToolStripButton.Name = "zoomToolStripButton"
        Me.zoomToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.zoomToolStripButton.ToolTipText = "Zoom"
        '
        'awPrintPreview1
        '
        Me.awPrintPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.awPrintPreview1.HandCursorEnabled = True
        Me.awPrintPreview1.Location = New System.Drawing.Point(0, 0)
        Me.awPrintPreview1.Name = "xawPrintPreview1"
        Me.awPrintPreview1.PageCount = 1
        Me.awPrintPreview1.Size = New System.Drawing.Size(692, 466)
        Me.awPrintPreview1.TabIndex = 0
        '
        'PageLayoutForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(692, 466)
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.awPrintPreview1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormaPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Preview"
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents awPrintPreview1 As PreviewControl
    Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip
    Private printToolStripButton As System.Windows.Forms.ToolStripButton
    Private zoomToolStripButton As System.Windows.Forms.ToolStripButton

End Class
