namespace Telsano.PrintPreview
{
    /// <summary>
    /// The paper a page preview lays out; User takes its size from the preview's own paper size.
    /// </summary>
    public enum PaperFormat
    {
        A3,
        A4,
        A5,
        A6,
        B3,
        B4,
        B5,
        B6,
        Letter,
        Legal,
        Postcard,
        User
    }
}
