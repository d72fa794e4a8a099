using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

/// <summary>
/// MainForm2 as Program.cs starts it, with the settings file beside the tests (see
/// MainForm2Tests), and the connection state that a successful Open leaves behind.
/// </summary>
public abstract class SolvaZoSession : IDisposable
{
    protected static readonly string testFolder = AppDomain.CurrentDomain.BaseDirectory;
    protected MainForm2 form;
    /// <summary>
    /// Exceptions that reach Application.ThreadException: under Mono a form whose Load throws
    /// stays open and its exception goes there, not to the caller of Show.
    /// </summary>
    protected readonly List<Exception> thrown = new List<Exception>();

    protected SolvaZoSession()
    {
        Application.ThreadException += OnThreadException;
        AppConfig.SettingsStream = new XmlStorage(typeof(AppSettings), Path.Combine(testFolder, "SolvaZo.xml"));
        File.Delete(Path.Combine(testFolder, "SolvaZo.xml"));
        AppConfig.Settings = new AppSettings();
        form = new MainForm2();
        form.Show();
    }

    public virtual void Dispose()
    {
        form.Dispose();
        Application.ThreadException -= OnThreadException;
    }

    private void OnThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
    {
        thrown.Add(e.Exception);
    }

    /// <summary>
    /// Asserts that an exception of type T, thrown in the named method, reached
    /// Application.ThreadException.
    /// </summary>
    protected void AssertThrownIn<T>(string method) where T : Exception
    {
        Assert.Contains(thrown, exception => exception is T && exception.StackTrace.Contains(method));
    }

    /// <summary>
    /// Sets the state OpenDatabase leaves once the editor dialog says OK (its file filter,
    /// connection text and SQL are hidden strings, so the test gives the text of its own
    /// database), then refreshes the menus as the Open handler does.
    /// </summary>
    protected void OpenAs(TestDatabase database, SolvaZo.AppEditMode mode)
    {
        AppContext.Settings.EditMode = mode;
        AppContext.Settings.EditorId = "7";
        AppContext.EditorName = "Sato";
        FormMembers.Call(form, "SetCurrentDatabase", true, database.ConnectionString);
        FormMembers.Call(form, "UpdateControls");
        FormMembers.Call(form, "UpdateStatus");
    }

    protected void Click(string item, params Action<Form>[] answers)
    {
        ModalDialogs.Run(() => FormMembers.Get<ToolStripItem>(form, item).PerformClick(), answers);
    }

    /// <summary>
    /// An answer that fills the dialog and presses OK once per entry, as a user does again after
    /// a refusal: each try runs from the dialog's own message loop, so the message box of a
    /// refusal is answered too. A dialog still open after the last entry is cancelled.
    /// </summary>
    protected Action<Form> OkWith(params Action<Form>[] entries)
    {
        return dialog => Press(dialog, DialogResult.OK, entries, 0);
    }

    /// <summary>
    /// An answer that presses Cancel.
    /// </summary>
    protected Action<Form> CancelAnswer()
    {
        return dialog => Press(dialog, DialogResult.Cancel, new Action<Form>[] { entered => { } }, 0);
    }

    /// <summary>
    /// An exception of the closing (which Mono hands to ThreadException) is kept in thrown.
    /// </summary>
    private void Press(Form dialog, DialogResult result, Action<Form>[] entries, int index)
    {
        dialog.BeginInvoke(new Action(() =>
        {
            entries[index](dialog);
            try
            {
                dialog.DialogResult = result;
            }
            catch (Exception exception)
            {
                thrown.Add(exception);
            }
            if (dialog.Visible && index + 1 < entries.Length)
            {
                Press(dialog, result, entries, index + 1);
            }
            else if (dialog.Visible)
            {
                // After an exception in its closing, Mono ignores a new DialogResult; Close ends it.
                dialog.DialogResult = DialogResult.Cancel;
                if (dialog.Visible)
                    dialog.Close();
            }
        }));
    }

    /// <summary>
    /// Answers the save dialog of Mono with a file name and its Save button.
    /// </summary>
    protected static Action<Form> SaveAs(string file)
    {
        return dialog =>
        {
            var controls = new List<Control> { dialog };
            for (int i = 0; i < controls.Count; i++)
                controls.AddRange(controls[i].Controls.Cast<Control>());
            controls.OfType<ComboBox>().First(box => box.GetType() == typeof(ComboBox) && box.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
            controls.OfType<Button>().First(button => button.Text == "Save").PerformClick();
        };
    }
}
