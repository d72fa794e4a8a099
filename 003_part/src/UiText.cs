/*
 * Holds the German user-facing strings, the table and column names, the mode keys, the
 * connection-string wrappers and the file names that MainForm reads. Apart from the first three,
 * every field is a mutable static, so a value changed at runtime is seen by every later reader.
 */
#region Usings

using System;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.ComponentModel;

#endregion

#region Internal Class

internal class UiText
{
    #region Public Static Final String Data

    public static readonly String SelectDatabaseTitle = "Datenbank auswählen";
    public static readonly String DatabaseFilterName = "Strategisch-taktische Datenbank";
    /// <summary>
    /// Joined into the file filter as name + "|*" + extension, giving "Strategisch-taktische
    /// Datenbank|*.jj3".
    /// </summary>
    public static readonly String DatabaseExtension = ".jj3";
    #endregion
    #region Public Static String Data

    /// <summary>
    /// The prefix and suffix wrap a path into a connection string. The suffix also closes the
    /// quoted literal in MainForm's password commands and the quoted name in ConnectionInfo.
    /// </summary>
    public static String ConnectionPrefix = "Data Source='";
    public static String ConnectionSuffix = "'";
    public static String DatabaseNotRecognized = "Strategisch-taktische Datenbank wurde nicht erkannt." + "\n" +
        "Evtl. ist sie veraltet oder fehlerhaft." + "\n" +
        "Zum Abruf dieser Datenbank melden Sie sich bitte auf der Service-Seite an und führen Sie" + "\n" +
        "die Aktion ohne den Befehl INFO durch.";
    #region Users

    /// <summary>
    /// Read whole into the user list of the sign-in dialog.
    /// </summary>
    public static String UsersTable = "accessuser";
    /// <summary>
    /// The first row of this table supplies the default login and password, and IsValidDatabase
    /// checks that same first row.
    /// </summary>
    public static String DefaultsTable = "accessdefault";
    
    public static String LoginColumn = "loginname";
    public static String PasswordColumn = "password";
    public static String LoginTitle = "Benutzer Datenbank Anmeldung";
    public static String LoginCancel = "Anmeldung verlassen";
    #endregion
    #region Create Library

    public static String CreateDatabaseWarning = "%s wird eine neue Datenbank erstellt." + "\n" +
        "Bei einem vorhandenen Datenbestand wird dieser gelöscht." + "\n" +
        "Wollen Sie fortfahren ?";
    public static String MessageCaption = "Benutzer Datenbank Meldung";
    /// <summary>
    /// Starts with two line breaks, so the message text opens below two blank lines.
    /// </summary>
    public static String OperationFailed = Environment.NewLine + Environment.NewLine
         + "Vorgang wurde nicht korrekt durchgeführt. Details:" + Environment.NewLine + Environment.NewLine;

    public static String OperationSucceeded = "Vorgang korrekt durchgeführt";
    #endregion
    public static String ConnectionChecked = "Datenbank ist nicht vorhanden.";
    #region Passwords

    public static String PrimaryPasswordQuery = "Datenbank existiert nicht.";
    public static String SecondaryPasswordQuery = "sqlite_master";
    public static String SecondaryPasswordCommand = "DELETE FROM ";
    public static String PrimaryPasswordCommand = "CREATE INDEX i_npccharacter_japDummyClassLong ON npccharacter ( " +
                "japDummyClassLong )";
    #endregion
    #region Parameter

    /// <summary>
    /// Compared with Captions.Text2. Either value forces SQLite on load and disables several menu
    /// items.
    /// </summary>
    public static String ModeShowDatabase = "SHOW_DB";
    public static String ModeDatabaseAccess = "DB_ACCESS";
    public static String StatusPrefix = "Status";
    public static String ServerSeparator = " @ ";
    public static String StatusSeparator = " / ";
    public static String UserSeparator = " / ";

    public static String ModeDefault = "";
    /// <summary>
    /// Passed to ShowChild as tags so the encounter and NPC editor windows are kept apart.
    /// </summary>
    public static String TagEditorA = "CBLT";
    public static String TagEditorB = "CBLS";
    #endregion
    public static String DatabaseTypeSQLite = "SQLite";
    public static String DatabaseTypeSqlServer = "Microsoft SqlServer Database Engine";
    public static String DatabaseTypeSqlServerCompact = "Microsoft SQL Server Compact";
    public static String DatabaseTypeJet = "Microsoft Access (JET Engine)";
    #region Info

    public static String Only64Bit = "Diese Anwendung steht nur als 64-Bit zur Verfügung, verwenden Sie SQLite.";
    public static String SingleEncounterTitle = "Kampf Einzel";
    public static String SingleEncounterTag = "Vorgang, Einzel";
    public static String EncounterEditorTitle = "Vorgangs-Editor";
    public static String NpcEditorTitle = "Vorgang, Editor";
    /// <summary>
    /// Starts with a backslash because it is appended directly to Application.StartupPath, which
    /// has no trailing separator.
    /// </summary>
    public static String HelpFile = "\\Readme.htm";
    public static String HelpFileMissing = "Die Datei der elektronischen Anleitung ist nicht vorhanden.";
    public static String HomepageUrl = "http://rpgdb.example/jj3/index.html";
    /// <summary>
    /// Built once when the type initializes, using the product name at that time.
    /// </summary>
    public static String AboutVersion = "Datenbank Aktuelle Version \t" + "für Rollenspiel, " + Application.ProductName + "  " + Environment.NewLine;
    public static String NewLine = Environment.NewLine;
    public static String AboutChecksum = "Datei Prüfsumme  ";
    public static String AboutDatabase = "SQLite ";
    public static String AboutOperatingSystem = "Windows Operating System";
    #endregion
    #endregion
}
#endregion
