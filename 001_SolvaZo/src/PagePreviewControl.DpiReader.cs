public sealed partial class PagePreviewControl
{
    /// <summary>
    /// Lengths in millimetres, the only MeasureUnit, converted with the screen resolution that the
    /// constructor reads.
    /// </summary>
    private sealed partial class DpiReader
    {
        /// <summary>
        /// Screen pixels: 210 mm at 96 dpi gives 793.
        /// </summary>
        public int convertSize(MeasureUnit unit, float value)
        {
            return (int)(value * dpiX / 25.4f);
        }

        /// <summary>
        /// Inches, the unit of which PaperSize counts hundredths: 210 mm gives 8.27.
        /// </summary>
        public float convertToInches(MeasureUnit unit, float value)
        {
            return value / 25.4f;
        }
    }
}
