/*
 * Shows a print-preview window that draws the records of a database query as bordered boxes,
 * several to a page. On load it restores the window layout, fills a DataTable, adds computed
 * columns, and applies the constructor's row filter and a sort through the table's default view.
 * It then splits the view's rows into pages with GroupIndex. The preview control calls back for
 * each page it paints; that handler rebuilds the grouping and page count whenever needsRegroup is
 * set, then draws the header, the current page's records and the page number. Toolbar clicks
 * change the view's filter and set that flag, and closing the form saves the hand mode and window
 * layout.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.Drawing.Printing;
using System.Data;

public sealed class FilteredListForm : Form
{
    System.ComponentModel.IContainer components = null;
    PagePreviewControl previewControl = null;
    System.Windows.Forms.ToolStrip toolStrip;
    System.Windows.Forms.ToolStripButton filterButton;
    System.Windows.Forms.ToolStripButton searchButton;

    /// <summary>
    /// The field initializer for rowFilter runs before this body, so the filter passed in replaces
    /// the empty default. It reaches the view only when LoadData runs during Load.
    /// </summary>
    public FilteredListForm(string rowFilter)
    {
        InitializeComponent();

        this.rowFilter = rowFilter;
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
            components.Dispose();

        base.Dispose(disposing);
    }

    /// <summary>
    /// The tool strip is not docked and sits at a fixed spot over the top of the preview. It is
    /// added to Controls before the filling preview control, so it stays in front of it in z-order.
    /// The hand mode set here is replaced in Load by the saved setting.
    /// </summary>
    void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FilteredListForm));
        this.toolStrip = new System.Windows.Forms.ToolStrip();
        this.filterButton = new System.Windows.Forms.ToolStripButton();
        this.searchButton = new System.Windows.Forms.ToolStripButton();
        this.previewControl = new PagePreviewControl();
        this.toolStrip.SuspendLayout();
        this.SuspendLayout();
        //
        // toolStrip
        //
        this.toolStrip.Dock = System.Windows.Forms.DockStyle.None;
        this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.filterButton,
            this.searchButton});
        this.toolStrip.Location = new System.Drawing.Point(338, 0);
        this.toolStrip.Name = "ToolStrip1";
        this.toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
        this.toolStrip.Size = new System.Drawing.Size(80, 25);
        this.toolStrip.TabIndex = 1;
        this.toolStrip.Text = "ToolStrip1";
        this.toolStrip.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(ToolStrip_ItemClicked);
        //
        // filterButton
        //
        this.filterButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.filterButton.Image = ((System.Drawing.Image)(resources.GetObject("fundFilter.Image")));
        this.filterButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.filterButton.Name = "FilterBTN";
        this.filterButton.Size = new System.Drawing.Size(23, 22);
        this.filterButton.ToolTipText = "Filter";
        //
        // searchButton
        //
        this.searchButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.searchButton.Image = ((System.Drawing.Image)(resources.GetObject("fundSearch.Image")));
        this.searchButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.searchButton.Name = "SearchBTN";
        this.searchButton.Size = new System.Drawing.Size(23, 22);
        this.searchButton.ToolTipText = "Find";
        //
        // previewControl
        //
        this.previewControl.Dock = System.Windows.Forms.DockStyle.Fill;
        this.previewControl.SetHandMode(true);
        this.previewControl.Location = new System.Drawing.Point(0, 0);
        this.previewControl.Name = "PrintPreviewControl1";
        this.previewControl.SetZoomFactor(1f);
        this.previewControl.Size = new System.Drawing.Size(692, 466);
        this.previewControl.TabIndex = 0;
        this.previewControl.AddPagePaint(new PageRenderHandler(PreviewControl_PagePaint));
        //
        // FilteredListForm
        //
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.ClientSize = new System.Drawing.Size(692, 466);
        this.Controls.Add(this.toolStrip);
        this.Controls.Add(this.previewControl);
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.Name = "Report_CS";
        this.ShowInTaskbar = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "Print Preview";
        this.Load += new System.EventHandler(FilteredListForm_Load);
        this.FormClosing += new FormClosingEventHandler(FilteredListForm_FormClosing);
        this.toolStrip.ResumeLayout(false);
        this.toolStrip.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    /// <summary>
    /// Built in Load and rebuilt by the page-paint handler whenever needsRegroup is set. RenderPage
    /// reads each page's first row and row count from it.
    /// </summary>
    GroupIndex groups;
    DataTable table = new DataTable();
    DatabaseHelper database = null;

    /// <summary>
    /// The table's default view; its RowFilter and Sort decide which rows are printed and in what
    /// order. The toolbar handler changes the filter in place.
    /// </summary>
    DataView view;
    /// <summary>
    /// Sizes the slot table in RenderPage and is passed to every GroupIndex, so the two agree on
    /// how many records fit; 5 gives slots 49.8 units apart.
    /// </summary>
    int rowsPerPage = 5;
    string rowFilter = string.Empty;

    /// <summary>
    /// Returns false before any column is added or view is set if the fill fails.
    /// </summary>
    private bool LoadData()
    {
        database = new DatabaseHelper(AppContext.Provider, AppContext.ConnectionString);
        string sql = StringResources.DecodeString(938647133) +
                     StringResources.DecodeString(938646949) +
                     StringResources.DecodeString(938646817) +
                     StringResources.DecodeString(938646798) +
                     StringResources.DecodeString(938646868) +
                     StringResources.DecodeString(938646754) +
                     StringResources.DecodeString(938646536) +
                     StringResources.DecodeString(938656074);

        if (!database.Fill(table, sql, true))
            return false;

        DataColumn codeColumn = new DataColumn();
        codeColumn.ColumnName = "district_code";
        codeColumn.DataType = typeof(string);
        // Trims the spaces around the id (expressions have no Rtrim); the description expression
        // below refers to this column, so it must be added first.
        codeColumn.Expression = "Trim([fund_district_id])";

        table.Columns.Add(codeColumn);
        //
        DataColumn nameColumn = new DataColumn();
        nameColumn.ColumnName = "district_name";
        nameColumn.DataType = typeof(string);
        // DataColumn expressions count Substring positions from 1, so this keeps at most the first
        // 32 characters of DistrictName.
        nameColumn.Expression = "Substring([DistrictName], 1, 32)";

        table.Columns.Add(nameColumn);
        //
        DataColumn descriptionColumn = new DataColumn();
        descriptionColumn.ColumnName = "description";
        descriptionColumn.DataType = typeof(string);
        descriptionColumn.Expression = "district_code" +
                                       StringResources.DecodeString(938664630) +
                                       StringResources.DecodeString(938664601) +
                                       StringResources.DecodeString(938664672) +
                                       StringResources.DecodeString(938664649) +
                                       StringResources.DecodeString(938664493) +
                                       StringResources.DecodeString(938664497) +
                                       StringResources.DecodeString(938664475) +
                                       StringResources.DecodeString(938664573) +
                                       StringResources.DecodeString(938664519) +
                                       StringResources.DecodeString(938664366) +
                                       StringResources.DecodeString(938664369) +
                                       StringResources.DecodeString(938664346) +
                                       StringResources.DecodeString(938664444) +
                                       StringResources.DecodeString(938664390) +
                                       StringResources.DecodeString(938664232) +
                                       StringResources.DecodeString(938664243);

        table.Columns.Add(descriptionColumn);
        //
        view = table.DefaultView;
        view.RowFilter = rowFilter;
        view.Sort = StringResources.DecodeString(938655942) + StringResources.DecodeString(938655787);

        return true;
    }

    /// <summary>
    /// Draws one preview page: title and print time, up to rowsPerPage record boxes in fixed slots,
    /// a footer rule and the page number. The page height is taken as 297 units, and pens, fonts
    /// and formats are created on each call.
    /// </summary>
    void RenderPage(PageRenderArgs e)
    {
        System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(System.Drawing.Color.Black);
        Pen thinPen = new Pen(Color.Black, 0.1f);
        Pen mediumPen = new Pen(Color.Black, 0.2f);

        System.Drawing.StringFormat raw = new System.Drawing.StringFormat();
        System.Drawing.StringFormat far = new System.Drawing.StringFormat();
        System.Drawing.StringFormat center = new System.Drawing.StringFormat();
        System.Drawing.StringFormat vert = new System.Drawing.StringFormat();

        raw.Alignment = StringAlignment.Near;
        far.Alignment = StringAlignment.Far;
        center.Alignment = StringAlignment.Center;

        raw.FormatFlags = StringFormatFlags.NoWrap;
        far.FormatFlags = StringFormatFlags.NoWrap;
        center.FormatFlags = StringFormatFlags.NoWrap;
        vert.FormatFlags = StringFormatFlags.LineLimit;

        // The usable band is 297 - 27 - 21 = 249 units, so with 5 rows k = 49.8 and the slot tops
        // are 27, 76.8, 126.6, 176.4 and 226.2. The last 45-unit box ends at 273.2, above the
        // footer rule at 278.
        float pageHeight = 297;
        float t = 27;
        float b = 21;
        float rep_area = pageHeight - t - b;
        float k = rep_area / rowsPerPage;
        // Index 0 is left unused so slots are addressed 1..rowsPerPage, the same range as the
        // record loop counter below.
        float[] hei = new float[rowsPerPage + 1];

        int n;
        for (n = 1; n <= rowsPerPage; n++)
            hei[n] = t + k * (n - 1f);

        string s = StringResources.DecodeString(938655802);
        //
        e.GetGraphics().DrawString(s, new System.Drawing.Font("Arial", 12f), brush, new RectangleF(15, 15, 180, 5), center);

        // The print time goes in the same rectangle as the title but right-aligned, so both share
        // the header line.
        s = "Nyomtatva: " + System.DateTime.Now.ToString("yyyy.MM.dd HH:mm");
        //
        e.GetGraphics().DrawString(s, new System.Drawing.Font("Arial", 7f), brush, new RectangleF(15, 15, 180, 5), far);
        //
        e.GetGraphics().DrawLine(mediumPen, 15, 24, 195, 24);

        //Labels and data fields of one record box

        string[] leftLabels = new string[] {
            StringResources.DecodeString(938642519),
            StringResources.DecodeString(938644415),
            StringResources.DecodeString(938644352),
            StringResources.DecodeString(938644449),
            StringResources.DecodeString(938644420),
            StringResources.DecodeString(938644261),
            StringResources.DecodeString(938644231),
            StringResources.DecodeString(938644321)};
        // Label tops relative to the slot top, paired by index with leftLabels; the label loop
        // indexes this array by leftLabels.Length, so both must keep the same length.
        float[] leftLabelOffsets = new float[] { 3f, 8f, 13f, 18f, 25.5f, 33f, 38f, 43f };

        string[] rightLabels = new string[] {
            StringResources.DecodeString(938644291),
            StringResources.DecodeString(938644128),
            StringResources.DecodeString(938644097),
            StringResources.DecodeString(938644197),
            StringResources.DecodeString(938644008),
            StringResources.DecodeString(938643977),
            StringResources.DecodeString(938644078)};
        float[] rightLabelOffsets = new float[] { 3f, 8f, 13f, 18f, 23f, 28f, 38f };

        // Drawn top to bottom in the left value column at y + 3 + 5i; with nine entries the last
        // sits at y + 43, the bottom row of the box.
        string[] leftFields = new string[] {
            "district_code",
            StringResources.DecodeString(938644400),
            StringResources.DecodeString(938644369),
            StringResources.DecodeString(938644470),
            StringResources.DecodeString(938664215),
            StringResources.DecodeString(938664288),
            StringResources.DecodeString(938644276),
            StringResources.DecodeString(938644246),
            StringResources.DecodeString(938644336)};

        string[] rightFields = new string[] {
            StringResources.DecodeString(938644304),
            StringResources.DecodeString(938644145),
            StringResources.DecodeString(938644123),
            StringResources.DecodeString(938665942),
            StringResources.DecodeString(938665761),
            StringResources.DecodeString(938665776)};

        // The note gets its own multi-line cell at the lower right instead of a single-line row.
        string noteField = StringResources.DecodeString(938644095);

        Font textFont = new Font("Arial", 9f);

        // The record count and the first view index for the current page come from groups, and
        // rows are then read one after another from that index. The count must not exceed
        // rowsPerPage, because it indexes hei.
        int count = groups.GetRunLength(previewControl.GetCurrentPage());
        int row = groups.GetRunStart(previewControl.GetCurrentPage());
        int i;
        for (n = 1; n <= count; n++)
        {
            Graphics g = e.GetGraphics();
            float y = hei[n];

            // Each record sits in a 175 x 45 box starting 2 units below its slot top; the vertical
            // lines at x 37.5, 105 and 125 split it into label and value columns on each side.
            g.DrawRectangle(thinPen, 17.5f, y + 2f, 175f, 45f);

            //Horizontal lines

            g.DrawLine(thinPen, 17.5f, y + 7f, 192.5f, y + 7f);
            g.DrawLine(thinPen, 17.5f, y + 12f, 192.5f, y + 12f);
            g.DrawLine(thinPen, 17.5f, y + 17f, 192.5f, y + 17f);
            g.DrawLine(thinPen, 17.5f, y + 22f, 192.5f, y + 22f);
            g.DrawLine(thinPen, 105f, y + 27f, 192.5f, y + 27f);
            g.DrawLine(thinPen, 17.5f, y + 32f, 192.5f, y + 32f);
            g.DrawLine(thinPen, 17.5f, y + 37f, 105f, y + 37f);
            g.DrawLine(thinPen, 17.5f, y + 42f, 105f, y + 42f);

            //Vertical lines

            g.DrawLine(thinPen, 37.5f, y + 2f, 37.5f, y + 47f);
            g.DrawLine(thinPen, 105f, y + 2f, 105f, y + 47f);
            g.DrawLine(thinPen, 125f, y + 2f, 125f, y + 47f);

            //Left texts

            for (i = 0; i < leftLabels.Length; i++)
                g.DrawString(leftLabels[i], textFont, brush, new RectangleF(17.5f, y + leftLabelOffsets[i], 20f, 5f), center);

            //Right texts

            for (i = 0; i < rightLabels.Length; i++)
                g.DrawString(rightLabels[i], textFont, brush, new RectangleF(105f, y + rightLabelOffsets[i], 20f, 5f), center);

            //Data

            DataRowView record = view[row];

            // Null database values come back as DBNull, whose ToString gives an empty string, so
            // missing data prints blank.
            for (i = 0; i < leftFields.Length; i++)
            {
                s = record[leftFields[i]].ToString();
                g.DrawString(s, textFont, brush, new RectangleF(39f, y + (3f + 5f * i), 65f, 5f), raw);
            }

            for (i = 0; i < rightFields.Length; i++)
            {
                s = record[rightFields[i]].ToString();
                g.DrawString(s, textFont, brush, new RectangleF(126.5f, y + (3f + 5f * i), 65f, 5f), raw);
            }

            s = record[noteField].ToString();
            // This format lacks NoWrap, so the note wraps inside its 14-unit-high cell, and
            // LineLimit keeps only the lines that fit wholly inside it.
            g.DrawString(s, textFont, brush, new RectangleF(126.5f, y + 33f, 65f, 14f), vert);

            //
            row = row + 1;
        }
        //
        e.GetGraphics().DrawLine(mediumPen, 15, 278, 195, 278);

        ////////////////
        //Paging
        ////////////////

        int page = previewControl.GetCurrentPage();
        // Both numbers come from the preview control, which gets its page count from groups in
        // Load and in the page-paint handler.
        int pageCount = previewControl.GetPageCount();

        s = page.ToString() + "/" + pageCount.ToString();

        e.GetGraphics().DrawString(s, new Font("Arial", 8.5f), Brushes.Black, new RectangleF(15, 282, 180, 5), center);
    }

    /// <summary>
    /// Order matters: LoadData must set view before GroupIndex is built from it. Clearing
    /// needsRegroup stops the first paint from regrouping again, and the page count tells the
    /// preview how many pages there are.
    /// </summary>
    void FilteredListForm_Load(object sender, System.EventArgs e)
    {
        this.Text = StringResources.DecodeString(938655802);

        previewControl.SetHandMode(AppContext.Settings.HandCursorEnabled);

        FormLayoutStore layout = new FormLayoutStore();

        layout.RestoreWindowPosition(this);
        layout.RestoreWindowSize(this);

        LoadData();

        groups = new GroupIndex(view, rowsPerPage, string.Empty);
        needsRegroup = false;

        previewControl.SetPageCount(groups.GetGroupCount());

        previewControl.Refresh();
    }

    /// <summary>
    /// Saves the hand-cursor mode and window position and size, which Load restores.
    /// </summary>
    void FilteredListForm_FormClosing(object sender, FormClosingEventArgs e)
    {
        AppContext.Settings.HandCursorEnabled = previewControl.GetHandMode();
        FormLayoutStore layout = new FormLayoutStore();
        layout.SaveWindowPosition(this);
        layout.SaveWindowSize(this);
    }

    void ToolStrip_ItemClicked(object sender, System.Windows.Forms.ToolStripItemClickedEventArgs e)
    {
        // Set first, so the next page paint rebuilds groups and the page count from the changed
        // view.
        needsRegroup = true;

        switch (toolStrip.Items.IndexOf(e.ClickedItem))
        {
            // The first item, filterButton, clears RowFilter, so every loaded row becomes
            // printable, including rows excluded by the constructor's filter.
            case 0:
                view.RowFilter = string.Empty;
                break;
            // The second item, searchButton, opens a modal FilterDialog over the same view and
            // disposes it once the dialog closes.
            case 1:
                FilterDialog dialog = new FilterDialog(view);
                dialog.ShowDialog(this);
                dialog.Dispose();
                break;
        }
        previewControl.Refresh();
    }

    /// <summary>
    /// Starts true; Load clears it after building groups, and the toolbar handler sets it again.
    /// </summary>
    bool needsRegroup = true;

    /// <summary>
    /// Regrouping happens here, before RenderPage reads groups, so the page slices and page count
    /// match the view's current filter.
    /// </summary>
    void PreviewControl_PagePaint(object sender, PageRenderArgs e)
    {
        if (needsRegroup)
        {
            groups = new GroupIndex(view, rowsPerPage, string.Empty);
            needsRegroup = false;

            previewControl.SetPageCount(groups.GetGroupCount());
        }

        RenderPage(e);
    }
}
