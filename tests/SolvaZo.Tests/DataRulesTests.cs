using System;
using System.Drawing.Printing;
using System.Windows.Forms;
using Xunit;

/// <summary>
/// The checks of the dialogs under the data jobs: the print range dialog that the previews print
/// through, and the secret dialog, which the hidden query keeps Change secrets from opening.
/// </summary>
public class DataRulesTests
{
    /// <summary>
    /// Runs a dialog's FormClosing handler for OK, answering the message boxes it shows, and tells
    /// whether the dialog would close.
    /// </summary>
    private static bool ClosesOnOk(Form dialog, string handler, params Action<Form>[] answers)
    {
        var e = new FormClosingEventArgs(CloseReason.UserClosing, false);
        dialog.DialogResult = DialogResult.OK;
        ModalDialogs.Run(() => FormMembers.Call(dialog, handler, dialog, e), answers);
        return !e.Cancel;
    }

    private static void Type(Form dialog, string box, string text)
    {
        FormMembers.Get<TextBox>(dialog, box).Text = text;
    }

    /// <summary>
    /// Pages run from 1 and the last is not before the first, else the entries are refused; an
    /// accepted range and the copies go to the caller's printer settings. The current-page choice
    /// (the radio named PageAll) prints the page the preview shows.
    /// </summary>
    [Fact]
    public void PrintRangeDialogTakesOnlyARangeFromPageOne()
    {
        var settings = new PrinterSettings();
        using (var dialog = new PrintRangeDialog(settings, 5, 3))
        {
            FormMembers.Get<RadioButton>(dialog, "RadioButtonSelectPage").Checked = true;
            foreach (var range in new[] { new[] { "0", "2" }, new[] { "1", "0" }, new[] { "3", "2" }, new[] { "x", "2" } })
            {
                Type(dialog, "TextSelectFromPage", range[0]);
                Type(dialog, "TextSelectToPage", range[1]);
                Assert.False(ClosesOnOk(dialog, "InitSetPrinter_FormClosing"));
                Assert.Equal(new[] { "938654625" }, ModalDialogs.Seen);
            }

            Type(dialog, "TextSelectFromPage", "2");
            Type(dialog, "TextSelectToPage", "4");
            FormMembers.Get<NumericUpDown>(dialog, "_nudCopies").Value = 2;
            Assert.True(ClosesOnOk(dialog, "InitSetPrinter_FormClosing"));
            Assert.Empty(ModalDialogs.Seen);
            Assert.Equal(new[] { 2, 4, 2 }, new[] { settings.FromPage, settings.ToPage, (int)settings.Copies });
            Assert.Equal(PrintRange.SomePages, settings.PrintRange);

            FormMembers.Get<RadioButton>(dialog, "RadioButtonPageAll").Checked = true;
            Assert.True(ClosesOnOk(dialog, "InitSetPrinter_FormClosing"));
            Assert.Equal(new[] { 3, 3 }, new[] { settings.FromPage, settings.ToPage });
        }
    }

    /// <summary>
    /// The current code of the chosen entry must be typed and the new one confirmed; a refusal
    /// clears the boxes, and an empty new code is asked about first. The entry not chosen keeps
    /// its code.
    /// </summary>
    [Fact]
    public void SecretDialogTakesANewCodeOnlyWithTheCurrentOneConfirmed()
    {
        using (var dialog = new SecretChangeDialog("first", "second"))
        {
            Type(dialog, "currentTextBox", "second");
            Type(dialog, "newTextBox", "new");
            Type(dialog, "confirmTextBox", "new");
            Assert.False(ClosesOnOk(dialog, "SecretChangeDialog_FormClosing"));
            Assert.Equal(new[] { "938643605" }, ModalDialogs.Seen);
            Assert.Equal(string.Empty, FormMembers.Get<TextBox>(dialog, "newTextBox").Text);

            Type(dialog, "currentTextBox", "first");
            Type(dialog, "newTextBox", "new");
            Type(dialog, "confirmTextBox", "other");
            Assert.False(ClosesOnOk(dialog, "SecretChangeDialog_FormClosing"));
            Assert.Equal(new[] { "938643605" }, ModalDialogs.Seen);

            Type(dialog, "currentTextBox", "first");
            Assert.False(ClosesOnOk(dialog, "SecretChangeDialog_FormClosing", ModalDialogs.Answer(DialogResult.No)));
            Assert.Equal(new[] { "938643806", "938643605" }, ModalDialogs.Seen);

            FormMembers.Get<RadioButton>(dialog, "secondOptionButton").Checked = true;
            Type(dialog, "currentTextBox", "second");
            Type(dialog, "newTextBox", "new");
            Type(dialog, "confirmTextBox", "new");
            Assert.True(ClosesOnOk(dialog, "SecretChangeDialog_FormClosing"));
            Assert.Equal(new[] { "first", "new" }, new[] { dialog.GetFirstValue(), dialog.GetSecondValue() });

            FormMembers.Get<RadioButton>(dialog, "firstOptionButton").Checked = true;
            Type(dialog, "currentTextBox", "first");
            Type(dialog, "newTextBox", string.Empty);
            Type(dialog, "confirmTextBox", string.Empty);
            Assert.True(ClosesOnOk(dialog, "SecretChangeDialog_FormClosing", ModalDialogs.Answer(DialogResult.Yes)));
            Assert.Equal(new[] { string.Empty, "new" }, new[] { dialog.GetFirstValue(), dialog.GetSecondValue() });
        }
    }
}
