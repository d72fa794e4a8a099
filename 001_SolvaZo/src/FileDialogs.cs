using System;
using System.Windows.Forms;

/// <summary>
/// ダイアログを開きます
/// </summary>
public sealed class FileDialogs
{
    private FileDialogs()
    {
    }
    /// <summary>
    /// ファイルを開くダイアログを開きます
    /// </summary>
    /// <param name="Title">ダイアログタイトル</param>
    /// <param name="InitialDir">初期ディレクトリ、指定しない場合は String.Empty とする</param>
    /// <param name="FileName">初期ファイル名、指定しない場合は String.Empty とする</param>
    /// <param name="Filter">フィルターを設定する場合は記入する。String.Empty の場合はすべてのファイルを対象にします</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static string OpenFile(string Title, string InitialDir, string FileName, string Filter)
    {
        // A null owner makes the dialog show without a parent window.
        return OpenFile(null, Title, InitialDir, FileName, Filter);
    }

    /// <summary>
    /// ファイルを開くダイアログを開きます
    /// </summary>
    /// <param name="Title">ダイアログタイトル</param>
    /// <param name="InitialDir">初期ディレクトリ、指定しない場合は String.Empty とする</param>
    /// <param name="FileName">初期ファイル名、指定しない場合は String.Empty とする</param>
    /// <param name="Filter">フィルターを設定する場合は記入する。String.Empty の場合はすべてのファイルを対象にします</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static string OpenFile(IWin32Window Owner, string Title, string InitialDir, string FileName, string Filter)
    {
        // Empty string is what the caller gets when the dialog is cancelled.
        string result = string.Empty;
        OpenFileDialog dlg = new OpenFileDialog();

        // Empty arguments leave the dialog defaults in place; the comparisons are against empty
        // only, so a null argument is assigned as is.
        if (Title != string.Empty)
            dlg.Title = Title;
        if (InitialDir != string.Empty)
            dlg.InitialDirectory = InitialDir;
        if (FileName != string.Empty)
            dlg.FileName = FileName;
        // An empty filter falls back to a single all-files entry so the filter list is never
        // blank.
        if (Filter != string.Empty)
            dlg.Filter = Filter;
        else
            dlg.Filter = @"すべてのファイル(*.*)|*.*";

        // ShowDialog without an owner is used when none is given, otherwise the dialog is parented
        // to Owner.
        if ((((Owner == null)) ? (dlg.ShowDialog()) : (dlg.ShowDialog(Owner))) == DialogResult.OK)
        {
            result = dlg.FileName;
        }

        dlg.Dispose();
        return result;
    }

    /// <summary>
    /// ファイルを開くダイアログを開きます
    /// </summary>
    /// <param name="Title">ダイアログタイトル</param>
    /// <param name="InitialDir">初期ディレクトリ、指定しない場合は String.Empty とする</param>
    /// <param name="Filter">フィルターを設定する場合は記入する。String.Empty の場合はすべてのファイルを対象にします</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static string[] OpenFiles(string Title, string InitialDir, string Filter)
    {
        return OpenFiles(null, Title, InitialDir, Filter);
    }

    /// <summary>
    /// ファイルを開くダイアログを開きます
    /// </summary>
    /// <param name="Title">ダイアログタイトル</param>
    /// <param name="InitialDir">初期ディレクトリ、指定しない場合は String.Empty とする</param>
    /// <param name="Filter">フィルターを設定する場合は記入する。String.Empty の場合はすべてのファイルを対象にします</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static string[] OpenFiles(IWin32Window Owner, string Title, string InitialDir, string Filter)
    {
        // Null, not an empty array, is returned on cancel or when the dialog throws.
        string[] result = null;
        OpenFileDialog dlg = new OpenFileDialog();

        if (Title != string.Empty)
            dlg.Title = Title;
        if (InitialDir != string.Empty)
            dlg.InitialDirectory = InitialDir;
        if (Filter != string.Empty)
            dlg.Filter = Filter;
        else
            dlg.Filter = @"すべてのファイル(*.*)|*.*";
        // Multiselect is what makes FileNames hold every chosen file.
        dlg.Multiselect = true;

        // A failure while showing the dialog is reported to the user in a message box and not
        // rethrown.
        try
        {
            if (((Owner == null)?(dlg.ShowDialog()):(dlg.ShowDialog(Owner))) == DialogResult.OK)
            {
                result = dlg.FileNames;
            }
        }
        catch(Exception ex)
        {
            string str = ex.Message + "\r\nファイルコモンダイアログ（marshalエラー）に失敗しました";

            System.Windows.Forms.MessageBox.Show(str , "警告", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        dlg.Dispose();
        return result;
    }

    /// <summary>
    /// ファイル保存ダイアログを開きます
    /// </summary>
    /// <param name="Title">ダイアログタイトル</param>
    /// <param name="InitialDir">初期ディレクトリ、指定しない場合は String.Empty とする</param>
    /// <param name="FileName">初期ファイル名、指定しない場合は String.Empty とする</param>
    /// <param name="Filter">フィルターを設定する場合は記入する。String.Empty の場合はすべてのファイルを対象にします</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static string SaveFile(string Title, string InitialDir, string FileName, string Filter)
    {
        return SaveFile(null, Title, InitialDir, FileName, Filter);
    }

    /// <summary>
    /// ファイル保存ダイアログを開きます
    /// </summary>
    /// <param name="Title">ダイアログタイトル</param>
    /// <param name="InitialDir">初期ディレクトリ、指定しない場合は String.Empty とする</param>
    /// <param name="FileName">初期ファイル名、指定しない場合は String.Empty とする</param>
    /// <param name="Filter">フィルターを設定する場合は記入する。String.Empty の場合はすべてのファイルを対象にします</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static string SaveFile(IWin32Window Owner, string Title, string InitialDir, string FileName, string Filter)
    {
        // Empty string is what the caller gets when the dialog is cancelled.
        string result = string.Empty;
        SaveFileDialog dlg = new SaveFileDialog();

        if (Title != string.Empty)
            dlg.Title = Title;
        if (InitialDir != string.Empty)
            dlg.InitialDirectory = InitialDir;
        if (FileName != string.Empty)
            dlg.FileName = FileName;
        if (Filter != string.Empty)
            dlg.Filter = Filter;
        else
            dlg.Filter = @"すべてのファイル(*.*)|*.*";

        // ShowDialog without an owner is used when none is given, otherwise the dialog is parented
        // to Owner.
        if ((((Owner == null)) ? (dlg.ShowDialog()) : (dlg.ShowDialog(Owner))) == DialogResult.OK)
        {
            result = dlg.FileName;
        }

        dlg.Dispose();
        return result;
    }
}
