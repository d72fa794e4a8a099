/// <summary>
/// Stand-in for the program's hidden string table. It decodes nothing: every key comes back as its
/// own text (StringTable.Get), so a caller that needs the real string gets the key instead.
/// DecodeString and GetString are the same function under the names the windows use.
/// </summary>
public static class StringResources
{
    public static string DecodeString(int key)
    {
        return StringTable.Get(key);
    }

    public static string GetString(int key)
    {
        return DecodeString(key);
    }
}
