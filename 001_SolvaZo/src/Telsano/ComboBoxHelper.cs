using System.Windows.Forms;

/// <summary>
/// Selects the item of a combo box that its typed text starts, so the text a user leaves in the
/// box becomes a list value.
/// </summary>
public static class ComboBoxHelper
{
    /// <summary>
    /// Empty text selects the first item; text that starts no item clears the selection. A box
    /// without items is left as it is.
    /// </summary>
    public static void AdjustSelection(ComboBox comboBox)
    {
        int index = comboBox.Text == string.Empty ? 0 : comboBox.FindString(comboBox.Text);
        if (index < comboBox.Items.Count)
        {
            comboBox.SelectedIndex = index;
        }
    }

    public static void AutoSelect(ComboBox comboBox) { AdjustSelection(comboBox); }
}
