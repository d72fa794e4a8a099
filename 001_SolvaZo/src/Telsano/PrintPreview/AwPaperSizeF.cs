namespace Telsano.PrintPreview
{
    /// <summary>
    /// A paper size in millimetres, width before height. Width and Height can be set one at a
    /// time on a variable or field of this type.
    /// </summary>
    public struct AwPaperSizeF
    {
        public AwPaperSizeF(float width, float height)
        {
            Width = width;
            Height = height;
        }

        public float Width { get; set; }

        public float Height { get; set; }
    }
}
