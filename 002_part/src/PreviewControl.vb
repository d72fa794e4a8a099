''' <summary>
''' Shows one A4 page at a time. The page is drawn by the host's PagePrinted handler in
''' millimetres; the toolbar pages, zooms and prints, and in hand mode (context menu) the page is
''' dragged.
''' </summary>
Public NotInheritable Class PreviewControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised for every page, on screen and on paper, with the page number as level; the flag
    ''' is True only when printing.
    ''' </summary>
    Public Event PagePrinted(ByVal sender As Object, ByVal e As DrawEventArgs)

    '-- Designer Variables
    Private toolStrip1 As System.Windows.Forms.ToolStrip
    Private WithEvents btnFirst As System.Windows.Forms.ToolStripButton
    Private WithEvents btnPrevious As System.Windows.Forms.ToolStripButton
    Private lblPage As System.Windows.Forms.ToolStripLabel
    Private WithEvents btnNext As System.Windows.Forms.ToolStripButton
    Private WithEvents btnLast As System.Windows.Forms.ToolStripButton
    Private WithEvents btnZoomOut As System.Windows.Forms.ToolStripButton
    Private lblZoom As System.Windows.Forms.ToolStripLabel
    Private WithEvents btnZoomIn As System.Windows.Forms.ToolStripButton
    Private WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Private contextMenu1 As System.Windows.Forms.ContextMenuStrip
    Private WithEvents mnuHand As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents pnlPage As System.Windows.Forms.Panel
    Private WithEvents picPage As System.Windows.Forms.PictureBox
    Private WithEvents printDocument1 As System.Drawing.Printing.PrintDocument

    '-- My Variables
    ''' <summary>
    ''' A4 portrait in millimetres, the page the hosts draw on (x 15 to 195, y up to 287).
    ''' </summary>
    Private Const PageWidth As Single = 210
    Private Const PageHeight As Single = 297
    ''' <summary>
    ''' Must stay ascending: ZoomIn and ZoomOut step through it, and Zoom is held between its first
    ''' and last entries.
    ''' </summary>
    Private mZoomLevel() As Single = {0.2F, 0.4F, 0.6F, 0.8F, 1.0F, 1.25F, 1.5F, 1.75F, 2.0F, 3.0F, 4.0F, 5.0F}
    Private mZoom As Single = 1.0F
    Private mCurrentPage As Integer = 1
    Private mPageCount As Integer = 1
    Private mHandCursor As Boolean
    Private mDragStart As Point
    Private mScrollStart As Point
    ''' <summary>
    ''' Last page to print; set by Print from the range chosen in PrintOptionsForm.
    ''' </summary>
    Private mPrintLast As Integer
    ''' <summary>
    ''' Screen resolution, read once, that turns the page's millimetres into pixels.
    ''' </summary>
    Private mDpiX As Single
    Private mDpiY As Single

    Public Sub New()
        InitializeComponent()
        Using g As Graphics = picPage.CreateGraphics()
            mDpiX = g.DpiX
            mDpiY = g.DpiY
        End Using
        SizePage()
    End Sub

    Private Sub InitializeComponent()
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnFirst = New System.Windows.Forms.ToolStripButton("|<")
        Me.btnPrevious = New System.Windows.Forms.ToolStripButton("<")
        Me.lblPage = New System.Windows.Forms.ToolStripLabel()
        Me.btnNext = New System.Windows.Forms.ToolStripButton(">")
        Me.btnLast = New System.Windows.Forms.ToolStripButton(">|")
        Me.btnZoomOut = New System.Windows.Forms.ToolStripButton("-")
        Me.lblZoom = New System.Windows.Forms.ToolStripLabel()
        Me.btnZoomIn = New System.Windows.Forms.ToolStripButton("+")
        Me.btnPrint = New System.Windows.Forms.ToolStripButton("Print")
        Me.contextMenu1 = New System.Windows.Forms.ContextMenuStrip()
        Me.mnuHand = New System.Windows.Forms.ToolStripMenuItem("Hand")
        Me.pnlPage = New System.Windows.Forms.Panel()
        Me.picPage = New System.Windows.Forms.PictureBox()
        Me.printDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.toolStrip1.SuspendLayout()
        Me.pnlPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStrip1
        '
        ' The host form puts its own small toolbar at x 338 over this one, so these items end
        ' before it.
        Me.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFirst, Me.btnPrevious, Me.lblPage, Me.btnNext, Me.btnLast, New System.Windows.Forms.ToolStripSeparator(), Me.btnZoomOut, Me.lblZoom, Me.btnZoomIn, New System.Windows.Forms.ToolStripSeparator(), Me.btnPrint})
        Me.btnFirst.ToolTipText = "First page"
        Me.btnPrevious.ToolTipText = "Previous page"
        Me.btnNext.ToolTipText = "Next page"
        Me.btnLast.ToolTipText = "Last page"
        Me.btnZoomOut.ToolTipText = "Zoom out"
        Me.btnZoomIn.ToolTipText = "Zoom in"
        Me.btnPrint.ToolTipText = "Print"
        '
        'contextMenu1
        '
        Me.contextMenu1.Items.Add(Me.mnuHand)
        Me.mnuHand.CheckOnClick = True
        '
        'pnlPage
        '
        Me.pnlPage.AutoScroll = True
        Me.pnlPage.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.pnlPage.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPage.Controls.Add(Me.picPage)
        '
        'picPage
        '
        Me.picPage.BackColor = System.Drawing.Color.White
        Me.picPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'PreviewControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ContextMenuStrip = Me.contextMenu1
        Me.Controls.Add(Me.pnlPage)
        Me.Controls.Add(Me.toolStrip1)
        Me.Size = New System.Drawing.Size(600, 350)
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.pnlPage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' 1-based page that the next paint draws. Set values are held between 1 and PageCount.
    ''' </summary>
    Public Property CurrentPage() As Integer
        Get
            Return mCurrentPage
        End Get
        Set(ByVal value As Integer)
            mCurrentPage = value
            If mCurrentPage > mPageCount Then
                mCurrentPage = mPageCount
            End If
            If mCurrentPage < 1 Then
                mCurrentPage = 1
            End If
            ShowState()
            picPage.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Hosts set it from inside the page event, so it only updates the toolbar and never repaints
    ''' the page; CurrentPage is held within it on the next paint.
    ''' </summary>
    Public Property PageCount() As Integer
        Get
            Return mPageCount
        End Get
        Set(ByVal value As Integer)
            mPageCount = value
            ShowState()
        End Set
    End Property

    ''' <summary>
    ''' Scale of the page on screen, 1 for real size; held between 0.2 and 5.
    ''' </summary>
    Public Property Zoom() As Single
        Get
            Return mZoom
        End Get
        Set(ByVal value As Single)
            mZoom = Math.Min(Math.Max(value, mZoomLevel(0)), mZoomLevel(mZoomLevel.GetUpperBound(0)))
            SizePage()
        End Set
    End Property

    ''' <summary>
    ''' True shows a hand over the page, and dragging it with the left button scrolls it.
    ''' </summary>
    Public Property HandCursorEnabled() As Boolean
        Get
            Return mHandCursor
        End Get
        Set(ByVal value As Boolean)
            mHandCursor = value
            mnuHand.Checked = value
            If value Then
                picPage.Cursor = Cursors.Hand
            Else
                picPage.Cursor = Cursors.Default
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Asks PrintOptionsForm for printer, range and copies, then prints the chosen pages. The
    ''' shown page is put back afterwards.
    ''' </summary>
    Private Sub Print()
        Dim page As Integer = mCurrentPage
        ' PrintOptionsForm writes printer, range, copies and collation into these settings.
        Dim dialog As New PrintOptionsForm(printDocument1.PrinterSettings, mPageCount, mCurrentPage)
        If dialog.ShowDialog(Me.FindForm()) <> DialogResult.OK Then
            Return
        End If
        If printDocument1.PrinterSettings.PrintToFile Then
            Dim fileDialog As New SaveFileDialog()
            ' No file name ends Print without printing.
            If fileDialog.ShowDialog(Me.FindForm()) <> DialogResult.OK Then
                Return
            End If
            printDocument1.PrinterSettings.PrintFileName = fileDialog.FileName
        End If

        ' The hosts draw A4, so the printer's A4 paper is chosen when it has one. PaperSize is in
        ' hundredths of an inch: 827 x 1169.
        For Each size As System.Drawing.Printing.PaperSize In printDocument1.PrinterSettings.PaperSizes
            If Math.Abs(size.Width - 827) < 9 AndAlso Math.Abs(size.Height - 1169) < 12 Then
                printDocument1.DefaultPageSettings.PaperSize = size
                Exit For
            End If
        Next

        mCurrentPage = 1
        mPrintLast = mPageCount
        If printDocument1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
            mCurrentPage = Math.Max(printDocument1.PrinterSettings.FromPage, 1)
            mPrintLast = Math.Min(printDocument1.PrinterSettings.ToPage, mPageCount)
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            ' The hosts read CurrentPage while drawing, so it walks the range during printing.
            If mCurrentPage <= mPrintLast Then
                printDocument1.Print()
            End If
        Finally
            mCurrentPage = page
            picPage.Refresh()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub RaisePage(ByVal g As Graphics, ByVal printing As Boolean)
        Dim e As New DrawEventArgs(g, printing, mCurrentPage)
        RaiseEvent PagePrinted(Me, e)
    End Sub

    ''' <summary>
    ''' Sizes the page box to the zoomed A4 page in screen pixels and centres it where it fits.
    ''' </summary>
    Private Sub SizePage()
        picPage.Size = New Size(CInt(PageWidth * mZoom * mDpiX / 25.4F), CInt(PageHeight * mZoom * mDpiY / 25.4F))
        lblZoom.Text = CInt(mZoom * 100).ToString() & "%"
        PlacePage()
        picPage.Refresh()
    End Sub

    Private Sub PlacePage()
        Dim x As Integer = Math.Max(10, (pnlPage.ClientSize.Width - picPage.Width) \ 2)
        Dim y As Integer = Math.Max(10, (pnlPage.ClientSize.Height - picPage.Height) \ 2)
        picPage.Location = New Point(x + pnlPage.AutoScrollPosition.X, y + pnlPage.AutoScrollPosition.Y)
    End Sub

    Private Sub ShowState()
        lblPage.Text = mCurrentPage.ToString() & " / " & mPageCount.ToString()
        btnFirst.Enabled = mCurrentPage > 1
        btnPrevious.Enabled = mCurrentPage > 1
        btnNext.Enabled = mCurrentPage < mPageCount
        btnLast.Enabled = mCurrentPage < mPageCount
        btnPrint.Enabled = mPageCount > 0
    End Sub

    ''' <summary>
    ''' Next level up: an exact match moves one up, a value between levels goes to the higher one.
    ''' </summary>
    Private Sub ZoomIn()
        For Each level As Single In mZoomLevel
            If level > mZoom Then
                Zoom = level
                Return
            End If
        Next
    End Sub

    Private Sub ZoomOut()
        For i As Integer = mZoomLevel.GetUpperBound(0) To 0 Step -1
            If mZoomLevel(i) < mZoom Then
                Zoom = mZoomLevel(i)
                Return
            End If
        Next
    End Sub

#End Region

#Region "Events"

    Private Sub picPage_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPage.Paint
        ' Printing or a changed page count can leave the page outside 1 to PageCount.
        If mCurrentPage <= 0 Then
            mCurrentPage = 1
        ElseIf mPageCount < mCurrentPage Then
            mCurrentPage = mPageCount
        End If
        ' The hosts draw in millimetres; the zoom scales them to the page box.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        e.Graphics.ScaleTransform(mZoom, mZoom)
        If Not DesignMode Then
            RaisePage(e.Graphics, False)
        End If
        ShowState()
    End Sub

    Private Sub printDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDocument1.PrintPage
        ' The printer's graphics start at the printable area; moving back by the hard margins
        ' (hundredths of an inch) puts the hosts' millimetres on the sheet's corner, as on screen.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * 0.254F, -e.PageSettings.HardMarginY * 0.254F)
        RaisePage(e.Graphics, True)
        mCurrentPage += 1
        e.HasMorePages = mCurrentPage <= mPrintLast
    End Sub

    Private Sub pnlPage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPage.Resize
        PlacePage()
    End Sub

    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        CurrentPage = 1
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        CurrentPage = mCurrentPage - 1
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        CurrentPage = mCurrentPage + 1
    End Sub

    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLast.Click
        CurrentPage = mPageCount
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        ZoomOut()
    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        ZoomIn()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Print()
    End Sub

    Private Sub mnuHand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHand.Click
        HandCursorEnabled = mnuHand.Checked
    End Sub

    Private Sub picPage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPage.MouseDown
        ' Screen coordinates, because the page box itself moves while it is dragged.
        mDragStart = Control.MousePosition
        mScrollStart = New Point(-pnlPage.AutoScrollPosition.X, -pnlPage.AutoScrollPosition.Y)
    End Sub

    Private Sub picPage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPage.MouseMove
        If mHandCursor AndAlso e.Button = MouseButtons.Left Then
            Dim p As Point = Control.MousePosition
            pnlPage.AutoScrollPosition = New Point(mScrollStart.X + mDragStart.X - p.X, mScrollStart.Y + mDragStart.Y - p.Y)
        End If
    End Sub

#End Region

End Class
