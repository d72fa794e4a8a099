' Shows person records as a boxed listing in a print preview control, five boxes to a page. Load
' fills a DataTable through LoadPrintData, applies the constructor's filter string and a sort,
' then wraps the table's view in a PageCalculator that supplies the preview's page count. Each
' PagePrinted event draws one page from that shared view, using the calculator's first index and
' record count for the current page. Toolbar clicks change the view's filter and set
' mRefreshPrint, so the next page draw rebuilds the calculator and page count before drawing.
Option Strict Off

Public NotInheritable Class PrintPreviewForm

    '--- Constructor ---
    Public Sub New(ByVal filterString As String)
        InitializeComponent()
        ' Only stored here, because the constructor runs before Load; LoadPrintData applies it as
        ' the view's RowFilter once the fill succeeds.
        mFilterString = filterString
    End Sub

    '-- My Variables
    Private mQuery As ReportQuery
    ''' <summary>
    ''' Splits mdvPrint into pages. It is built in Load and rebuilt on the next PagePrinted after
    ''' any toolbar click, so its page counts follow the view's filter as it stood at that rebuild.
    ''' </summary>
    Private mPrint As PageCalculator
    ''' <summary>
    ''' Filled by mQuery, then given three expression columns; mdvPrint is its default view.
    ''' </summary>
    Private mdtPrint As New DataTable
    ''' <summary>
    ''' The empty table's view until LoadPrintData fills the table, so a paint before Load or after
    ''' a failed fill shows no records.
    ''' </summary>
    Private mdvPrint As DataView = mdtPrint.DefaultView
    ''' <summary>
    ''' Sets both the PageCalculator's split and the box layout. Each box reaches 47 units below its
    ''' section top, so a value whose section height (249 divided by it) is under 47 makes boxes
    ''' overlap: 5 gives 49.8, but 6 gives 41.5.
    ''' </summary>
    Private mNumRecordsPerPage As Integer = 5
    ''' <summary>
    ''' An empty string as RowFilter leaves every row in the view.
    ''' </summary>
    Private mFilterString As String = String.Empty
    ''' <summary>
    ''' True means mPrint and the page count must be rebuilt before the next page is drawn. Load
    ''' clears it once it has built mPrint, and each toolbar click sets it again.
    ''' </summary>
    Private mRefreshPrint As Boolean = True

    ''' <summary>
    ''' Returns False if the fill fails. Load calls it without checking the result, and in that case
    ''' the calculator is built over the still-empty view.
    ''' </summary>
    Private Function LoadPrintData() As Boolean
        ' A new ReportQuery is made on every call, using the connection type and string from
        ' AppConfig.
        mQuery = New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)
        Dim xSelectCommand As String
        '
        ' Fill Print Data With Id & Last Name Grouped & Indexed
        ' 
        xSelectCommand = "SELECT "
        xSelectCommand += "m.Id, "
        xSelectCommand += "m.LastName, "
        xSelectCommand += "m.FirstName, "
        ' The full name is joined in SQL, and the expression columns below test this column
        ' against other data.
        xSelectCommand += "m.LastName + ', ' + m.FirstName + ' ' + m.MiddleName As LastUpperFirstMName "
        xSelectCommand += "FROM Person As m "
        xSelectCommand += "LEFT JOIN lkReligion As r On r.Id = m.ReligionId "
        xSelectCommand += "LEFT JOIN ReligionAffiliation As ra On ra.PersonId = m.Id"
        '
        If mQuery.Fill(mdtPrint, xSelectCommand, True) = False Then
            ' On failure the expression columns, filter and sort are never set up and mdvPrint
            ' stays the empty table's view.
            Return False
        End If

        '
        Dim clBirthYear As New DataColumn
        ' The DataTable evaluates an expression column for each row from that row's other columns,
        ' not the query. The column is added only after Fill has built the queried columns.
        With clBirthYear
            .ColumnName = "LocalBirthYear"
            .DataType = GetType(String)
            .Expression = "IIF(LastUpperFirstMName IN( SELECT bap FROM ddName ), SALDataConverter(LocalBirthMonthName), IIF(LastUpperFirstMName IN( SELECT marriage FROM ddName ), MRGDataConverter(LocalBirthMonthName), string.Empty))"
        End With
        mdtPrint.Columns.Add(clBirthYear)
        '
        Dim clBirthMonth As New DataColumn
        With clBirthMonth
            .ColumnName = "LocalBirthMonthName"
            .DataType = GetType(String)
            .Expression = "IIF(LastUpperFirstMName IN( SELECT bap FROM ddName ), SALDataConverter(LocalBirthMonthName), IIF(LastUpperFirstMName IN( SELECT marriage FROM ddName ), MRGDataConverter(LocalBirthMonthName), string.Empty))"
        End With
        mdtPrint.Columns.Add(clBirthMonth)
        '
        Dim clReligion As New DataColumn
        With clReligion
            .ColumnName = "Religion"
            .DataType = GetType(String)
            .Expression = "LastUpperFirstMName IN( SELECT bap FROM ddName ), SALDataConverter(LocalBirthMonthName), IIF(LastUpperFirstMName IN( SELECT marriage FROM ddName ), MRGDataConverter(LocalBirthMonthName), ReligionDescription)"
        End With
        mdtPrint.Columns.Add(clReligion)

        '
        mdvPrint = mdtPrint.DefaultView
        mdvPrint.RowFilter = mFilterString
        '
        Dim xSortString As String = "Religion ASC, LastName ASC" _
                                      + ", FirstName ASC, MiddleName ASC, BirthYear ASC, BirthMonth ASC"
        ' Religion sorts first, so records are grouped by it and then ordered by name and birth
        ' fields. Every name in a DataView sort must be a column of the table.
        mdvPrint.Sort = xSortString
        '
        Return True
    End Function

    ''' <summary>
    ''' Draws one page: a title band, up to mNumRecordsPerPage record boxes, and a footer. The
    ''' coordinates assume a page 297 high, which is A4's height in millimetres.
    ''' </summary>
    Private Sub Print_Preview_PagePrint(ByVal e As DrawEventArgs)

        Dim brush As New SolidBrush(Color.Black)

        Dim penThin As New Pen(Color.Black, 0.1F)
        Dim penMedium As New Pen(Color.Black, 0.2F)
        Dim penThick As New Pen(Color.Black, 0.3F)

        Dim sf As New StringFormat
        Dim sfc As New StringFormat
        Dim sflr As New StringFormat
        Dim sfWrap As New StringFormat

        ''Set alignment
        sf.Alignment = StringAlignment.Near
        sfc.Alignment = StringAlignment.Center
        sflr.Alignment = StringAlignment.Far

        ' NoWrap keeps each value on its single 5-high row; only sfWrap uses LineLimit, so the Dsm
        ' value can wrap within its 14-high cell while showing whole lines only.
        sf.FormatFlags = StringFormatFlags.NoWrap
        sfc.FormatFlags = StringFormatFlags.NoWrap
        sflr.FormatFlags = StringFormatFlags.NoWrap
        sfWrap.FormatFlags = StringFormatFlags.LineLimit

        Dim A4_height As Single = 297
        Dim top As Single = 27
        Dim bottom As Single = 21
        ' 297 - 27 - 21 = 249 units for the record boxes.
        Dim regionHeight As Single = A4_height - top - bottom

        ' With 5 records a page, each section is 249 / 5 = 49.8 high.
        Dim sectionHeight As Single = regionHeight / mNumRecordsPerPage

        ' VB sizes the array with mNumRecordsPerPage as its upper bound, so entries 1 through N
        ' are used and index 0 is left unused.
        Dim verPosition(mNumRecordsPerPage) As Single
        Dim verSpace As Integer

        Dim box As Integer
        Dim iRecord As Integer
        Dim printText As String
        Dim recordCount As Integer
        '
        For verSpace = 1 To mNumRecordsPerPage Step 1
            ' Section tops start at the top margin. For example, box 3 starts at 27 + 49.8 * 2 =
            ' 126.6.
            verPosition(verSpace) = top + sectionHeight * (verSpace - 1)
        Next verSpace
        '
        printText = "Associate Listing"
        ' Title and issue date share the same rectangle. Centring one and right-aligning the other
        ' keeps them apart in the same band.
        e.GetGraphics().DrawString(printText, New Font("Arial", 12), brush, New RectangleF(15, 15, 180, 5), sfc)
        ' The "d" format gives the current culture's short date.
        printText = "Issued: " + DateTime.Now.ToString("d")
        e.GetGraphics().DrawString(printText, New Font("Arial", 7), brush, New RectangleF(15, 15, 180, 5), sflr)
        e.GetGraphics().DrawLine(penMedium, 15, 24, 195, 24)

        ' box indexes verPosition, so this count must not exceed mNumRecordsPerPage or the array
        ' index goes out of range.
        recordCount = mPrint.GetPageRecordCount(awPrintPreview1.CurrentPage)
        ' A row index into mdvPrint, so records follow the view's filter and sort order.
        iRecord = mPrint.GetFirstRecordIndex(awPrintPreview1.CurrentPage)

        ' Each box is 175 by 45, from x 17.5 to 192.5 and from +2 to +47. Rules every 5 units form
        ' rows, and dividers at x 37.5, 105 and 125 split it into left labels, left values, right
        ' labels and right values.
        For box = 1 To recordCount Step 1
            '
            ' === Write Records Left ===
            '
            e.GetGraphics().DrawRectangle(penThin, 17.5F, verPosition(box) + 2, 175, 45)
            '
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 7, 192.5F, verPosition(box) + 7)
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 12, 192.5F, verPosition(box) + 12)
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 17, 192.5F, verPosition(box) + 17)
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 22, 192.5F, verPosition(box) + 22)
            '
            e.GetGraphics().DrawLine(penThin, 105, verPosition(box) + 27, 192.5F, verPosition(box) + 27)
            '
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 32, 192.5F, verPosition(box) + 32)
            '
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 37, 105, verPosition(box) + 37)
            e.GetGraphics().DrawLine(penThin, 17.5F, verPosition(box) + 42, 105, verPosition(box) + 42)
            '
            e.GetGraphics().DrawLine(penThin, 37.5F, verPosition(box) + 2, 37.5F, verPosition(box) + 47)
            '
            e.GetGraphics().DrawLine(penThin, 105, verPosition(box) + 2, 105, verPosition(box) + 47)
            e.GetGraphics().DrawLine(penThin, 125, verPosition(box) + 2, 125, verPosition(box) + 47)
            '
            ' === Left Records First Names ===
            '
            e.GetGraphics().DrawString("Id", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 3, 20, 5), sfc)
            e.GetGraphics().DrawString("Last Name", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 8, 20, 5), sfc)
            e.GetGraphics().DrawString("First Name", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 13, 20, 5), sfc)
            e.GetGraphics().DrawString("Middle Name", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 18, 20, 5), sfc)
            ' At +25.5 the label sits in the middle of the 10-high Birth cell, while BirthYear and
            ' BirthMonth fill its two 5-high rows at +23 and +28.
            e.GetGraphics().DrawString("Birth", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 25.5F, 20, 5), sfc)
            e.GetGraphics().DrawString("S0", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 33, 20, 5), sfc)
            e.GetGraphics().DrawString("S1", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 38, 20, 5), sfc)
            e.GetGraphics().DrawString("S2", New Font("Arial", 9), brush, New RectangleF(17.5F, verPosition(box) + 43, 20, 5), sfc)
            '
            ' === Left Records Second Names ===
            '
            e.GetGraphics().DrawString("BC", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 3, 20, 5), sfc)
            e.GetGraphics().DrawString("SP", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 8, 20, 5), sfc)
            e.GetGraphics().DrawString("DP", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 13, 20, 5), sfc)
            e.GetGraphics().DrawString("GP", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 18, 20, 5), sfc)
            e.GetGraphics().DrawString("DOE", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 23, 20, 5), sfc)
            e.GetGraphics().DrawString("MG", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 28, 20, 5), sfc)
            ' At +38 the label sits near the middle of the 15-high DSM cell.
            e.GetGraphics().DrawString("DSM", New Font("Arial", 9), brush, New RectangleF(105, verPosition(box) + 38, 20, 5), sfc)
            '
            ' === Left Records Values ===
            '
            printText = mdvPrint(iRecord)("Id").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 3, 65, 5), sf)
            printText = mdvPrint(iRecord)("LastName").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 8, 65, 5), sf)
            printText = mdvPrint(iRecord)("FirstName").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 13, 65, 5), sf)
            printText = mdvPrint(iRecord)("MiddleName").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 18, 65, 5), sf)
            printText = mdvPrint(iRecord)("BirthYear").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 23, 65, 5), sf)
            printText = mdvPrint(iRecord)("BirthMonth").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 28, 65, 5), sf)
            printText = mdvPrint(iRecord)("S0").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 33, 65, 5), sf)
            printText = mdvPrint(iRecord)("S1").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 38, 65, 5), sf)
            printText = mdvPrint(iRecord)("S2").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(39, verPosition(box) + 43, 65, 5), sf)
            '
            printText = mdvPrint(iRecord)("Bc").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 3, 65, 5), sf)
            printText = mdvPrint(iRecord)("Sp").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 8, 65, 5), sf)
            printText = mdvPrint(iRecord)("Dp").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 13, 65, 5), sf)
            printText = mdvPrint(iRecord)("Gp").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 18, 65, 5), sf)
            printText = mdvPrint(iRecord)("Doe").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 23, 65, 5), sf)
            printText = mdvPrint(iRecord)("Mg").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 28, 65, 5), sf)
            ' At 14 high the cell runs from +33 to +47, the box's bottom edge.
            printText = mdvPrint(iRecord)("Dsm").ToString() : e.GetGraphics().DrawString(printText, New Font("Arial", 9), brush, New RectangleF(126.5F, verPosition(box) + 33, 65, 14), sfWrap)
            '
            iRecord += 1
        Next
        '
        ' === Write Page Details ===
        '
        e.GetGraphics().DrawLine(penMedium, 15, 278, 195, 278)
        ' The "n of m" text uses PageCount, which comes from mPrint.GetPageCount.
        printText = awPrintPreview1.CurrentPage.ToString + " of " + awPrintPreview1.PageCount.ToString
        e.GetGraphics().DrawString(printText, New Font("Arial", 8.5F), Brushes.Black, New RectangleF(15, 282, 180, 5), sfc)

    End Sub

    ''' <summary>
    ''' The order matters here: restore the window, fill and sort the view, build the calculator
    ''' over it, set the page count, then refresh the preview.
    ''' </summary>
    Private Sub PrintPreviewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '
        Me.Text = "Associate Listing"
        ' This is written back in FormClosing, so the user's hand-cursor choice carries over to
        ' the next opening.
        awPrintPreview1.HandCursorEnabled = AppConfig.Settings.HandCursorEnabled

        Dim layout As New WindowLayoutSettings
        layout.RestoreWindowPosition(Me)
        layout.RestoreWindowSize(Me)

        LoadPrintData()

        ' Must follow LoadPrintData, which fills mdvPrint's table and sets its filter and sort.
        mPrint = New PageCalculator(mdvPrint, mNumRecordsPerPage, String.Empty)

        ' mPrint was just built, so clearing the flag stops the first PagePrinted from rebuilding
        ' it again.
        mRefreshPrint = False

        Me.awPrintPreview1.PageCount = mPrint.GetPageCount()

        Me.awPrintPreview1.Refresh()
    End Sub

    Private Sub PrintPreviewForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saves the preview's current hand-cursor state for Load to restore next time.
        AppConfig.Settings.HandCursorEnabled = awPrintPreview1.HandCursorEnabled

        Dim layout As New WindowLayoutSettings
        layout.SaveWindowPosition(Me)
        layout.SaveWindowSize(Me)

    End Sub

    ''' <summary>
    ''' The flag is set before the item is checked, so any toolbar click, including on items with no
    ''' case, makes the next page draw rebuild the calculator. Items are matched by position, so
    ''' reordering the toolbar changes which action runs.
    ''' </summary>
    Private Sub toolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles toolStrip1.ItemClicked
        '
        mRefreshPrint = True
        '
        Select Case toolStrip1.Items.IndexOf(e.ClickedItem)
            Case 0 '-- Print

                ' Clearing the filter shows every row, including those the constructor's filter
                ' string had left out.
                mdvPrint.RowFilter = String.Empty

            Case 1
                ' The dialog gets the shared view itself, so any filter it sets is picked up by
                ' the rebuild on the next page draw.
                Dim dialog As New RowFilterDialog(mdvPrint)
                dialog.ShowDialog(Me)
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                dialog.Dispose()

        End Select

        ' Refreshing makes the preview draw again, which is where the pending rebuild is done.
        Me.awPrintPreview1.Refresh()
    End Sub

    ''' <summary>
    ''' The rebuild is done here, just before drawing, so the page count and the record indexes come
    ''' from the same fresh PageCalculator as the page being drawn.
    ''' </summary>
    Private Sub awPrintPreview1_PagePrinted(ByVal sender As Object, ByVal e As DrawEventArgs) Handles awPrintPreview1.PagePrinted
        '
        If mRefreshPrint Then
            mPrint = New PageCalculator(mdvPrint, mNumRecordsPerPage, String.Empty)
            mRefreshPrint = False

            '
            Me.awPrintPreview1.PageCount = mPrint.GetPageCount()

        End If

        Call Print_Preview_PagePrint(e)
    End Sub

End Class
