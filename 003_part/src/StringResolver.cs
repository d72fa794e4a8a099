/// <summary>
/// Stand-in for the program's hidden string table. It decodes nothing: every key comes back as its
/// own text (StringTable.Get), so a caller that needs the real string gets the key instead.
/// </summary>
public static class StringResolver
{
    public static string Resolve(int key)
    {
        return StringTable.Get(key);
    }
}
