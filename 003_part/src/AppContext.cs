using System;
using System.Data;
using System.Reflection;

/// <summary>
/// Application state shared by every form. It is AppConfig's state: each member hands on to the
/// AppConfig member of the same role.
/// </summary>
public static class AppContext
{
    public static AppSettings Settings { get { return AppConfig.Settings; } set { AppConfig.Settings = value; } }
    public static XmlStorage SettingsFile { get { return AppConfig.SettingsStream; } }
    public static ProcessorArchitecture Architecture { get { return AppConfig.ProcessorArchitecture; } set { AppConfig.ProcessorArchitecture = value; } }

    public static DataContainer Container { get { return AppConfig.ConnectionType; } set { AppConfig.ConnectionType = value; } }
    public static string ConnectionString { get { return AppConfig.ConnectionString; } set { AppConfig.ConnectionString = value; } }

    public static string ConnectionInfo { get { return AppConfig.ConnectionInfo; } set { AppConfig.ConnectionInfo = value; } }
    public static string DatabaseName { get { return AppConfig.DatabaseName; } }
    public static string UserName { get { return AppConfig.EditorName; } set { AppConfig.EditorName = value; } }
    public static string PendingMessage { get { return AppConfig.LastMessage; } set { AppConfig.LastMessage = value; } }

    /// <summary>
    /// The current user is the editor the settings name.
    /// </summary>
    public static AppSettings CurrentUser { get { return AppConfig.Settings; } }

    public static DataSet MasterData { get { return AppConfig.MasterData; } }
    public static void EnsureLoaded() { AppConfig.LoadMasterData(); }
    public static void ReloadData() { AppConfig.ReloadMasterData(); }
    public static string[] GetFieldNames(string tableName, string keyName) { return AppConfig.GetFieldNames(tableName, keyName); }
    public static string NormalizeDateTime(DateTime value) { return AppConfig.FormatDateTime(value); }
    public static string FormatDate(DateTime value) { return AppConfig.CreateProcessId(value); }

    /// <summary>
    /// The lookup file and its connection are the postal-code database's.
    /// </summary>
    public static string SqlitePostalPath { get { return AppConfig.YubinFileSqlite; } }
    public static string PostalConnectionString { get { return AppConfig.YubinConnectionString; } }
}
