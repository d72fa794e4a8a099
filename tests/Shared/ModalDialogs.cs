using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;

/// <summary>
/// Answers the modal dialogs (message boxes, ShowDialog forms) that the code under test opens,
/// so that no test waits for a person. Each answer receives the dialog and closes it, for
/// example by setting its DialogResult; the text of every message box is kept in Seen.
/// </summary>
public static class ModalDialogs
{
    public static readonly List<string> Seen = new List<string>();

    public static void Run(Action action, params Action<Form>[] answers)
    {
        var pending = new Queue<Action<Form>>(answers);
        var answered = new HashSet<Form>();
        var timer = new Timer { Interval = 50 };
        timer.Tick += (sender, e) =>
        {
            foreach (Form form in Application.OpenForms)
            {
                if (!form.Modal || !form.Visible || answered.Contains(form))
                    continue;
                answered.Add(form);
                var text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                Seen.Add(text != null ? (string)text.GetValue(form) : form.Text);
                if (pending.Count > 0)
                    pending.Dequeue()(form);
                else
                    form.DialogResult = DialogResult.Cancel;
                break;
            }
        };
        Seen.Clear();
        timer.Start();
        try { action(); }
        finally { timer.Stop(); timer.Dispose(); }
    }

    /// <summary>
    /// A click on a tool strip item as the mouse gives it: under Mono PerformClick does not raise
    /// the strip's ItemClicked (or the drop-down's DropDownItemClicked), which the forms handle.
    /// </summary>
    public static void ClickToolItem(ToolStripItem item, params Action<Form>[] answers)
    {
        var e = new ToolStripItemClickedEventArgs(item);
        if (item.OwnerItem is ToolStripDropDownItem)
            Run(() => FormMembers.Call(item.OwnerItem, "OnDropDownItemClicked", e), answers);
        else
            Run(() => FormMembers.Call(item.Owner, "OnItemClicked", e), answers);
    }

    /// <summary>An answer that closes the dialog with the given result.</summary>
    public static Action<Form> Answer(DialogResult result)
    {
        return form => form.DialogResult = result;
    }
}
