<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileLogout = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFileCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileShrink = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFileCreateYubin = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEditPsn = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuEditItm1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEditItm2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEditItm3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPreview01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuPreview02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPreview03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPreview04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupDatabaseType = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupSysConnectionString = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupAppConnectionString = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupYubinConnectionString = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuSetupEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupPassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelpReadme = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelpWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.toolStripButtonLogin = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButtonPsn = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButtonHelp = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.toolStripStatusLabelDatabase = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem1, Me.ToolStripMenuItem5, Me.ToolStripMenuItem4})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = StringTable.Get(-1499429625)
        Me.MenuStrip1.Size = New System.Drawing.Size(1184, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = StringTable.Get(-1499429625)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFileLogin, Me.menuFileLogout, Me.Separator1, Me.menuFileCreate, Me.menuFileShrink, Me.Separator2, Me.menuFileCreateYubin, Me.Separator3, Me.menuFileExit})
        Me.ToolStripMenuItem2.Name = StringTable.Get(-1499429610)
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripMenuItem2.Text = StringTable.Get(-1499429593)
        '
        'menuFileLogin
        '
        Me.menuFileLogin.Name = StringTable.Get(-1499429176)
        Me.menuFileLogin.Size = New System.Drawing.Size(250, 22)
        Me.menuFileLogin.Text = StringTable.Get(-1499429156)
        '
        'menuFileLogout
        '
        Me.menuFileLogout.Name = StringTable.Get(-1499429147)
        Me.menuFileLogout.Size = New System.Drawing.Size(250, 22)
        Me.menuFileLogout.Text = StringTable.Get(-1499429240)
        '
        'Separator1
        '
        Me.Separator1.Name = StringTable.Get(-1499429225)
        Me.Separator1.Size = New System.Drawing.Size(247, 6)
        '
        'menuFileCreate
        '
        Me.menuFileCreate.Name = StringTable.Get(-1499429189)
        Me.menuFileCreate.Size = New System.Drawing.Size(250, 22)
        Me.menuFileCreate.Text = StringTable.Get(-1499429298)
        '
        'menuFileShrink
        '
        Me.menuFileShrink.Name = StringTable.Get(-1499429267)
        Me.menuFileShrink.Size = New System.Drawing.Size(250, 22)
        Me.menuFileShrink.Text = StringTable.Get(-1499429264)
        '
        'Separator2
        '
        Me.Separator2.Name = StringTable.Get(-1499429355)
        Me.Separator2.Size = New System.Drawing.Size(247, 6)
        '
        'menuFileCreateYubin
        '
        Me.menuFileCreateYubin.Name = StringTable.Get(-1499429319)
        Me.menuFileCreateYubin.Size = New System.Drawing.Size(250, 22)
        Me.menuFileCreateYubin.Text = StringTable.Get(-1499428921)
        '
        'Separator3
        '
        Me.Separator3.Name = StringTable.Get(-1499428866)
        Me.Separator3.Size = New System.Drawing.Size(247, 6)
        '
        'menuFileExit
        '
        Me.menuFileExit.Name = StringTable.Get(-1499428990)
        Me.menuFileExit.Size = New System.Drawing.Size(250, 22)
        Me.menuFileExit.Text = StringTable.Get(-1499428969)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEditPsn, Me.Separator4, Me.menuEditItm1, Me.menuEditItm2, Me.menuEditItm3})
        Me.ToolStripMenuItem3.Name = StringTable.Get(-1499428956)
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(61, 22)
        Me.ToolStripMenuItem3.Text = StringTable.Get(-1499428939)
        '
        'menuEditPsn
        '
        Me.menuEditPsn.Name = StringTable.Get(-1499429030)
        Me.menuEditPsn.Size = New System.Drawing.Size(160, 22)
        Me.menuEditPsn.Text = StringTable.Get(-1499429016)
        '
        'Separator4
        '
        Me.Separator4.Name = StringTable.Get(-1499429001)
        Me.Separator4.Size = New System.Drawing.Size(157, 6)
        '
        'menuEditItm1
        '
        Me.menuEditItm1.Name = StringTable.Get(-1499429093)
        Me.menuEditItm1.Size = New System.Drawing.Size(160, 22)
        Me.menuEditItm1.Text = StringTable.Get(-1499429080)
        '
        'menuEditItm2
        '
        Me.menuEditItm2.Name = StringTable.Get(-1499429067)
        Me.menuEditItm2.Size = New System.Drawing.Size(160, 22)
        Me.menuEditItm2.Text = StringTable.Get(-1499428646)
        '
        'menuEditItm3
        '
        Me.menuEditItm3.Name = StringTable.Get(-1499428633)
        Me.menuEditItm3.Size = New System.Drawing.Size(160, 22)
        Me.menuEditItm3.Text = StringTable.Get(-1499428620)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuPreview01, Me.Separator5, Me.menuPreview02, Me.menuPreview03, Me.menuPreview04})
        Me.ToolStripMenuItem1.Name = StringTable.Get(-1499428719)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(97, 22)
        Me.ToolStripMenuItem1.Text = StringTable.Get(-1499428697)
        '
        'menuPreview01
        '
        Me.menuPreview01.Name = StringTable.Get(-1499399166)
        Me.menuPreview01.Size = New System.Drawing.Size(177, 22)
        Me.menuPreview01.Text = StringTable.Get(-1499399146)
        '
        'Separator5
        '
        Me.Separator5.Name = StringTable.Get(-1499428786)
        Me.Separator5.Size = New System.Drawing.Size(174, 6)
        '
        'menuPreview02
        '
        Me.menuPreview02.Name = StringTable.Get(-1499399119)
        Me.menuPreview02.Size = New System.Drawing.Size(177, 22)
        Me.menuPreview02.Text = StringTable.Get(-1499398715)
        '
        'menuPreview03
        '
        Me.menuPreview03.Name = StringTable.Get(-1499398686)
        Me.menuPreview03.Size = New System.Drawing.Size(177, 22)
        Me.menuPreview03.Text = StringTable.Get(-1499398666)
        '
        'menuPreview04
        '
        Me.menuPreview04.Name = StringTable.Get(-1499398765)
        Me.menuPreview04.Size = New System.Drawing.Size(177, 22)
        Me.menuPreview04.Text = StringTable.Get(-1499398745)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSetupDatabaseType, Me.menuSetupSysConnectionString, Me.menuSetupAppConnectionString, Me.menuSetupYubinConnectionString, Me.Separator6, Me.menuSetupEditor, Me.menuSetupPassword})
        Me.ToolStripMenuItem5.Name = StringTable.Get(-1499428777)
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripMenuItem5.Text = StringTable.Get(-1499428761)
        '
        'menuSetupDatabaseType
        '
        Me.menuSetupDatabaseType.Name = StringTable.Get(-1499428748)
        Me.menuSetupDatabaseType.Size = New System.Drawing.Size(334, 22)
        Me.menuSetupDatabaseType.Text = StringTable.Get(-1499428848)
        '
        'menuSetupSysConnectionString
        '
        Me.menuSetupSysConnectionString.Name = StringTable.Get(-1499428809)
        Me.menuSetupSysConnectionString.Size = New System.Drawing.Size(334, 22)
        Me.menuSetupSysConnectionString.Text = StringTable.Get(-1499428396)
        '
        'menuSetupAppConnectionString
        '
        Me.menuSetupAppConnectionString.Name = StringTable.Get(-1499428475)
        Me.menuSetupAppConnectionString.Size = New System.Drawing.Size(334, 22)
        Me.menuSetupAppConnectionString.Text = StringTable.Get(-1499428422)
        '
        'menuSetupYubinConnectionString
        '
        Me.menuSetupYubinConnectionString.Name = StringTable.Get(-1499428509)
        Me.menuSetupYubinConnectionString.Size = New System.Drawing.Size(334, 22)
        Me.menuSetupYubinConnectionString.Text = StringTable.Get(-1499428602)
        '
        'Separator6
        '
        Me.Separator6.Name = StringTable.Get(-1499428557)
        Me.Separator6.Size = New System.Drawing.Size(331, 6)
        '
        'menuSetupEditor
        '
        Me.menuSetupEditor.Name = StringTable.Get(-1499428154)
        Me.menuSetupEditor.Size = New System.Drawing.Size(334, 22)
        Me.menuSetupEditor.Text = StringTable.Get(-1499428120)
        '
        'menuSetupPassword
        '
        Me.menuSetupPassword.Name = StringTable.Get(-1499428109)
        Me.menuSetupPassword.Size = New System.Drawing.Size(334, 22)
        Me.menuSetupPassword.Text = StringTable.Get(-1499428197)
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelpReadme, Me.menuHelpWebsite, Me.menuHelpAbout})
        Me.ToolStripMenuItem4.Name = StringTable.Get(-1499428190)
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(75, 22)
        Me.ToolStripMenuItem4.Text = StringTable.Get(-1499428173)
        '
        'menuHelpReadme
        '
        Me.menuHelpReadme.Name = StringTable.Get(-1499428282)
        Me.menuHelpReadme.Size = New System.Drawing.Size(178, 22)
        Me.menuHelpReadme.Text = StringTable.Get(-1499428247)
        '
        'menuHelpWebsite
        '
        Me.menuHelpWebsite.Name = StringTable.Get(-1499428232)
        Me.menuHelpWebsite.Size = New System.Drawing.Size(178, 22)
        Me.menuHelpWebsite.Text = StringTable.Get(-1499428350)
        '
        'menuHelpAbout
        '
        Me.menuHelpAbout.Name = StringTable.Get(-1499428331)
        Me.menuHelpAbout.Size = New System.Drawing.Size(178, 22)
        Me.menuHelpAbout.Text = StringTable.Get(-1499428295)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripButtonLogin, Me.toolStripButtonPsn, Me.toolStripButtonHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 26)
        Me.ToolStrip1.Name = StringTable.Get(-1499412894)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1184, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = StringTable.Get(-1499412894)
        '
        'toolStripButtonLogin
        '
        Me.toolStripButtonLogin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButtonLogin.Image = CType(resources.GetObject(StringTable.Get(-1499427900)), System.Drawing.Image)
        Me.toolStripButtonLogin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButtonLogin.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.toolStripButtonLogin.Name = StringTable.Get(-1499427845)
        Me.toolStripButtonLogin.Size = New System.Drawing.Size(23, 22)
        Me.toolStripButtonLogin.ToolTipText = StringTable.Get(-1499403013)
        '
        'toolStripButtonPsn
        '
        Me.toolStripButtonPsn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButtonPsn.Image = CType(resources.GetObject(StringTable.Get(-1499427968)), System.Drawing.Image)
        Me.toolStripButtonPsn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButtonPsn.Name = StringTable.Get(-1499427935)
        Me.toolStripButtonPsn.Size = New System.Drawing.Size(23, 22)
        Me.toolStripButtonPsn.ToolTipText = StringTable.Get(-1499398871)
        Me.toolStripButtonPsn.Visible = False
        '
        'toolStripButtonHelp
        '
        Me.toolStripButtonHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButtonHelp.Image = CType(resources.GetObject(StringTable.Get(-1499428024)), System.Drawing.Image)
        Me.toolStripButtonHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButtonHelp.Name = StringTable.Get(-1499427992)
        Me.toolStripButtonHelp.Size = New System.Drawing.Size(23, 22)
        Me.toolStripButtonHelp.ToolTipText = StringTable.Get(-1499427978)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabelDatabase})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 739)
        Me.StatusStrip1.Name = StringTable.Get(-1499428095)
        Me.StatusStrip1.Size = New System.Drawing.Size(1184, 23)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = StringTable.Get(-1499428095)
        '
        'toolStripStatusLabelDatabase
        '
        Me.toolStripStatusLabelDatabase.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.toolStripStatusLabelDatabase.Name = StringTable.Get(-1499428074)
        Me.toolStripStatusLabelDatabase.Size = New System.Drawing.Size(48, 18)
        Me.toolStripStatusLabelDatabase.Text = StringTable.Get(-1499410899)
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1184, 762)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject(StringTable.Get(-1499400812)), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = StringTable.Get(-1499428040)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.Get(-1499414321)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private MenuStrip1 As MenuStrip
    Private ToolStripMenuItem2 As ToolStripMenuItem
    Private WithEvents menuFileExit As ToolStripMenuItem
    Private ToolStripMenuItem4 As ToolStripMenuItem
    Private WithEvents menuHelpReadme As ToolStripMenuItem
    Private WithEvents menuHelpWebsite As ToolStripMenuItem
    Private WithEvents menuHelpAbout As ToolStripMenuItem
    Private WithEvents menuFileLogin As ToolStripMenuItem
    Private WithEvents menuFileLogout As ToolStripMenuItem
    Private Separator1 As ToolStripSeparator
    Private WithEvents menuFileCreate As ToolStripMenuItem
    Private WithEvents menuFileShrink As ToolStripMenuItem
    Private Separator2 As ToolStripSeparator
    Private WithEvents menuFileCreateYubin As ToolStripMenuItem
    Private Separator3 As ToolStripSeparator
    Private ToolStripMenuItem3 As ToolStripMenuItem
    Private WithEvents menuEditPsn As ToolStripMenuItem
    Private Separator4 As ToolStripSeparator
    Private WithEvents menuEditItm1 As ToolStripMenuItem
    Private WithEvents menuEditItm2 As ToolStripMenuItem
    Private WithEvents menuEditItm3 As ToolStripMenuItem
    Private ToolStripMenuItem1 As ToolStripMenuItem
    Private WithEvents menuPreview01 As ToolStripMenuItem
    Private WithEvents menuPreview02 As ToolStripMenuItem
    Private WithEvents menuPreview03 As ToolStripMenuItem
    Private WithEvents menuPreview04 As ToolStripMenuItem
    Private ToolStripMenuItem5 As ToolStripMenuItem
    Private WithEvents menuSetupEditor As ToolStripMenuItem
    Private WithEvents menuSetupPassword As ToolStripMenuItem
    Private ToolStrip1 As ToolStrip
    Private WithEvents toolStripButtonLogin As ToolStripButton
    Private WithEvents toolStripButtonPsn As ToolStripButton
    Private WithEvents toolStripButtonHelp As ToolStripButton
    Private StatusStrip1 As StatusStrip
    Private toolStripStatusLabelDatabase As ToolStripStatusLabel
    Private Separator5 As ToolStripSeparator
    Private WithEvents menuSetupDatabaseType As ToolStripMenuItem
    Private WithEvents menuSetupAppConnectionString As ToolStripMenuItem
    Private WithEvents menuSetupYubinConnectionString As ToolStripMenuItem
    Private Separator6 As ToolStripSeparator
    Private WithEvents menuSetupSysConnectionString As ToolStripMenuItem
End Class
