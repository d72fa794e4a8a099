using System;
using System.Reflection;

/// <summary>
/// Reads a form's private control or field by its name in the source, for tests that drive the
/// form as the user would.
/// </summary>
public static class FormMembers
{
    private const BindingFlags Flags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

    public static T Get<T>(object target, string name)
    {
        for (var type = target.GetType(); type != null; type = type.BaseType)
        {
            var property = type.GetProperty(name, Flags);
            if (property != null)
                return (T)property.GetValue(target, null);
            var field = type.GetField(name, Flags);
            if (field != null)
                return (T)field.GetValue(target);
        }
        throw new MissingMemberException(target.GetType().Name, name);
    }

    /// <summary>The first control of type T on the form, searched depth first.</summary>
    public static T Find<T>(System.Windows.Forms.Control parent) where T : System.Windows.Forms.Control
    {
        foreach (System.Windows.Forms.Control child in parent.Controls)
        {
            var found = child as T ?? Find<T>(child);
            if (found != null)
                return found;
        }
        return null;
    }

    public static object Call(object target, string name, params object[] arguments)
    {
        return target.GetType().GetMethod(name, Flags).Invoke(target, arguments);
    }
}
