''' <summary>
''' Fills a table from a report query, adds computed columns, then filters and sorts its view and
''' draws it sheet by sheet into a print-preview control. Load runs Create_View and builds a
''' PageCalculator over dvw_Data, grouped by a column chosen by the report key, then sets the
''' preview's page count. Each PagePrinted paint first rebuilds the calculator if bln_Rebuild_Pages
''' is set, then resets PageCount and calls Print_Page. Toolbar clicks change the view's RowFilter
''' and set that flag, so the next paint splits pages over the new row set.
''' </summary>
Public NotInheritable Class PageLayoutForm
    Inherits Form

#Region "Поля"
    ''' <summary>
    ''' Report key. It selects the sort field in Create_View, and the window title and grouping
    ''' column in Load and the paint handler.
    ''' </summary>
    Private str_Report As String

    ''' <summary>
    ''' Created anew on each Create_View call from the connection settings in AppConfig.
    ''' </summary>
    Private report_Query As ReportQuery

    ''' <summary>
    ''' Splits the rows of dvw_Data into pages. Print_Page asks it for the current page's row count,
    ''' first row index and group value. It is replaced whenever bln_Rebuild_Pages is set.
    ''' </summary>
    Private page_Calculator As PageCalculator

    ''' <summary>
    ''' Holds both the queried columns and the expression columns added after the fill; dvw_Data is
    ''' this table's DefaultView.
    ''' </summary>
    Private dt_Data As New DataTable

    ''' <summary>
    ''' The empty table's view until Create_View fills the table, so a paint before Load or after
    ''' a failed fill shows no rows.
    ''' </summary>
    Private dvw_Data As DataView = dt_Data.DefaultView

    ''' <summary>
    ''' Rows per sheet. This sets both the row pitch drawn in Print_Page and the page split in
    ''' PageCalculator, so changing it changes both.
    ''' </summary>
    Private int_Count_Stroki_Na_Lst As Int32 = 50

    ''' <summary>
    ''' Applied once as the view's RowFilter in Create_View. Later toolbar filtering changes the
    ''' view directly and leaves this field as it was.
    ''' </summary>
    Private str_Filtr As String = String.Empty

    ''' <summary>
    ''' True means page_Calculator may not match the view's current rows. It starts True, Load
    ''' clears it after building the calculator, and every toolbar click sets it again.
    ''' </summary>
    Private bln_Rebuild_Pages As Boolean = True

#End Region

#Region "Конструкторы"

    ''' <summary>
    ''' reportKey must equal one of the three report keys handled in Load and in the paint handler.
    ''' filter is a DataView RowFilter expression, and an empty string shows all rows.
    ''' </summary>
    Public Sub New(ByVal reportKey As String, ByVal filter As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.str_Report = reportKey
        Me.str_Filtr = filter

    End Sub

#End Region


#Region "Методы"

    ''' <summary>
    ''' Returns False when the table cannot be filled. The view then stays the empty table's, with
    ''' no filter or sort.
    ''' </summary>
    Private Function Create_View() As Boolean
        '
        Me.report_Query = New ReportQuery(AppConfig.ConnectionType, AppConfig.ConnectionString)
        ' The last item joins two IDs as text under one alias, so 12 and 3 give "123".
        Dim columnList As String = "[" + Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepID
        ' Each name is bracketed so names with spaces or reserved words pass through: the string
        ' opens with "[" and each later segment closes the previous name with "],[".
        columnList += "],[" + Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepName
        columnList += "],[" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContID
        columnList += "],[" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContNum
        columnList += "],[" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContDate
        columnList += "],[" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContDate
        columnList += "],[" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContStatus
        columnList += "],CStr([" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContID
        columnList += "])+CStr([" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContRecID
        columnList += "]) AS [" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContID_R_ID + "]"
        '
        If Me.report_Query.Fill(Me.dt_Data, columnList, True) = False Then
            Return False
        End If
        '
        Dim DataColumnCmpID As DataColumn = New DataColumn
        ' Expression column, computed by the DataTable from two source columns and read-only to
        ' callers. Print_Page shows it in the first cell of each row.
        DataColumnCmpID.ColumnName = Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.Composit_ID
        DataColumnCmpID.DataType = GetType(String)
        ' Joins two values as text, so 12 and "345" give "12345".
        Dim strExpression As String = "CStr([" + Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepID + "])+CStr([" + Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContID + "R])"
        DataColumnCmpID.Expression = strExpression
        Me.dt_Data.Columns.Add(DataColumnCmpID)
        '
        Dim DataColumnDop As DataColumn = New DataColumn
        DataColumnDop.ColumnName = ""
        DataColumnDop.DataType = GetType(String)
        Dim strExpressionDop As String = ""
        DataColumnDop.Expression = strExpressionDop
        Me.dt_Data.Columns.Add(DataColumnDop)
        '
        Dim DataColumnSvod As DataColumn = New DataColumn
        DataColumnSvod.ColumnName = ""
        DataColumnSvod.DataType = GetType(String)
        Dim strExpressionSvod As String = Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.Composit_ID
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        strExpressionSvod += ""
        DataColumnSvod.Expression = strExpressionSvod
        Me.dt_Data.Columns.Add(DataColumnSvod)
        '
        Me.dvw_Data = Me.dt_Data.DefaultView
        '
        Me.dvw_Data.RowFilter = str_Filtr
        '
        Dim Str_Sort As String = String.Empty
        ' The sort key has the form "Field ASC" and depends on the report type.
        Select Case Me.str_Report
            ' The department report sorts by department name, and the other two reports sort by
            ' their own date fields.
            Case Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.FieldNameDep
                Str_Sort += Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.FieldNameDepName
            Case Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContRef
                Str_Sort += Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameContDate
            Case Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContHist
                Str_Sort += Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContDate
        End Select
        Str_Sort += " ASC"
        Str_Sort += ""
        '
        Me.dvw_Data.Sort = Str_Sort
        Return True
    End Function

    ''' <summary>
    ''' Draws the current page: a header box with the group value, a ruled body with four column
    ''' titles, the page's rows read from the view at the calculator's indexes, and a page-of-count
    ''' footer. Coordinates are in the units of the Graphics from pe.GetGraphics, with a sheet
    ''' height of 297.
    ''' </summary>
    Private Sub Print_Page(ByVal pe As DrawEventArgs)
        '
        Dim brush As New SolidBrush(Color.Black)
        Dim N_Lst As Int32
        Dim Hgt As Single

        Dim Pen_T As New Pen(Color.Black, 0.1F)

        Dim Pen_Kvd As New Pen(Color.Black, 0.2F)

        Dim Pen_Tlst As New Pen(Color.Black, 0.3F)

        Dim Ar_Hgs() As Single
        '
        Dim sf_Lf As New System.Drawing.StringFormat
        '
        Dim sf_Bd_Rw As New System.Drawing.StringFormat
        '
        Dim sf_Rgt As New System.Drawing.StringFormat
        '
        Dim sf_Prmn As New System.Drawing.StringFormat

        ''Horizontal Alighment
        sf_Lf.Alignment = StringAlignment.Near
        sf_Bd_Rw.Alignment = System.Drawing.StringAlignment.Center
        sf_Rgt.Alignment = StringAlignment.Far

        sf_Lf.FormatFlags = System.Drawing.StringFormatFlags.NoWrap

        sf_Bd_Rw.FormatFlags = System.Drawing.StringFormatFlags.NoWrap

        sf_Rgt.FormatFlags = System.Drawing.StringFormatFlags.NoWrap

        sf_Prmn.FormatFlags = System.Drawing.StringFormatFlags.LineLimit

        'Вычисляем начальную позицию по вертекали.

        Dim Hgt_Listo As Single = 297

        Dim Hgt_Top As Single = 42

        Dim Hgt_Down As Single = 18

        Dim Hgt_Kvd As Single

        ''
        'Вычисляем Hgs.
        ''
        Hgt = Hgt_Listo - Hgt_Top - Hgt_Down
        ' Usable height 297 - 42 - 18 = 237, so with 50 rows each row band is 237 / 50 = 4.74
        ' high.
        Hgt_Kvd = Hgt / Me.int_Count_Stroki_Na_Lst

        '
        ReDim Ar_Hgs(int_Count_Stroki_Na_Lst)

        '
        For N_Lst = 1 To int_Count_Stroki_Na_Lst
            ' Index 0 is left unused and rows run from 1 to N. Row 1 is at 42, row 2 at 46.74, and
            ' row 50 at 42 + 4.74 * 49 = 274.26.
            Ar_Hgs(N_Lst) = Hgt_Top + Hgt_Kvd * (N_Lst - 1)
        Next


        ' Header box at 23 to 33 for the group value. Body box at 37 to 279 (37 + 242), 180 wide
        ' from x = 15.
        pe.GetGraphics().DrawRectangle(Pen_Kvd, 15, 23, 180, 10)
        pe.GetGraphics().DrawRectangle(Pen_Kvd, 15, 37, 180, 242)
        '
        For N_Lst = 1 To int_Count_Stroki_Na_Lst
            ' One line on top of each row band. The first is at 42, leaving the strip from 37 to
            ' 42 for the column titles drawn at y = 38.
            pe.GetGraphics().DrawLine(Pen_T, 15.0F, Ar_Hgs(N_Lst), 195.0F, Ar_Hgs(N_Lst))
        Next
        '
        pe.GetGraphics().DrawLine(Pen_T, 35, 37, 35, 279)
        pe.GetGraphics().DrawLine(Pen_T, 75, 37, 75, 279)
        pe.GetGraphics().DrawLine(Pen_T, 100, 37, 100, 279)
        Dim Str_Zgl As String = Me.Text
        ' The title and the timestamp share one rectangle: the title is centered and the time is
        ' right-aligned.
        pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 12), brush, New RectangleF(15.0F, 15, 180.0F, 5.0F), sf_Bd_Rw)
        '
        Str_Zgl = "Время создания:" + System.DateTime.Now.ToString("dd.MM.yyyy HH:mm")
        pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 7), brush, New RectangleF(15.0F, 15, 180.0F, 5.0F), sf_Rgt)
        ' Group value of the current page, from the calculator, printed in the header box.
        Str_Zgl = Me.page_Calculator.GetPageGroupValue(Me.awPrintPreview1.CurrentPage).ToString()
        pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 11), Brushes.Black, New RectangleF(18.0F, 26.0F, 100.0F, 5.0F), sf_Lf)

        pe.GetGraphics().DrawString(Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepID, New Font("Tahoma", 9), Brushes.Black, New RectangleF(15.0F, 38.0F, 20.0F, 5.0F), sf_Bd_Rw)
        pe.GetGraphics().DrawString(Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepName, New Font("Tahoma", 9), Brushes.Black, New RectangleF(35.0F, 38.0F, 40.0F, 5.0F), sf_Bd_Rw)
        pe.GetGraphics().DrawString(Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContID, New Font("Tahoma", 9), Brushes.Black, New RectangleF(75.0F, 38.0F, 25.0F, 5.0F), sf_Bd_Rw)
        pe.GetGraphics().DrawString(Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContNum, New Font("Tahoma", 9), Brushes.Black, New RectangleF(100.0F, 38.0F, 95.0F, 5.0F), sf_Bd_Rw)

        '
        Dim k_Stroki As Int32 = Me.page_Calculator.GetPageRecordCount(Me.awPrintPreview1.CurrentPage)
        '
        Dim rowIndex As Int32 = Me.page_Calculator.GetFirstRecordIndex(Me.awPrintPreview1.CurrentPage)
        '
        For N_Lst = 1 To k_Stroki
            ' Text sits 1 below line N, inside band N. rowIndex counts positions in the filtered,
            ' sorted view, not in the table. The loop relies on k_Stroki not exceeding
            ' int_Count_Stroki_Na_Lst, because Ar_Hgs has only that many slots.
            Str_Zgl = Me.dvw_Data(rowIndex).Item(Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.Composit_ID).ToString
            pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 9), Brushes.Black, New RectangleF(17.0F, Ar_Hgs(N_Lst) + 1.0F, 18.0F, 5.0F), sf_Lf)
            Str_Zgl = Me.dvw_Data.Item(rowIndex).Item(Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepName).ToString
            pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 9), Brushes.Black, New RectangleF(37.0F, Ar_Hgs(N_Lst) + 1.0F, 38.0F, 5.0F), sf_Lf)
            Str_Zgl = "Д:" + Me.dvw_Data(rowIndex).Item(Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContID).ToString
            pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 9), Brushes.Black, New RectangleF(77.0F, Ar_Hgs(N_Lst) + 1.0F, 23.0F, 5.0F), sf_Lf)
            ' Number and date joined by one space. The date uses its default ToString format for
            ' the current culture.
            Str_Zgl = Me.dvw_Data(rowIndex).Item(Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContNum).ToString + " " + Me.dvw_Data(rowIndex).Item(Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.ContDate).ToString
            pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 9), Brushes.Black, New RectangleF(102.0F, Ar_Hgs(N_Lst) + 1.0F, 93.0F, 5.0F), sf_Lf)
            rowIndex += 1
        Next
        '
        '
        Str_Zgl = Me.awPrintPreview1.CurrentPage.ToString + "Из  " + Me.awPrintPreview1.PageCount.ToString
        pe.GetGraphics().DrawString(Str_Zgl, New Font("Tahoma", 8.5!), Brushes.Black, New RectangleF(15.0F, 282.0F, 180.0F, 5.0F), sf_Bd_Rw)
        '
    End Sub

#End Region


#Region "Реакция на Собития"

    ''' <summary>
    ''' Restores the preview's hand-cursor setting and the window placement, builds the view, then
    ''' sizes the page count before the first paint.
    ''' </summary>
    Private Sub PageLayoutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '
        Me.awPrintPreview1.HandCursorEnabled = AppConfig.Settings.HandCursorEnabled
        Dim Mng_F As New WindowLayoutSettings()
        Mng_F.RestoreWindowPosition(Me)
        Mng_F.RestoreWindowSize(Me)
        '
        'Получаем данные текущей таблици.
        Create_View()
        '
        Select Case Me.str_Report
            Case Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.FieldNameDep
                Text = "Печать по отделю"
                ' The title set here is also drawn at the top of each page from Me.Text. Each
                ' report groups its pages by a different column.
                Me.page_Calculator = New PageCalculator(Me.dvw_Data, Me.int_Count_Stroki_Na_Lst, Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepID)
            Case Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContRef
                Text = "Печать по деп/договорам"
                Me.page_Calculator = New PageCalculator(Me.dvw_Data, Me.int_Count_Stroki_Na_Lst, Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContDate)
            Case Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContHist
                Text = "Печать по дате"
                Me.page_Calculator = New PageCalculator(Me.dvw_Data, Me.int_Count_Stroki_Na_Lst, Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContStatus)
        End Select
        '
        bln_Rebuild_Pages = False
        '
        'Получение числа страниц
        Me.awPrintPreview1.PageCount = Me.page_Calculator.GetPageCount()
        ' Forces a repaint, which raises PagePrinted with the new page count.
        Me.awPrintPreview1.Refresh()
        '
    End Sub

    ''' <summary>
    ''' Saves the state that Load restores: the hand-cursor setting and the window position and
    ''' size.
    ''' </summary>
    Private Sub PageLayoutForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        AppConfig.Settings.HandCursorEnabled = Me.awPrintPreview1.HandCursorEnabled
        Dim Mng_F As New WindowLayoutSettings()
        Mng_F.SaveWindowPosition(Me)
        Mng_F.SaveWindowSize(Me)
    End Sub

    ''' <summary>
    ''' Index 0 clears the filter and index 1 opens a filter dialog on the same view. The flag is
    ''' set for any clicked item, so the next paint recounts pages.
    ''' </summary>
    Private Sub toolStrip1_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles toolStrip1.ItemClicked
        '
        Me.bln_Rebuild_Pages = True
        '
        Select Case Me.toolStrip1.Items.IndexOf(e.ClickedItem)
            Case 0
                ' Clears only the view's filter; str_Filtr keeps its value.
                dvw_Data.RowFilter = String.Empty

            Case 1
                ' The dialog gets the shared view, so any filter it applies is what the next page
                ' rebuild counts.
                Dim dialog As New RowFilterDialog(Me.dvw_Data)
                dialog.ShowDialog(Me)
                dialog.Dispose()
                '
        End Select
        ' Repaints, which runs PagePrinted and rebuilds the calculator because of the flag set
        ' above.
        Me.awPrintPreview1.Refresh()

    End Sub

    ''' <summary>
    ''' Rebuilds PageCalculator only when flagged. PageCount is reset on every paint.
    ''' </summary>
    Private Sub awPrintPreview1_PagePrinted(ByVal sender As Object, ByVal e As DrawEventArgs) Handles awPrintPreview1.PagePrinted
        '
        If Me.bln_Rebuild_Pages Then
            '
            Select Case Me.str_Report
                ' Same report-to-group-column mapping as in Load, so both places must be kept in
                ' step.
                Case Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.FieldNameDep
                    Me.page_Calculator = New PageCalculator(Me.dvw_Data, Me.int_Count_Stroki_Na_Lst, Catalog_SolvaZo.Catalog_Main.FieldTitleSchema.DepID)
                Case Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContRef
                    Me.page_Calculator = New PageCalculator(Me.dvw_Data, Me.int_Count_Stroki_Na_Lst, Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContDate)
                Case Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.FieldNameDepContHist
                    Me.page_Calculator = New PageCalculator(Me.dvw_Data, Me.int_Count_Stroki_Na_Lst, Catalog_SolvaZo.Catalog_Deatail.FieldTitleSchema.DepContStatus)
            End Select
            ' Cleared so later paints of other pages reuse this split until the filter changes
            ' again.
            Me.bln_Rebuild_Pages = False
        End If
        'Получение числа страниц
        Me.awPrintPreview1.PageCount = Me.page_Calculator.GetPageCount()
        'Печать страницы
        Me.Print_Page(e)
        '

    End Sub

#End Region


End Class
