/// <summary>
/// The unit of a length that PagePreviewControl converts to screen pixels.
/// </summary>
public enum MeasureUnit
{
    Millimeter
}
