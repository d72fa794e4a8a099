''' <summary>
''' Entry point: turns on visual styles and GDI+ text rendering, then runs MainForm until it closes.
''' </summary>
Friend NotInheritable Class Program

    Private Sub New()
    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New MainForm())
    End Sub

End Class
