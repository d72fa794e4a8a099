/// <summary>
/// Paints one page of a PagePreviewControl, on screen or on the printer.
/// </summary>
public delegate void PageRenderHandler(object sender, PageRenderArgs e);
