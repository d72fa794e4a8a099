/*
 * Shows a zoomable, scrollable preview of a multi-page document and prints it, while the page
 * content itself is drawn by whatever handlers are registered through AddPagePaint. The paper
 * format and orientation fix a page size in millimetres, and setup turns that size times zoom into
 * the picture box's pixel size through DpiReader. ScrollControl, the two scroll helpers and
 * panelLocated then place the page inside pagePanel. Screen painting and printing both call
 * pagePaintHandler with a millimetre Graphics, the page number and a printer flag. The fractions
 * hPos and vPos carry the scroll position across zoom and resize, and keyboard shortcuts arrive
 * through focusTextBox, which takes focus after each button action and each paint of the control.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Globalization;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Telsano.PrintPreview;

[DefaultEvent("PagePaint")]
public sealed partial class PagePreviewControl : UserControl
{
    private IContainer components = null;
    /// <summary>
    /// Disposes the designer container, which owns the tooltip and the context menu because both
    /// were created with it.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (disposing)
        {
            if (components != null)
            {
                components.Dispose();
            }
        }
        base.Dispose(disposing);
    }

    private Panel pageToolsPanel;
    private Label pageLabel;
    private Label separatorLabel;
    private TextBox pageTextBox;
    private Panel zoomPanel;
    private TextBox zoomTextBox;
    private Label percentLabel;
    private TextBox focusTextBox;
    private HScrollBar xScrollBar;
    private VScrollBar yScrollBar;
    private PictureBox scrollBarCornerPictureBox;
    private Panel pagePanel;
    private PictureBox previewPictureBox;
    private PrintDocument printDocument;
    private ToolTip previewToolTip;
    private ToolStrip toolStrip;
    private ToolStripButton firstPageToolStripButton;
    private ToolStripButton previousPageToolStripButton;
    private ToolStripButton nextPageToolStripButton;
    private ToolStripButton lastPageToolStripButton;
    private ToolStripButton zoomOutToolStripButton;
    private ToolStripSeparator toolStripSeparator1;
    private ToolStripButton zoomInToolStripButton;
    private ToolStripSeparator toolStripSeparator2;
    private ToolStripButton printToolStripButton;
    private Panel panel1;
    private ContextMenuStrip contextMenuStrip;
    private ToolStripMenuItem pointerToolStripMenuItem;
    private ToolStripMenuItem handToolStripMenuItem;

    /// <summary>
    /// Multicast delegate that draws a page. It is changed only through AddPagePaint and
    /// RemovePagePaint, and it is invoked by both the screen paint and the print page handlers.
    /// </summary>
    private PageRenderHandler pagePaintHandler;
    /// <summary>
    /// When true, loadCursor tries to load the grab cursors from embedded resources. When false,
    /// both cursors are the default arrow. Dragging with the left button scrolls the page in either
    /// mode.
    /// </summary>
    private bool handMode;
    /// <summary>
    /// Set while the pointer is over the horizontal bar, so that the mouse wheel scrolls sideways
    /// instead of down.
    /// </summary>
    private bool flagXScrollBarHasMouse;
    /// <summary>
    /// Pointer position inside the picture box at the last left-button press.
    /// PreviewPictureBox_MouseMove measures drag distance from this point.
    /// </summary>
    private int mouseLocationX;
    private int mouseLocationY;
    /// <summary>
    /// Horizontal scroll position as a fraction of the scrollable range, Value divided by (Maximum
    /// minus LargeChange). setup and Resize use it to restore the position after the range changes.
    /// </summary>
    private float hPos;
    private float vPos;
    /// <summary>
    /// Collate flag and copy count taken from the printer settings before printing.
    /// PrintDocument_PrintPage uses them to produce the copies itself, because Print sets the
    /// printer's own copy count to 1.
    /// </summary>
    private bool withCollate;
    /// <summary>
    /// Shared by all three text boxes. A handled Enter or Ctrl+P on KeyDown sets it, and the next
    /// KeyPress in any of the boxes is dropped and clears it.
    /// </summary>
    private bool swallowKeyPress;
    private PaperFormat paperFormat = PaperFormat.A4;
    /// <summary>
    /// Page size in millimetres, width before height in portrait order. setup overwrites it for
    /// every format except User, so it only keeps a custom size while the format is User.
    /// </summary>
    private AwPaperSizeF pageSize = new AwPaperSizeF(210f, 297f);
    private Orientation pageOrientation = Orientation.Vertical;
    /// <summary>
    /// Number of pages the handler can draw. At zero the page, page fields and toolbar are hidden
    /// or disabled.
    /// </summary>
    private int pageImageCount = 1;
    /// <summary>
    /// Cursor shown over the page when it is idle (curGrab) and while the left button is held
    /// (curGrabbing).
    /// </summary>
    private Cursor curGrab = Cursors.Default;
    private Cursor curGrabbing = Cursors.Default;
    /// <summary>
    /// Current scale factor, where 1 means actual size. SetZoomFactor keeps it between the first
    /// and last zoomLevel entries, 0.2 and 5.
    /// </summary>
    private float zoom = 1f;
    /// <summary>
    /// Gap in pixels between the panel edge and the page when it is scrolled to the start. It also
    /// appears twice in the scroll range, once for each side.
    /// </summary>
    private int pageMargin = 10;
    /// <summary>
    /// Ascending steps used by ZoomIn and ZoomOut. Both methods rely on this order when they look
    /// for the next step.
    /// </summary>
    private float[] zoomLevel = new float[] { 0.2f, 0.4f, 0.6f, 0.8f, 1f, 1.25f, 1.5f, 1.75f, 2f, 3f, 4f, 5f };
    /// <summary>
    /// startPage counts the copies printed of the current page (or of the whole range when
    /// collating), starting at 1. It is reset by Print and by PrintDocument_PrintPage.
    /// </summary>
    private int printerCopyCount = 1;
    private int startPage = 1;
    private int currentPage = 1;
    /// <summary>
    /// Converts millimetres to screen pixels for setup and to inches for setPaperSize, using the
    /// resolution it reads once when it is created.
    /// </summary>
    private DpiReader dpiReader = new DpiReader();
    private Assembly curAssem = Assembly.GetExecutingAssembly();

    /// <summary>
    /// InitializeComponent must run first, because setup sizes previewPictureBox and the scroll
    /// bars that it creates.
    /// </summary>
    public PagePreviewControl()
    {

        // 이 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent();

        // InitializeComponent() 호출 뒤에 초기화 코드를 추가합니다.
        setup();
    }

    /// <summary>
    /// Builds the toolbar, the page and zoom fields, the scrolling page panel, the print document
    /// and the context menu, and wires every event handler used below. Layout is suspended until
    /// all controls are added, so that anchors and docking are computed once.
    /// </summary>
    private void InitializeComponent()
    {
        components = new System.ComponentModel.Container();
        var resources = new System.ComponentModel.ComponentResourceManager(typeof(PagePreviewControl));
        pageToolsPanel = new System.Windows.Forms.Panel();
        pageTextBox = new System.Windows.Forms.TextBox();
        pageLabel = new System.Windows.Forms.Label();
        separatorLabel = new System.Windows.Forms.Label();
        zoomPanel = new System.Windows.Forms.Panel();
        zoomTextBox = new System.Windows.Forms.TextBox();
        percentLabel = new System.Windows.Forms.Label();
        focusTextBox = new System.Windows.Forms.TextBox();
        xScrollBar = new System.Windows.Forms.HScrollBar();
        yScrollBar = new System.Windows.Forms.VScrollBar();
        scrollBarCornerPictureBox = new System.Windows.Forms.PictureBox();
        pagePanel = new System.Windows.Forms.Panel();
        previewPictureBox = new System.Windows.Forms.PictureBox();
        printDocument = new System.Drawing.Printing.PrintDocument();
        previewToolTip = new System.Windows.Forms.ToolTip(components);
        toolStrip = new System.Windows.Forms.ToolStrip();
        firstPageToolStripButton = new System.Windows.Forms.ToolStripButton();
        previousPageToolStripButton = new System.Windows.Forms.ToolStripButton();
        nextPageToolStripButton = new System.Windows.Forms.ToolStripButton();
        lastPageToolStripButton = new System.Windows.Forms.ToolStripButton();
        toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        zoomOutToolStripButton = new System.Windows.Forms.ToolStripButton();
        zoomInToolStripButton = new System.Windows.Forms.ToolStripButton();
        toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        printToolStripButton = new System.Windows.Forms.ToolStripButton();
        panel1 = new System.Windows.Forms.Panel();
        contextMenuStrip = new System.Windows.Forms.ContextMenuStrip(components);
        pointerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        handToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        pageToolsPanel.SuspendLayout();
        zoomPanel.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)scrollBarCornerPictureBox).BeginInit();
        pagePanel.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)previewPictureBox).BeginInit();
        toolStrip.SuspendLayout();
        panel1.SuspendLayout();
        contextMenuStrip.SuspendLayout();
        SuspendLayout();
        // 
        // pageToolsPanel
        // 
        pageToolsPanel.BackColor = System.Drawing.SystemColors.Window;
        pageToolsPanel.Controls.Add(pageTextBox);
        pageToolsPanel.Controls.Add(pageLabel);
        pageToolsPanel.Controls.Add(separatorLabel);
        pageToolsPanel.Location = new System.Drawing.Point(52, 4);
        pageToolsPanel.Name = StringResources.DecodeString(938654674);
        pageToolsPanel.Size = new System.Drawing.Size(100, 16);
        pageToolsPanel.TabIndex = 1;
        // 
        // pageTextBox
        // 
        pageTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
        pageTextBox.ForeColor = System.Drawing.SystemColors.WindowText;
        pageTextBox.ImeMode = System.Windows.Forms.ImeMode.Off;
        pageTextBox.Location = new System.Drawing.Point(2, 2);
        pageTextBox.MaxLength = 6;
        pageTextBox.Name = StringResources.DecodeString(938654498);
        pageTextBox.Size = new System.Drawing.Size(40, 12);
        pageTextBox.TabIndex = 0;
        pageTextBox.TabStop = false;
        pageTextBox.Tag = string.Empty;
        pageTextBox.Text = StringResources.DecodeString(938648643);
        pageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
        previewToolTip.SetToolTip(pageTextBox, StringResources.DecodeString(938654476));
        pageTextBox.KeyDown += new KeyEventHandler(this.PageTextBox_KeyDown);
        pageTextBox.KeyPress += new KeyPressEventHandler(this.PageTextBox_KeyPress);
        pageTextBox.Leave += new EventHandler(this.PageTextBox_Leave);
        // 
        // pageLabel
        // 
        pageLabel.Location = new System.Drawing.Point(58, 2);
        pageLabel.Name = StringResources.DecodeString(938654495);
        pageLabel.Size = new System.Drawing.Size(40, 12);
        pageLabel.TabIndex = 2;
        pageLabel.Text = StringResources.DecodeString(938648643);
        pageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // separatorLabel
        // 
        separatorLabel.BackColor = System.Drawing.SystemColors.Window;
        separatorLabel.Location = new System.Drawing.Point(47, 2);
        separatorLabel.Name = StringResources.DecodeString(938654570);
        separatorLabel.Size = new System.Drawing.Size(9, 12);
        separatorLabel.TabIndex = 1;
        separatorLabel.Text = StringResources.DecodeString(938650530);
        separatorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
        // 
        // zoomPanel
        // 
        zoomPanel.BackColor = System.Drawing.SystemColors.Window;
        zoomPanel.Controls.Add(zoomTextBox);
        zoomPanel.Controls.Add(percentLabel);
        zoomPanel.Location = new System.Drawing.Point(235, 4);
        zoomPanel.Name = StringResources.DecodeString(938654541);
        zoomPanel.Size = new System.Drawing.Size(46, 16);
        zoomPanel.TabIndex = 2;
        // 
        // zoomTextBox
        // 
        zoomTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
        zoomTextBox.ForeColor = System.Drawing.SystemColors.WindowText;
        zoomTextBox.ImeMode = System.Windows.Forms.ImeMode.Off;
        zoomTextBox.Location = new System.Drawing.Point(1, 2);
        zoomTextBox.MaxLength = 4;
        zoomTextBox.Name = StringResources.DecodeString(938654556);
        zoomTextBox.Size = new System.Drawing.Size(26, 12);
        zoomTextBox.TabIndex = 0;
        zoomTextBox.TabStop = false;
        zoomTextBox.Tag = string.Empty;
        zoomTextBox.Text = StringResources.DecodeString(938654380);
        zoomTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
        previewToolTip.SetToolTip(zoomTextBox, StringResources.DecodeString(938654374));
        zoomTextBox.KeyDown += new KeyEventHandler(this.ZoomTextBox_KeyDown);
        zoomTextBox.KeyPress += new KeyPressEventHandler(this.ZoomTextBox_KeyPress);
        zoomTextBox.Leave += new EventHandler(this.ZoomTextBox_Leave);
        // 
        // percentLabel
        // 
        percentLabel.BackColor = System.Drawing.SystemColors.Window;
        percentLabel.Location = new System.Drawing.Point(29, 2);
        percentLabel.Name = StringResources.DecodeString(938654395);
        percentLabel.Size = new System.Drawing.Size(13, 12);
        percentLabel.TabIndex = 1;
        percentLabel.Text = StringResources.DecodeString(938654340);
        percentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // focusTextBox
        // 
        focusTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
        focusTextBox.Location = new System.Drawing.Point(5, 5);
        focusTextBox.Name = StringResources.DecodeString(938650585);
        focusTextBox.Size = new System.Drawing.Size(12, 12);
        focusTextBox.TabIndex = 0;
        focusTextBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FocusTextBox_KeyDown);
        focusTextBox.KeyPress += new KeyPressEventHandler(this.FocusTextBox_KeyPress);
        // 
        // xScrollBar
        // 
        xScrollBar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right));
        xScrollBar.Cursor = System.Windows.Forms.Cursors.Default;
        xScrollBar.Location = new System.Drawing.Point(0, 305);
        xScrollBar.Name = StringResources.DecodeString(938654364);
        xScrollBar.Size = new System.Drawing.Size(580, 16);
        xScrollBar.SmallChange = 5;
        xScrollBar.TabIndex = 1;
        xScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.XScrollBar_Scroll);
        xScrollBar.MouseEnter += new System.EventHandler(this.XScrollBar_MouseEnter);
        xScrollBar.MouseLeave += new System.EventHandler(this.XScrollBar_MouseLeave);
        // 
        // yScrollBar
        // 
        yScrollBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Right)));
        yScrollBar.Cursor = System.Windows.Forms.Cursors.Default;
        yScrollBar.Location = new System.Drawing.Point(580, 0);
        yScrollBar.Name = StringResources.DecodeString(938654447);
        yScrollBar.Size = new System.Drawing.Size(16, 305);
        yScrollBar.SmallChange = 5;
        yScrollBar.TabIndex = 0;
        yScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.YScrollBar_Scroll);
        // 
        // scrollBarCornerPictureBox
        // 
        scrollBarCornerPictureBox.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right));
        scrollBarCornerPictureBox.BackColor = System.Drawing.SystemColors.Control;
        scrollBarCornerPictureBox.Location = new System.Drawing.Point(580, 305);
        scrollBarCornerPictureBox.Name = StringResources.DecodeString(938654462);
        scrollBarCornerPictureBox.Size = new System.Drawing.Size(16, 16);
        scrollBarCornerPictureBox.TabIndex = 7;
        scrollBarCornerPictureBox.TabStop = false;
        // 
        // pagePanel
        // 
        pagePanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
        pagePanel.BackColor = System.Drawing.SystemColors.ControlDark;
        pagePanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        pagePanel.Controls.Add(xScrollBar);
        pagePanel.Controls.Add(yScrollBar);
        pagePanel.Controls.Add(scrollBarCornerPictureBox);
        pagePanel.Controls.Add(previewPictureBox);
        pagePanel.Location = new System.Drawing.Point(0, 25);
        pagePanel.Name = StringResources.DecodeString(938654410);
        pagePanel.Size = new System.Drawing.Size(600, 325);
        pagePanel.TabIndex = 2;
        // 
        // previewPictureBox
        // 
        previewPictureBox.BackColor = System.Drawing.Color.White;
        previewPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        previewPictureBox.Location = new System.Drawing.Point(10, 10);
        previewPictureBox.Name = StringResources.DecodeString(938654426);
        previewPictureBox.Size = new System.Drawing.Size(560, 280);
        previewPictureBox.TabIndex = 8;
        previewPictureBox.TabStop = false;
        previewPictureBox.Paint += new System.Windows.Forms.PaintEventHandler(this.PreviewPictureBox_Paint);
        previewPictureBox.MouseDown += new System.Windows.Forms.MouseEventHandler(this.PreviewPictureBox_MouseDown);
        previewPictureBox.MouseMove += new System.Windows.Forms.MouseEventHandler(this.PreviewPictureBox_MouseMove);
        previewPictureBox.MouseUp += new System.Windows.Forms.MouseEventHandler(this.PreviewPictureBox_MouseUp);
        // 
        // printDocument
        // 
        printDocument.DocumentName = StringResources.DecodeString(938654244);
        printDocument.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.PrintDocument_PrintPage);
        // 
        // toolStrip
        // 
        toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { firstPageToolStripButton, previousPageToolStripButton, nextPageToolStripButton, lastPageToolStripButton, toolStripSeparator1, zoomOutToolStripButton, zoomInToolStripButton, toolStripSeparator2, printToolStripButton });
        toolStrip.Location = new System.Drawing.Point(0, 0);
        toolStrip.Name = StringResources.DecodeString(938650409);
        toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
        toolStrip.Size = new System.Drawing.Size(600, 25);
        toolStrip.TabIndex = 0;
        toolStrip.Text = StringResources.DecodeString(938650409);
        // 
        // firstPageToolStripButton
        // 
        firstPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        firstPageToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938650424));
        firstPageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        firstPageToolStripButton.Margin = new System.Windows.Forms.Padding(2, 1, 0, 2);
        firstPageToolStripButton.Name = StringResources.DecodeString(938650395);
        firstPageToolStripButton.Size = new System.Drawing.Size(23, 22);
        firstPageToolStripButton.ToolTipText = StringResources.DecodeString(938654261);
        firstPageToolStripButton.Click += new System.EventHandler(this.FirstPageToolStripButton_Click);
        // 
        // previousPageToolStripButton
        // 
        previousPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        previousPageToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938650287));
        previousPageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        previousPageToolStripButton.Name = StringResources.DecodeString(938650251);
        previousPageToolStripButton.Size = new System.Drawing.Size(23, 22);
        previousPageToolStripButton.ToolTipText = StringResources.DecodeString(938654312);
        previousPageToolStripButton.Click += new System.EventHandler(this.PreviousPageToolStripButton_Click);
        // 
        // nextPageToolStripButton
        // 
        nextPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        nextPageToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938650334));
        nextPageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        nextPageToolStripButton.Margin = new System.Windows.Forms.Padding(108, 1, 0, 2);
        nextPageToolStripButton.Name = StringResources.DecodeString(938650174);
        nextPageToolStripButton.Size = new System.Drawing.Size(23, 22);
        nextPageToolStripButton.ToolTipText = StringResources.DecodeString(938654301);
        nextPageToolStripButton.Click += new System.EventHandler(this.NextPageToolStripButton_Click);
        // 
        // lastPageToolStripButton
        // 
        lastPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        lastPageToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938650227));
        lastPageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        lastPageToolStripButton.Name = StringResources.DecodeString(938650195);
        lastPageToolStripButton.Size = new System.Drawing.Size(23, 22);
        lastPageToolStripButton.ToolTipText = StringResources.DecodeString(938654128);
        lastPageToolStripButton.Click += new System.EventHandler(this.LastPageToolStripButton_Click);
        // 
        // toolStripSeparator1
        // 
        toolStripSeparator1.Name = StringResources.DecodeString(938650090);
        toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
        // 
        // zoomOutToolStripButton
        // 
        zoomOutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        zoomOutToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938654181));
        zoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        zoomOutToolStripButton.Name = StringResources.DecodeString(938654149);
        zoomOutToolStripButton.Size = new System.Drawing.Size(23, 22);
        zoomOutToolStripButton.ToolTipText = StringResources.DecodeString(938653999);
        zoomOutToolStripButton.Click += new System.EventHandler(this.ZoomOutToolStripButton_Click);
        // 
        // zoomInToolStripButton
        // 
        zoomInToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        zoomInToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938653966));
        zoomInToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        zoomInToolStripButton.Margin = new System.Windows.Forms.Padding(54, 1, 0, 2);
        zoomInToolStripButton.Name = StringResources.DecodeString(938654060);
        zoomInToolStripButton.Size = new System.Drawing.Size(23, 22);
        zoomInToolStripButton.ToolTipText = StringResources.DecodeString(938654068);
        zoomInToolStripButton.Click += new System.EventHandler(this.ZoomInToolStripButton_Click);
        // 
        // toolStripSeparator2
        // 
        toolStripSeparator2.Name = StringResources.DecodeString(938649605);
        toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
        // 
        // printToolStripButton
        // 
        printToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        printToolStripButton.Image = (System.Drawing.Image)resources.GetObject(StringResources.DecodeString(938654043));
        printToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        printToolStripButton.Name = StringResources.DecodeString(938653882);
        printToolStripButton.Size = new System.Drawing.Size(23, 22);
        printToolStripButton.ToolTipText = StringResources.DecodeString(938653855);
        printToolStripButton.Click += new System.EventHandler(this.PrintToolStripButton_Click);
        // 
        // panel1
        // 
        panel1.Controls.Add(zoomPanel);
        panel1.Controls.Add(pageToolsPanel);
        panel1.Controls.Add(toolStrip);
        panel1.Dock = System.Windows.Forms.DockStyle.Top;
        panel1.Location = new System.Drawing.Point(0, 0);
        panel1.Name = StringResources.DecodeString(938653920);
        panel1.Size = new System.Drawing.Size(600, 25);
        panel1.TabIndex = 1;
        // 
        // contextMenuStrip
        // 
        contextMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { pointerToolStripMenuItem, handToolStripMenuItem });
        contextMenuStrip.Name = StringResources.DecodeString(938653901);
        contextMenuStrip.Size = new System.Drawing.Size(185, 48);
        contextMenuStrip.Opened += new System.EventHandler(this.ContextMenuStrip_Opened);
        // 
        // pointerToolStripMenuItem
        // 
        pointerToolStripMenuItem.Name = StringResources.DecodeString(938653909);
        pointerToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
        pointerToolStripMenuItem.Text = StringResources.DecodeString(938653757);
        pointerToolStripMenuItem.Click += new System.EventHandler(this.PointerToolStripMenuItem_Click);
        // 
        // handToolStripMenuItem
        // 
        handToolStripMenuItem.Name = StringResources.DecodeString(938653700);
        handToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
        handToolStripMenuItem.Text = StringResources.DecodeString(938653715);
        handToolStripMenuItem.Click += new System.EventHandler(this.HandToolStripMenuItem_Click);
        // 
        // PagePreviewControl
        // 
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        ContextMenuStrip = contextMenuStrip;
        Controls.Add(panel1);
        Controls.Add(pagePanel);
        Controls.Add(focusTextBox);
        Name = StringResources.DecodeString(938653818);
        Size = new System.Drawing.Size(600, 350);
        Load += new System.EventHandler(this.PagePreviewControl_Load);
        Paint += new System.Windows.Forms.PaintEventHandler(this.PagePreviewControl_Paint);
        Resize += new System.EventHandler(this.PagePreviewControl_Resize);
        pageToolsPanel.ResumeLayout(false);
        pageToolsPanel.PerformLayout();
        zoomPanel.ResumeLayout(false);
        zoomPanel.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)scrollBarCornerPictureBox).EndInit();
        pagePanel.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)previewPictureBox).EndInit();
        toolStrip.ResumeLayout(false);
        toolStrip.PerformLayout();
        panel1.ResumeLayout(false);
        panel1.PerformLayout();
        contextMenuStrip.ResumeLayout(false);
        ResumeLayout(false);
        PerformLayout();
    }

    public PaperFormat GetPaperFormat()
    {
        return paperFormat;
    }

    public void SetPaperFormat(PaperFormat value)
    {
        // Changing the format recomputes the page size and redraws at once through setup. The same
        // holds for the orientation and paper size setters below.
        paperFormat = value;
        setup();
    }

    public Orientation GetOrientation()
    {
        return pageOrientation;
    }

    public void SetOrientation(Orientation value)
    {
        pageOrientation = value;
        setup();
    }

    public int GetPageCount()
    {
        return pageImageCount;
    }

    /// <summary>
    /// Any count of zero or less hides the page and the page and zoom fields and disables the
    /// toolbar. A positive count shows them. The scroll bars are then recomputed, and both page
    /// fields are rewritten.
    /// </summary>
    public void SetPageCount(int value)
    {
        pageImageCount = value;
        bool visible;
        if (0 < pageImageCount)
        {
            visible = true;
        }
        else
        {
            visible = false;
        }

        previewPictureBox.Visible = visible;
        toolStrip.Enabled = visible;
        pageTextBox.Visible = visible;
        pageLabel.Visible = visible;
        zoomTextBox.Visible = visible;
        percentLabel.Visible = visible;
        ScrollControl();
        pageLabel.Text = pageImageCount.ToString();
        pageTextBox.Text = currentPage.ToString();
    }

    public AwPaperSizeF GetPaperSize()
    {
        return pageSize;
    }

    public void SetPaperSize(AwPaperSizeF value)
    {
        pageSize = value;
        setup();
    }

    public bool GetToolBarVisible()
    {
        return panel1.Visible;
    }

    /// <summary>
    /// 25 is panel1's designed height, so pagePanel either starts just below the toolbar or fills
    /// the whole control.
    /// </summary>
    public void SetToolBarVisible(bool value)
    {
        panel1.Visible = value;
        if (value)
        {
            pagePanel.Top = 25;
            pagePanel.Height = Height - 25;
        }
        else
        {
            pagePanel.Top = 0;
            pagePanel.Height = Height;
        }
    }

    public bool GetHandMode()
    {
        return handMode;
    }

    /// <summary>
    /// Reuses the Load handler, which reloads the cursors for the new mode and applies the idle one
    /// to the page.
    /// </summary>
    public void SetHandMode(bool value)
    {
        handMode = value;
        PagePreviewControl_Load(null, null);
    }

    public string GetDocumentName()
    {
        return printDocument.DocumentName;
    }

    public void SetDocumentName(string value)
    {
        printDocument.DocumentName = value;
    }

    public int GetCurrentPage()
    {
        return currentPage;
    }

    public float GetZoomFactor()
    {
        return zoom;
    }

    /// <summary>
    /// Out-of-range values are clamped, not rejected. For example, 10 becomes 5 and shows as 500 in
    /// the zoom box, and 0.1 becomes 0.2 and shows as 20.
    /// </summary>
    public void SetZoomFactor(float value)
    {
        zoom = value;
        if (zoom < zoomLevel[0])
        {
            zoom = zoomLevel[0];
        }
        else if (zoom > zoomLevel[zoomLevel.GetUpperBound(0)])
        {
            zoom = zoomLevel[zoomLevel.GetUpperBound(0)];
        }

        zoomTextBox.Text = Convert.ToString(zoom * 100f);
        setup();
    }

    public void RefreshPage()
    {
        previewPictureBox.Refresh();
    }

    // **************************** 미리보기 컨트롤 도구 **************************** //

    public void Print()
    {
        // The page on screen is saved so that it can be restored after printing, because printing
        // walks currentPage through the range.
        int page = currentPage;
        var printDialog = new PrintRangeDialog(printDocument.PrinterSettings, pageImageCount, currentPage);
        if (printDialog.ShowDialog() == DialogResult.OK)
        {
            if (printDocument.PrinterSettings.PrintToFile)
            {
                string printFileName = FileDialogs.SaveFile(StringResources.DecodeString(938653761), string.Empty, printDocument.DocumentName, StringResources.DecodeString(938653786));
                // An empty file name from the save dialog ends printing before anything is sent.
                if (printFileName == string.Empty)
                {
                    return;
                }

                FieldInfo field;
                // Stores the chosen file name in a non-public PrinterSettings field found by
                // reflection, because PrinterSettings has no public setter for it.
                field = typeof(PrinterSettings).GetField(StringResources.DecodeString(938655743), BindingFlags.Instance | BindingFlags.NonPublic);
                field.SetValue(printDocument.PrinterSettings, printFileName);
            }

            Cursor.Current = Cursors.WaitCursor;
            // Printing restarts at page 1 and copy 1. The requested copy count is saved and the
            // printer's count is set to 1, so PrintDocument_PrintPage produces each copy as a
            // separate page event.
            startPage = 1;
            currentPage = 1;
            printerCopyCount = printDocument.PrinterSettings.Copies;
            withCollate = printDocument.PrinterSettings.Collate;
            printDocument.PrinterSettings.Copies = 1;
            setPaperSize();
            // Any exception from Print is caught and dropped, so the page and cursor are still
            // restored afterwards.
            try
            {
                printDocument.Print();
            }
            catch
            {
            }

            currentPage = page;
            RefreshPage();
            Cursor.Current = Cursors.Default;
        }
    }

    public void GoToFirstPage()
    {
        currentPage = 1;
        RefreshPage();
    }

    public void GoToPreviousPage()
    {
        if (currentPage > 1)
        {
            currentPage -= 1;
        }

        RefreshPage();
    }

    public void GoToNextPage()
    {
        if (currentPage < pageImageCount)
        {
            currentPage += 1;
        }

        RefreshPage();
    }

    public void GoToLastPage()
    {
        currentPage = pageImageCount;
        RefreshPage();
    }

    /// <summary>
    /// Clamps into 1..pageImageCount. For example, 0 becomes 1, and 9 becomes 5 when there are five
    /// pages.
    /// </summary>
    public void SetCurrentPage(int page)
    {
        try
        {
            currentPage = page;
            if (currentPage > pageImageCount)
            {
                currentPage = pageImageCount;
            }
            else if (currentPage < 1)
            {
                currentPage = 1;
            }
        }
        catch
        {
        }

        pageTextBox.Text = currentPage.ToString();
        RefreshPage();
    }

    /// <summary>
    /// Lock-free event add: it combines the new delegate with a snapshot of the field and swaps it
    /// in only if the field still holds that snapshot. Otherwise it retries with the newer value,
    /// so a registration made at the same time on another thread is not lost.
    /// </summary>
    public void AddPagePaint(PageRenderHandler value)
    {
        PageRenderHandler handler = pagePaintHandler;
        PageRenderHandler handler2;
        do
        {
            handler2 = handler;
            var combinedValue = (PageRenderHandler)Delegate.Combine(handler2, value);
            handler = Interlocked.CompareExchange(ref pagePaintHandler, combinedValue, handler2);
        }
        while (handler != handler2);
    }

    /// <summary>
    /// Removal uses the same compare-and-swap loop as AddPagePaint. Removing a delegate that was
    /// never added leaves the list unchanged.
    /// </summary>
    public void RemovePagePaint(PageRenderHandler value)
    {
        PageRenderHandler handler = pagePaintHandler;
        PageRenderHandler handler2;
        do
        {
            handler2 = handler;
            var combinedValue = (PageRenderHandler)Delegate.Remove(handler2, value);
            handler = Interlocked.CompareExchange(ref pagePaintHandler, combinedValue, handler2);
        }
        while (handler != handler2);
    }

    // ***************************** 미리보기 컨트롤 **************************** //

    protected override void OnMouseWheel(MouseEventArgs e)
    {
        // Only Ctrl on its own zooms, because Ctrl+Shift and other combinations fail the equality
        // test and scroll instead. One notch away from the user zooms in one step.
        if (Control.ModifierKeys == Keys.Control)
        {
            if (e.Delta > 0)
            {
                ZoomIn();
            }
            else
            {
                ZoomOut();
            }

            return;
        }

        if (flagXScrollBarHasMouse)
        {
            // Delta is 120 per notch, so one notch up moves the bar back by one SmallChange, which
            // ScrollControl sets to 20 pixels.
            float p = xScrollBar.Value - xScrollBar.SmallChange * (e.Delta / 120.0F);
            xScrollBarScroll((int)p);
            hPos = (float)xScrollBar.Value / (xScrollBar.Maximum - xScrollBar.LargeChange);
        }
        else
        {
            float p = yScrollBar.Value - yScrollBar.SmallChange * (e.Delta / 120.0F);
            yScrollBarScroll((int)p);
            vPos = (float)yScrollBar.Value / (yScrollBar.Maximum - yScrollBar.LargeChange);
        }
    }

    /// <summary>
    /// These six methods follow the ShouldSerializeX and ResetX naming that designer serialization
    /// looks up by property name. A4, portrait orientation and 210 x 297 are the defaults that are
    /// not persisted. The Reset methods only restore the field and do not call setup.
    /// </summary>
    private bool ShouldSerializePaperFormat()
    {
        return paperFormat != PaperFormat.A4;
    }

    private void ResetPaperFormat()
    {
        paperFormat = PaperFormat.A4;
    }

    private bool ShouldSerializeOrientation()
    {
        return pageOrientation != Orientation.Vertical;
    }

    private void ResetOrientation()
    {
        pageOrientation = Orientation.Vertical;
    }

    private bool ShouldSerializePaperSize()
    {
        return pageSize.Width != 210f || pageSize.Height != 297f;
    }

    private void ResetPaperSize()
    {
        pageSize = new AwPaperSizeF(210f, 297f);
    }

    /// <summary>
    /// The switch fills pageSize from the format. Then the page is hidden, resized for zoom and
    /// orientation, scrolled back to its previous relative position and centred before it is shown
    /// and redrawn.
    /// </summary>
    private void setup()
    {
        switch (paperFormat)
        {
            case PaperFormat.A3:
                {
                    pageSize.Width = 297f;
                    pageSize.Height = 420f;
                    break;
                }

            case PaperFormat.A4:
                {
                    pageSize.Width = 210f;
                    pageSize.Height = 297f;
                    break;
                }

            case PaperFormat.A5:
                {
                    pageSize.Width = 148f;
                    pageSize.Height = 210f;
                    break;
                }

            case PaperFormat.A6:
                {
                    pageSize.Width = 105f;
                    pageSize.Height = 148f;
                    break;
                }

            case PaperFormat.B3:
                {
                    pageSize.Width = 364f;
                    pageSize.Height = 515f;
                    break;
                }

            case PaperFormat.B4:
                {
                    pageSize.Width = 257f;
                    pageSize.Height = 364f;
                    break;
                }

            case PaperFormat.B5:
                {
                    pageSize.Width = 182f;
                    pageSize.Height = 257f;
                    break;
                }

            case PaperFormat.B6:
                {
                    pageSize.Width = 128f;
                    pageSize.Height = 182f;
                    break;
                }

            case PaperFormat.Letter:
                {
                    pageSize.Width = 215.9f;
                    pageSize.Height = 279.4f;
                    break;
                }

            case PaperFormat.Legal:
                {
                    pageSize.Width = 215.9f;
                    pageSize.Height = 355.6f;
                    break;
                }

            case PaperFormat.Postcard:
                {
                    pageSize.Width = 100f;
                    pageSize.Height = 148f;
                    break;
                }

            case PaperFormat.User:
                {
                    break;
                }

            default:
                {
                    pageSize.Width = 210f;
                    pageSize.Height = 297f;
                    break;
                }
        }
        // 프린트 미리보기 모양새 조정
        var pagePreview = new Label();
        // A temporary label with the page's size, place and colour covers the page area while the
        // picture box is hidden and resized. It is removed and disposed at the end of setup.
        pagePreview.Size = previewPictureBox.Size;
        pagePreview.Location = previewPictureBox.Location;
        pagePreview.BackColor = previewPictureBox.BackColor;
        pagePanel.Controls.Add(pagePreview);
        previewPictureBox.Visible = false;

        // 페이지 미리보기 바탕화면 초기화
        Graphics graphics = previewPictureBox.CreateGraphics();
        graphics.Clear(previewPictureBox.BackColor);
        graphics.Dispose();

        float pageWidth = pageSize.Width * zoom;
        float pageHeight = pageSize.Height * zoom;
        // pageSize is in millimetres in portrait order. Landscape swaps width and height before
        // dpiReader turns them into pixels. At zoom 1.25, A4 becomes 262.5 x 371.25 mm before
        // conversion.
        if (pageOrientation == Orientation.Vertical)
        {
            previewPictureBox.Width = dpiReader.convertSize(MeasureUnit.Millimeter, pageWidth);
            previewPictureBox.Height = dpiReader.convertSize(MeasureUnit.Millimeter, pageHeight);
        }
        else
        {
            previewPictureBox.Width = dpiReader.convertSize(MeasureUnit.Millimeter, pageHeight);
            previewPictureBox.Height = dpiReader.convertSize(MeasureUnit.Millimeter, pageWidth);
        }

        // scroll..
        ScrollControl();
        // Re-applies the saved fractions to the new range. For example, hPos 0.5 with Maximum 824
        // and LargeChange 580 scrolls to 122.
        xScrollBarScroll((int)((xScrollBar.Maximum - xScrollBar.LargeChange) * hPos));
        yScrollBarScroll((int)((yScrollBar.Maximum - yScrollBar.LargeChange) * vPos));
        panelLocated();
        previewPictureBox.Refresh();
        previewPictureBox.Visible = true;
        pagePanel.Controls.Remove(pagePreview);
        pagePreview.Dispose();
    }

    /// <summary>
    /// Chooses the printer paper whose size is within 1 percent of the expected size. The expected
    /// size is compared with PaperSize.Width and Height, which are in hundredths of an inch. For A4
    /// that is 827 x 1169, so a width between 818.73 and 835.27 matches.
    /// </summary>
    private void setPaperSize()
    {
        int pageWidth = 827;
        // A4
        int pageHeight = 1169;
        // A4
        int defWidth, defHeight;
        bool find = false;
        string s;
        switch (paperFormat)
        {
            case PaperFormat.A3:
                {
                    pageWidth = 1169;
                    // A3
                    pageHeight = 1654;
                    break;
                }

            case PaperFormat.A4:
                {
                    pageWidth = 827;
                    // A4
                    pageHeight = 1169;
                    break;
                }

            case PaperFormat.A5:
                {
                    pageWidth = 583;
                    // A5
                    pageHeight = 827;
                    break;
                }

            case PaperFormat.A6:
                {
                    pageWidth = 413;
                    // A6
                    pageHeight = 583;
                    break;
                }

            case PaperFormat.B3:
                {
                    pageWidth = 1433;
                    // JIS B3
                    pageHeight = 2028;
                    break;
                }

            case PaperFormat.B4:
                {
                    pageWidth = 1012;
                    // JIS B4
                    pageHeight = 1433;
                    break;
                }

            case PaperFormat.B5:
                {
                    pageWidth = 717;
                    // JIS B5
                    pageHeight = 1012;
                    break;
                }

            case PaperFormat.B6:
                {
                    pageWidth = 504;
                    // JIS B6
                    pageHeight = 717;
                    break;
                }

            case PaperFormat.Letter:
                {
                    pageWidth = 850;
                    // Letter
                    pageHeight = 1100;
                    break;
                }

            case PaperFormat.Legal:
                {
                    pageWidth = 850;
                    // Legal
                    pageHeight = 1400;
                    break;
                }

            case PaperFormat.Postcard:
                {
                    pageWidth = 394;
                    // Postcard
                    pageHeight = 583;
                    break;
                }

            case PaperFormat.User:
                {
                    // For User the size comes from pageSize, converted by dpiReader and multiplied
                    // by 100 after the integer cast.
                    pageWidth = (int)dpiReader.convertToInches(MeasureUnit.Millimeter, pageSize.Width) * 100;
                    pageHeight = (int)dpiReader.convertToInches(MeasureUnit.Millimeter, pageSize.Height) * 100;
                    break;
                }
        }

        // The first matching entry in the printer's list wins, and later close sizes are not
        // considered.
        foreach (PaperSize size in printDocument.PrinterSettings.PaperSizes)
        {
            defWidth = size.Width;
            defHeight = size.Height;
            if (pageWidth * 0.99d < defWidth & defWidth < pageWidth * 1.01d & pageHeight * 0.99d < defHeight & defHeight < pageHeight * 1.01d)
            {
                printDocument.DefaultPageSettings.PaperSize = size;
                find = true;
                break;
            }
        }

        // When nothing matches, a warning is shown but printing goes on with the printer's current
        // default paper.
        if (!find)
        {
            s = StringResources.DecodeString(938655694);
            MessageBox.Show(s, StringResources.DecodeString(938649030), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        // Orientation is set on the page settings and not on the size, because the expected sizes
        // above are always given in portrait order.
        if (pageOrientation == Orientation.Vertical)
        {
            printDocument.DefaultPageSettings.Landscape = false;
        }
        else
        {
            printDocument.DefaultPageSettings.Landscape = true;
        }
    }

    /// <summary>
    /// Scans every embedded resource name for the two cursor suffixes. A failure while loading one
    /// resets both cursors to the default, but the loop goes on, so a later matching resource can
    /// still set one of them again.
    /// </summary>
    private void loadCursor()
    {
        if (handMode)
        {
            foreach (string m in curAssem.GetManifestResourceNames())
            {
                try
                {
                    if (m.EndsWith(StringResources.DecodeString(938655501)))
                    {
                        curGrab = new Cursor(curAssem.GetManifestResourceStream(m));
                    }
                    else if (m.EndsWith(StringResources.DecodeString(938655519)))
                    {
                        curGrabbing = new Cursor(curAssem.GetManifestResourceStream(m));
                    }
                }
                catch
                {
                    curGrab = Cursors.Default;
                    curGrabbing = Cursors.Default;
                }
            }
        }
        else
        {
            curGrab = Cursors.Default;
            curGrabbing = Cursors.Default;
        }
    }

    /// <summary>
    /// With no pages both bars are disabled, and their range is not changed.
    /// </summary>
    private void ScrollControl()
    {
        // pagePanel 패널의 width, height
        if (pageImageCount == 0)
        {
            xScrollBar.Enabled = false;
            yScrollBar.Enabled = false;
            return;
        }

        // The scroll range is the page plus pageMargin on each side and 4 more pixels,
        // and LargeChange works out to the visible width. An 800 pixel page in a 580 pixel view
        // gives Maximum 824 and LargeChange 580. A bar is enabled only when the page does not fit.
        float xDiff = pagePanel.Width - yScrollBar.Width;
        float yDiff = pagePanel.Height - xScrollBar.Height;
        float scrollWidth = previewPictureBox.Width + pageMargin * 2 + 4;
        float scrollHeight = previewPictureBox.Height + pageMargin * 2 + 4;
        // When the panel is too small to have any view area, the bars keep their previous range.
        if (xDiff > 0f & yDiff > 0f)
        {
            xScrollBar.Maximum = (int)scrollWidth;
            xScrollBar.LargeChange = (int)(scrollWidth * (xDiff / scrollWidth));
            xScrollBar.SmallChange = 20;
            if (xDiff < scrollWidth)
            {
                xScrollBar.Enabled = true;
            }
            else
            {
                xScrollBar.Enabled = false;
            }

            yScrollBar.Maximum = (int)scrollHeight;
            yScrollBar.LargeChange = (int)(scrollHeight * (yDiff / scrollHeight));
            yScrollBar.SmallChange = 20;
            if (yDiff < scrollHeight)
            {
                yScrollBar.Enabled = true;
            }
            else
            {
                yScrollBar.Enabled = false;
            }
        }
    }

    /// <summary>
    /// Centres the page on any axis where the page and its margins fit inside the view. For
    /// example, a 400 pixel page in a 580 pixel view gives Left = (580 - 400) / 2 - 2 = 88. On axes
    /// that do not fit, the position set by scrolling is kept.
    /// </summary>
    private void panelLocated()
    {
        float xDiff = pagePanel.Width - yScrollBar.Width;
        float yDiff = pagePanel.Height - xScrollBar.Height;
        float scrollWidth = previewPictureBox.Width + pageMargin * 2 + 4;
        float scrollHeight = previewPictureBox.Height + pageMargin * 2 + 4;
        if (scrollWidth < xDiff)
        {
            previewPictureBox.Left = (int)((xDiff - previewPictureBox.Width) / 2.0f) - 2;
        }

        if (scrollHeight < yDiff)
        {
            previewPictureBox.Top = (int)((yDiff - previewPictureBox.Height) / 2.0f) - 2;
        }
    }

    /// <summary>
    /// Scrolls horizontally to p, clamped into the valid range. A disabled bar leaves the page
    /// where panelLocated put it.
    /// </summary>
    private void xScrollBarScroll(int p)
    {
        if (!xScrollBar.Enabled)
        {
            return;
        }

        float xDiff = pagePanel.Width - yScrollBar.Width;
        if (0.0F < xDiff)
        {
            // p is kept between Minimum and Maximum minus the view width. The page sits p pixels
            // left of pageMargin, so at 0 its left edge is pageMargin pixels in.
            if (xScrollBar.Minimum <= p && p <= xScrollBar.Maximum - xDiff)
            {
                xScrollBar.Value = p;
                previewPictureBox.Left = pageMargin - p;
            }
            else if (p < xScrollBar.Minimum)
            {
                xScrollBar.Value = xScrollBar.Minimum;
                previewPictureBox.Left = pageMargin - xScrollBar.Minimum;
            }
            else if (xScrollBar.Maximum - xDiff < p)
            {
                // Past the end, the value stops at Maximum minus the view width. With Maximum 824
                // and a 580 pixel view, that is 244, which puts the page's left edge at 10 - 244 =
                // -234.
                xScrollBar.Value = (int)(xScrollBar.Maximum - xDiff);
                previewPictureBox.Left = (int)(pageMargin - (xScrollBar.Maximum - xDiff));
            }
        }
    }

    /// <summary>
    /// The vertical counterpart of xScrollBarScroll. It uses the panel height minus the horizontal
    /// bar as the view size and moves Top instead of Left.
    /// </summary>
    private void yScrollBarScroll(int p)
    {
        if (!yScrollBar.Enabled)
        {
            return;
        }

        float yDiff = pagePanel.Height - xScrollBar.Height;
        if (0.0F < yDiff)
        {
            if (yScrollBar.Minimum <= p & p <= yScrollBar.Maximum - yDiff)
            {
                yScrollBar.Value = p;
                previewPictureBox.Top = pageMargin - p;
            }
            else if (p < yScrollBar.Minimum)
            {
                yScrollBar.Value = yScrollBar.Minimum;
                previewPictureBox.Top = pageMargin - yScrollBar.Minimum;
            }
            else if (yScrollBar.Maximum - yDiff < p)
            {
                yScrollBar.Value = (int)(yScrollBar.Maximum - yDiff);
                previewPictureBox.Top = (int)(pageMargin - (yScrollBar.Maximum - yDiff));
            }
        }
    }

    /// <summary>
    /// Picks the first step above the current zoom. An exact match moves one step on, so 1 becomes
    /// 1.25. A value between steps rounds up, so 1.1 also becomes 1.25. At 5 the index passes the
    /// end and is clamped back to 5.
    /// </summary>
    private void ZoomIn()
    {
        int p = 0;
        for (int n = 0, loopTo = zoomLevel.GetUpperBound(0); n <= loopTo; n++)
        {
            if (zoomLevel[n] == zoom)
            {
                p = n + 1;
                break;
            }
            else if (zoom < zoomLevel[n])
            {
                p = n;
                break;
            }
        }

        if (p > zoomLevel.GetUpperBound(0))
        {
            p = zoomLevel.GetUpperBound(0);
        }

        zoom = zoomLevel[p];
        zoomTextBox.Text = Convert.ToString(zoom * 100f);
        setup();
    }

    /// <summary>
    /// Takes the step before the first one at or above the current zoom. 1.25 becomes 1 and 1.1
    /// becomes 1. At 0.2 the index becomes -1 and is clamped to 0, which keeps 0.2.
    /// </summary>
    private void ZoomOut()
    {
        int p = 0;
        for (int n = 0, loopTo = zoomLevel.GetUpperBound(0); n <= loopTo; n++)
        {
            if (zoom <= zoomLevel[n])
            {
                p = n - 1;
                break;
            }
        }

        if (p < 0)
        {
            p = 0;
        }

        zoom = zoomLevel[p];
        zoomTextBox.Text = Convert.ToString(zoom * 100f);
        setup();
    }

    private void PagePreviewControl_Load(object sender, EventArgs e)
    {
        loadCursor();
        previewPictureBox.Cursor = curGrab;
    }

    /// <summary>
    /// Each repaint of the control re-runs the resize layout and moves focus to focusTextBox, so
    /// the keyboard shortcuts keep working after clicks elsewhere in the control.
    /// </summary>
    private void PagePreviewControl_Paint(object sender, PaintEventArgs e)
    {
        PagePreviewControl_Resize(null, null);
        focusTextBox.Focus();
    }

    /// <summary>
    /// Recomputes the bar ranges for the new panel size, restores the relative scroll position and
    /// then re-centres any axis that now fits.
    /// </summary>
    private void PagePreviewControl_Resize(object sender, EventArgs e)
    {
        ScrollControl();
        xScrollBarScroll((int)((xScrollBar.Maximum - xScrollBar.LargeChange) * hPos));
        yScrollBarScroll((int)((yScrollBar.Maximum - yScrollBar.LargeChange) * vPos));
        panelLocated();
    }

    private void FirstPageToolStripButton_Click(object sender, EventArgs e)
    {
        GoToFirstPage();
        focusTextBox.Focus();
    }

    private void PreviousPageToolStripButton_Click(object sender, EventArgs e)
    {
        GoToPreviousPage();
        focusTextBox.Focus();
    }

    private void NextPageToolStripButton_Click(object sender, EventArgs e)
    {
        GoToNextPage();
        focusTextBox.Focus();
    }

    private void LastPageToolStripButton_Click(object sender, EventArgs e)
    {
        GoToLastPage();
        focusTextBox.Focus();
    }

    private void ZoomOutToolStripButton_Click(object sender, EventArgs e)
    {
        ZoomOut();
        focusTextBox.Focus();
    }

    private void ZoomInToolStripButton_Click(object sender, EventArgs e)
    {
        ZoomIn();
        focusTextBox.Focus();
    }

    private void PrintToolStripButton_Click(object sender, EventArgs e)
    {
        Print();
        focusTextBox.Focus();
    }

    /// <summary>
    /// Ticks exactly one of the two menu items to match the current mode each time the menu opens.
    /// </summary>
    private void ContextMenuStrip_Opened(object sender, EventArgs e)
    {
        pointerToolStripMenuItem.Checked = !handMode;
        handToolStripMenuItem.Checked = handMode;
    }

    private void PointerToolStripMenuItem_Click(object sender, EventArgs e)
    {
        handMode = false;
        loadCursor();
        previewPictureBox.Cursor = curGrab;
    }

    private void HandToolStripMenuItem_Click(object sender, EventArgs e)
    {
        handMode = true;
        loadCursor();
        previewPictureBox.Cursor = curGrab;
    }

    /// <summary>
    /// Page numbers out of range are clamped before drawing. With zero pages the second test sets
    /// currentPage to 0.
    /// </summary>
    private void PreviewPictureBox_Paint(object sender, PaintEventArgs e)
    {
        e.Graphics.Clear(previewPictureBox.BackColor);
        if (currentPage <= 0)
        {
            currentPage = 1;
        }
        else if (pageImageCount < currentPage)
        {
            currentPage = pageImageCount;
        }

        // The handler draws in millimetres, and the scale applies zoom. At zoom 2, a 10 mm line is
        // drawn as 20 mm on screen, matching the picture box that setup sized with the same
        // factor.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter;
        var matrix = new Matrix();
        matrix.Scale(zoom, zoom);
        e.Graphics.MultiplyTransform(matrix, MatrixOrder.Append);
        if (!DesignMode)
        {
            // Handlers are not called in the designer. false tells them this is screen output.
            pagePaintHandler?.Invoke(this, new PageRenderArgs(e.Graphics, false, currentPage));
        }

        pageLabel.Text = pageImageCount.ToString();
        pageTextBox.Text = currentPage.ToString();
    }

    /// <summary>
    /// Called once for each printed sheet. It prints currentPage, clamped into the requested range,
    /// and then advances the page and copy counters to decide whether another sheet follows.
    /// </summary>
    private void PrintDocument_PrintPage(object sender, PrintPageEventArgs e)
    {
        var printControler = new PrinterDeviceContext(printDocument.PrinterSettings.PrinterName);
        int from = 1;
        // FromPage
        int to = pageImageCount;
        // ToPage
        if (e.PageSettings.PrinterSettings.PrintRange == PrintRange.SomePages)
        {
            from = e.PageSettings.PrinterSettings.FromPage;
            to = e.PageSettings.PrinterSettings.ToPage;
            if (from < 1)
            {
                from = 1;
            }

            if (pageImageCount < to)
            {
                to = pageImageCount;
            }

            // A reversed range collapses to one page. From 4 to 2 prints page 4 only.
            if (to < from)
            {
                to = from;
            }
        }

        if (currentPage < from)
        {
            currentPage = from;
        }

        if (to < currentPage)
        {
            e.HasMorePages = false;
            return;
        }

        // Printing uses the same millimetre units without zoom, shifted back by the physical offset
        // of the selected printer, which getX and getY give in printer dots. true marks printer
        // output.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter;
        var matrix = new Matrix();
        matrix.Translate(-printControler.getX() * 25.4f / e.Graphics.DpiX, -printControler.getY() * 25.4f / e.Graphics.DpiY);
        matrix.Scale(1f, 1f);
        e.Graphics.MultiplyTransform(matrix, MatrixOrder.Append);
        pagePaintHandler?.Invoke(this, new PageRenderArgs(e.Graphics, true, currentPage));

        // With collation and two copies of pages 1 to 2, the order is 1, 2, 1, 2: pages advance
        // first, then startPage moves on and currentPage returns to from. Without collation the
        // same job prints 1, 1, 2, 2, because every copy of a page is printed before the page
        // advances and startPage returns to 1.
        if (withCollate)
        {
            if (currentPage < to)
            {
                currentPage += 1;
                e.HasMorePages = true;
            }
            else if (startPage < printerCopyCount)
            {
                startPage += 1;
                currentPage = from;
                e.HasMorePages = true;
            }
            else
            {
                e.HasMorePages = false;
            }
        }
        else if (startPage < printerCopyCount)
        {
            startPage += 1;
            e.HasMorePages = true;
        }
        else if (currentPage < to)
        {
            startPage = 1;
            currentPage += 1;
            e.HasMorePages = true;
        }
        else
        {
            e.HasMorePages = false;
        }
    }

    /// <summary>
    /// Ctrl shortcuts only work when there is at least one page. Home and End jump to the ends,
    /// Left and Right step pages, Up and Down zoom, and P prints. Each shortcut goes through the
    /// matching button handler, so focus returns here afterwards.
    /// </summary>
    private void FocusTextBox_KeyDown(object sender, KeyEventArgs e)
    {
        if (pageImageCount > 0)
        {
            if (e.Control)
            {
                switch (e.KeyCode)
                {
                    case Keys.Home:
                        {
                            FirstPageToolStripButton_Click(null, null);
                            break;
                        }

                    case Keys.Left:
                        {
                            PreviousPageToolStripButton_Click(null, null);
                            break;
                        }

                    case Keys.Right:
                        {
                            NextPageToolStripButton_Click(null, null);
                            break;
                        }

                    case Keys.End:
                        {
                            LastPageToolStripButton_Click(null, null);
                            break;
                        }

                    case Keys.Down:
                        {
                            ZoomOutToolStripButton_Click(null, null);
                            break;
                        }

                    case Keys.Up:
                        {
                            ZoomInToolStripButton_Click(null, null);
                            break;
                        }

                    case Keys.P:
                        {
                            // swallowKeyPress drops the KeyPress that follows this KeyDown.
                            swallowKeyPress = true;
                            PrintToolStripButton_Click(null, null);
                            break;
                        }
                }
            }
        }
    }

    private void FocusTextBox_KeyPress(object sender, KeyPressEventArgs e)
    {
        if (swallowKeyPress)
        {
            e.Handled = true;
            swallowKeyPress = false;
        }
    }

    /// <summary>
    /// After Enter the typed page is applied as if the box had lost focus.
    /// </summary>
    private void PageTextBox_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Return)
        {
            // Enter is handled on KeyDown. swallowKeyPress makes the KeyPress that follows get
            // swallowed, either by this box or by focusTextBox, which has focus by then.
            swallowKeyPress = true;
            PageTextBox_Leave(null, null);
            focusTextBox.Focus();
        }
    }

    private void PageTextBox_KeyPress(object sender, KeyPressEventArgs e)
    {
        if (swallowKeyPress)
        {
            e.Handled = true;
            swallowKeyPress = false;
        }
    }

    /// <summary>
    /// Text that does not parse as an integer, including an empty box, goes to page 1. Numbers out
    /// of range are clamped by SetCurrentPage.
    /// </summary>
    private void PageTextBox_Leave(object sender, EventArgs e)
    {
        try
        {
            int setPage = int.Parse(pageTextBox.Text);
            SetCurrentPage(setPage);
        }
        catch
        {
            SetCurrentPage(1);
        }
    }

    private void ZoomTextBox_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Return)
        {
            swallowKeyPress = true;
            ZoomTextBox_Leave(null, null);
            focusTextBox.Focus();
        }
    }

    private void ZoomTextBox_KeyPress(object sender, KeyPressEventArgs e)
    {
        if (swallowKeyPress)
        {
            e.Handled = true;
            swallowKeyPress = false;
        }
    }

    /// <summary>
    /// The box holds a percentage. For example, 150 gives zoom 1.5. Unparsable text keeps the
    /// previous zoom, and SetZoomFactor then clamps it and rewrites the box.
    /// </summary>
    private void ZoomTextBox_Leave(object sender, EventArgs e)
    {
        try
        {
            // Convert.ToSingle parses with the current culture, so decimal separators follow the
            // system settings.
            zoom = Convert.ToSingle(zoomTextBox.Text) / 100f;
        }
        catch
        {
        }

        SetZoomFactor(zoom);
    }

    private void XScrollBar_Scroll(object sender, ScrollEventArgs e)
    {
        xScrollBarScroll(e.NewValue);
        // Stores the new position as a fraction so that later zoom or resize can keep it. For
        // example, Value 122 with Maximum 824 and LargeChange 580 gives 0.5.
        hPos = (float)xScrollBar.Value / (xScrollBar.Maximum - xScrollBar.LargeChange);
    }

    private void XScrollBar_MouseEnter(object sender, EventArgs e)
    {
        flagXScrollBarHasMouse = true;
    }

    private void XScrollBar_MouseLeave(object sender, EventArgs e)
    {
        flagXScrollBarHasMouse = false;
    }

    private void YScrollBar_Scroll(object sender, ScrollEventArgs e)
    {
        yScrollBarScroll(e.NewValue);
        vPos = (float)yScrollBar.Value / (yScrollBar.Maximum - yScrollBar.LargeChange);
    }

    /// <summary>
    /// Only the left button starts a drag. The press point is kept for PreviewPictureBox_MouseMove.
    /// </summary>
    private void PreviewPictureBox_MouseDown(object sender, MouseEventArgs e)
    {
        if (e.Button == MouseButtons.Left)
        {
            previewPictureBox.Cursor = curGrabbing;
            mouseLocationX = e.X;
            mouseLocationY = e.Y;
        }
    }

    private void PreviewPictureBox_MouseUp(object sender, MouseEventArgs e)
    {
        previewPictureBox.Cursor = curGrab;
    }

    /// <summary>
    /// e.X is measured inside the picture box, and the box moves with each scroll. After a 10 pixel
    /// drag left, the page moves 10 pixels left and the pointer is back at the press point inside
    /// it, so each move only scrolls by the new distance.
    /// </summary>
    private void PreviewPictureBox_MouseMove(object sender, MouseEventArgs e)
    {
        if (e.Button == MouseButtons.Left)
        {
            if (xScrollBar.Enabled)
            {
                xScrollBarScroll(xScrollBar.Value + (mouseLocationX - e.X));
                hPos = xScrollBar.Value / (float)(xScrollBar.Maximum - xScrollBar.LargeChange);
            }
            else
            {
                // On an axis that cannot scroll, the page is kept centred instead of following the
                // drag.
                float xDiff = pagePanel.Width - yScrollBar.Width;
                if (previewPictureBox.Width < xDiff)
                {
                    previewPictureBox.Left = (int)((xDiff - previewPictureBox.Width) / 2.0f) - 2;
                }
            }

            if (yScrollBar.Enabled)
            {
                yScrollBarScroll(yScrollBar.Value + (mouseLocationY - e.Y));
                vPos = yScrollBar.Value / (float)(yScrollBar.Maximum - yScrollBar.LargeChange);
            }
        }
    }

    // *************************** mm 치수 측정 *************************** //

    private sealed partial class DpiReader
    {
        /// <summary>
        /// Horizontal resolution in dots per inch, read once by the constructor from a 1 x 1
        /// bitmap.
        /// </summary>
        private int dpiX;

        /// <summary>
        /// Reads the horizontal resolution once, from the graphics of a bitmap, and caches it.
        /// </summary>
        public DpiReader()
        {
            // in DPI...
            using (Graphics graphics = Graphics.FromImage(new Bitmap(1, 1)))
                dpiX = (int)graphics.DpiX;
        }
    }

    // **************************** 용지 변환기 클래스 **************************** //

    private sealed class PaperSizeConverter : ExpandableObjectConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
            {
                return true;
            }

            return base.CanConvertFrom(context, sourceType);
        }

        /// <summary>
        /// Expects "width,height", for example "210, 297". Each part is trimmed and parsed with
        /// float.Parse in the current culture, and the culture argument is not used. Text without a
        /// comma throws IndexOutOfRangeException.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string)
            {
                string[] v = ((string)value).Split(',');
                var convert = new AwPaperSizeF(210f, 297f);
                convert.Width = float.Parse(v[0].Trim());
                convert.Height = float.Parse(v[1].Trim());
                return convert;
            }

            return base.ConvertFrom(context, culture, value);
        }

        /// <summary>
        /// Joins the two numbers with a separator from StringResources. Any other target type goes
        /// to the base converter.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                var v = (AwPaperSizeF)value;
                return v.Width.ToString() + StringResources.DecodeString(938647810) + v.Height.ToString();
            }

            return base.ConvertTo(context, culture, value, destinationType);
        }
    }

    // **************************** 프린터 정보 **************************** //

    private sealed class PrinterDeviceContext
    {
        /// <summary>
        /// Name of the printer whose device context getX and getY open.
        /// </summary>
        private string printerName;

        [DllImport("gdi32.dll")]
        private static extern int GetDeviceCaps(IntPtr hdc, int nIndex);
        [DllImport("gdi32.dll", CharSet = CharSet.Ansi)]
        private static extern IntPtr CreateDC(string lpszDriver, string lpszDevice, string lpszOutput, int lpInitData);
        [DllImport("gdi32.dll")]
        private static extern int DeleteDC(IntPtr hdc);

        /// <summary>
        /// Only stores the name. Each getX and getY call opens its own device context for this
        /// printer and deletes it again, so nothing stays open between calls.
        /// </summary>
        public PrinterDeviceContext(string printerName)
        {
            this.printerName = printerName;
        }

        public int getX()
        {
            IntPtr hdc;
            int x;
            // Opens an information context for the named printer through the WINSPOOL driver,
            // reads one capability and releases the context before returning.
            hdc = CreateDC("WINSPOOL", printerName, null, 0);
            x = GetDeviceCaps(hdc, 112);
            DeleteDC(hdc);
            return x;
        }

        public int getY()
        {
            IntPtr hdc;
            int y;
            hdc = CreateDC("WINSPOOL", printerName, null, 0);
            y = GetDeviceCaps(hdc, 113);
            DeleteDC(hdc);
            return y;
        }
    }
}
