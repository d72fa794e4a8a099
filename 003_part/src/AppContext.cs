using System;
using System.Data;
using System.Reflection;

/// <summary>
/// Application state shared by every form. It is AppConfig's state: each member hands on to the
/// AppConfig member of the same role, and the short names are the same members under the names
/// some callers use.
/// </summary>
public static class AppContext
{
    public static AppSettings Settings { get => AppConfig.Settings; set => AppConfig.Settings = value; }
    public static XmlStorage SettingsFile => AppConfig.SettingsStream;
    public static ProcessorArchitecture Architecture { get => AppConfig.ProcessorArchitecture; set => AppConfig.ProcessorArchitecture = value; }

    public static DataContainer Container { get => AppConfig.ConnectionType; set => AppConfig.ConnectionType = value; }
    public static DataContainer Database => AppConfig.ConnectionType;
    public static DataContainer km => AppConfig.ConnectionType;
    public static string ConnectionString { get => AppConfig.ConnectionString; set => AppConfig.ConnectionString = value; }
    public static string kq => AppConfig.ConnectionString;

    public static string ConnectionInfo { get => AppConfig.ConnectionInfo; set => AppConfig.ConnectionInfo = value; }
    public static string DatabaseName => AppConfig.DatabaseName;
    public static string UserName { get => AppConfig.EditorName; set => AppConfig.EditorName = value; }
    public static string PendingMessage { get => AppConfig.LastMessage; set => AppConfig.LastMessage = value; }

    /// <summary>
    /// The current user is the editor the settings name.
    /// </summary>
    public static AppSettings CurrentUser => AppConfig.Settings;
    public static AppSettings kl => AppConfig.Settings;

    public static DataSet MasterData => AppConfig.uh;
    public static DataSet kv => AppConfig.uh;
    public static void EnsureLoaded() => AppConfig.alb();
    public static void xi() => AppConfig.alb();
    public static void ReloadData() => AppConfig.uj();
    public static void kx() => AppConfig.uj();
    public static string[] ToArray(string tableName, string keyName) => AppConfig.uj(tableName, keyName);
    public static string[] kx(string tableName, string keyName) => AppConfig.uj(tableName, keyName);
    public static string NormalizeDateTime(DateTime value) => AppConfig.uj(value);
    public static string kx(DateTime value) => AppConfig.uj(value);
    public static string FormatDate(DateTime value) => AppConfig.CreateProcessId(value);

    /// <summary>
    /// The lookup file and its connection are the postal-code database's.
    /// </summary>
    public static string kn => AppConfig.tz;
    public static string kr => AppConfig.ud;
}
