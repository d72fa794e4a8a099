/// <summary>
/// Five public static strings resolved by StringResolver from numeric keys when the class is
/// initialized, and three more that start as empty strings.
/// </summary>
public static class Captions
{
	public static string Text1 = StringResolver.Resolve(-1511821712);

	public static string Text2 = StringResolver.Resolve(-1511821747);

	public static string Text3 = StringResolver.Resolve(-1511821788);

	public static string Text4 = StringResolver.Resolve(-1511821794);

	public static string Text5 = StringResolver.Resolve(-1511821569);

	public static string Placeholder1 = string.Empty;

	public static string Placeholder2 = string.Empty;

	public static string Placeholder3 = string.Empty;
}
