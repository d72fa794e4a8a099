/*
 * Carries a drawing surface, a flag for whether more pages follow, and a page number to event
 * handlers; all three are fixed at construction and only read afterward.
 */
using System;

public sealed class PageRenderArgs : EventArgs
{
	private System.Drawing.Graphics mGraphic;
	private bool mHasMorePages;
	private int mPageNumber;

	public PageRenderArgs(System.Drawing.Graphics _graphic, bool hasMorePages, int pageNumber)
	{
		mGraphic = _graphic;
		mHasMorePages = hasMorePages;
		mPageNumber = pageNumber;
	}

	public System.Drawing.Graphics GetGraphics()
	{
		return mGraphic;
	}

	public bool GetHasMorePages()
	{
		return mHasMorePages;
	}

	public int GetPageNumber()
	{
		return mPageNumber;
	}
}
