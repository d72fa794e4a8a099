/// <summary>
/// Wraps the WinForms open, multi-open and save dialogs behind static methods. Each method applies
/// only the non-empty arguments, falls back to a fixed filter when none is given, shows the dialog
/// with or without an owner and disposes it before returning. The owner-less overloads pass a null
/// owner to the full ones. Cancelling yields an empty string from the single-file calls and null
/// from the multi-file call.
/// </summary>
public sealed class FileDialogs
{
	/// <summary>
	/// Private constructor: the class only offers static methods.
	/// </summary>
	private FileDialogs()
	{
	}

	public static string ShowOpenFileDialog(string title, string initialDirectory, string fileName, string filter)
	{
		return FileDialogs.ShowOpenFileDialog(null, title, initialDirectory, fileName, filter);
	}

	public static string[] ShowOpenFilesDialog(string title, string initialDirectory, string filter)
	{
		return FileDialogs.ShowOpenFilesDialog(null, title, initialDirectory, filter);
	}

	public static string ShowSaveFileDialog(string title, string initialDirectory, string fileName, string filter)
	{
		return FileDialogs.ShowSaveFileDialog(null, title, initialDirectory, fileName, filter);
	}

	public static string ShowOpenFileDialog(System.Windows.Forms.IWin32Window owner, string title, string initialDirectory, string fileName, string filter)
	{
		// Stays empty unless the user confirms with OK.
		string result = string.Empty;
		System.Windows.Forms.OpenFileDialog openFileDialog = new System.Windows.Forms.OpenFileDialog();
		// An argument equal to the empty string leaves the dialog's default for that property.
		if (title != string.Empty)
		{
			openFileDialog.Title = title;
		}
		if (initialDirectory != string.Empty)
		{
			openFileDialog.InitialDirectory = initialDirectory;
		}
		if (fileName != string.Empty)
		{
			openFileDialog.FileName = fileName;
		}
		if (filter != string.Empty)
		{
			openFileDialog.Filter = filter;
		}
		else
		{
			// With no filter given, a fixed filter resolved from a numeric key is used.
			openFileDialog.Filter = StringResolver.Resolve(-1511824002);
		}
		System.Windows.Forms.DialogResult dialogResult;
		// With an owner the dialog is modal to that window; without one WinForms uses the active
		// window.
		if (owner != null)
		{
			dialogResult = openFileDialog.ShowDialog(owner);
		}
		else
		{
			dialogResult = openFileDialog.ShowDialog();
		}
		if (dialogResult == System.Windows.Forms.DialogResult.OK)
		{
			result = openFileDialog.FileName;
		}
		// The dialog is disposed before the chosen name is returned.
		openFileDialog.Dispose();
		return result;
	}

	public static string[] ShowOpenFilesDialog(System.Windows.Forms.IWin32Window owner, string title, string initialDirectory, string filter)
	{
		// Null both when the user cancels and when showing the dialog throws.
		string[] result = null;
		System.Windows.Forms.OpenFileDialog openFileDialog = new System.Windows.Forms.OpenFileDialog();
		if (title != string.Empty)
		{
			openFileDialog.Title = title;
		}
		if (initialDirectory != string.Empty)
		{
			openFileDialog.InitialDirectory = initialDirectory;
		}
		if (filter != string.Empty)
		{
			openFileDialog.Filter = filter;
		}
		else
		{
			openFileDialog.Filter = StringResolver.Resolve(-1511824002);
		}
		// Multiselect makes FileNames hold every chosen path.
		openFileDialog.Multiselect = true;
		try
		{
			System.Windows.Forms.DialogResult dialogResult;
			if (owner != null)
			{
				dialogResult = openFileDialog.ShowDialog(owner);
			}
			else
			{
				dialogResult = openFileDialog.ShowDialog();
			}
			if (dialogResult == System.Windows.Forms.DialogResult.OK)
			{
				result = openFileDialog.FileNames;
			}
		}
		catch (System.Exception ex)
		{
			// The exception is reported in a message box instead of being rethrown, and the result
			// stays null.
			System.Windows.Forms.MessageBox.Show(ex.Message + StringResolver.Resolve(-1511824063), StringResolver.Resolve(-1511822796), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
		}
		openFileDialog.Dispose();
		return result;
	}

	public static string ShowSaveFileDialog(System.Windows.Forms.IWin32Window owner, string title, string initialDirectory, string fileName, string filter)
	{
		// Empty unless confirmed; otherwise it holds the path the user chose to save to.
		string result = string.Empty;
		System.Windows.Forms.SaveFileDialog saveFileDialog = new System.Windows.Forms.SaveFileDialog();
		if (title != string.Empty)
		{
			saveFileDialog.Title = title;
		}
		if (initialDirectory != string.Empty)
		{
			saveFileDialog.InitialDirectory = initialDirectory;
		}
		if (fileName != string.Empty)
		{
			saveFileDialog.FileName = fileName;
		}
		if (filter != string.Empty)
		{
			saveFileDialog.Filter = filter;
		}
		else
		{
			saveFileDialog.Filter = StringResolver.Resolve(-1511824002);
		}
		System.Windows.Forms.DialogResult dialogResult;
		if (owner != null)
		{
			dialogResult = saveFileDialog.ShowDialog(owner);
		}
		else
		{
			dialogResult = saveFileDialog.ShowDialog();
		}
		if (dialogResult == System.Windows.Forms.DialogResult.OK)
		{
			result = saveFileDialog.FileName;
		}
		saveFileDialog.Dispose();
		return result;
	}
}
