/*
 * Holds no state of its own: every property reads or writes an AppConfig static, so a value set
 * here is seen through AppConfig at once, and the other way round. Many members are pairs of names
 * for one AppConfig member, and where a pair has a setter only one of its names can be assigned.
 * The load methods likewise share one AppConfig call.
 */
using System;
using System.Data;
using System.Reflection;

/// <summary>
/// The application state of this program is App's AppConfig. Each member hands on to the
/// AppConfig member of the same value, under the names the windows of this program use.
/// </summary>
public static class AppContext
{
    public static AppSettings Settings { get { return AppConfig.Settings; } set { AppConfig.Settings = value; } }
    /// <summary>
    /// Read-only second name for Settings that returns the same object, so assigning Settings also
    /// changes what CurrentUser gives.
    /// </summary>
    public static AppSettings CurrentUser { get { return AppConfig.Settings; } }
    public static XmlStorage SettingsStore { get { return AppConfig.SettingsStream; } }

    public static string ConnectionString { get { return AppConfig.ConnectionString; } set { AppConfig.ConnectionString = value; } }
    /// <summary>
    /// Gives the whole connection string, not a path parsed from it.
    /// </summary>
    public static string DatabasePath { get { return AppConfig.ConnectionString; } }
    public static Connection Provider { get { return AppConfig.ConnectionType; } set { AppConfig.ConnectionType = value; } }
    public static Connection DatabaseType { get { return AppConfig.ConnectionType; } }

    /// <summary>
    /// Only PostalConnectionString can be set; YubinConnectionString reads the same value.
    /// </summary>
    public static string PostalConnectionString { get { return AppConfig.YubinConnectionString; } set { AppConfig.YubinConnectionString = value; } }
    public static string YubinConnectionString { get { return AppConfig.YubinConnectionString; } }
    public static string SqlitePostalPath { get { return AppConfig.YubinFileSqlite; } }
    public static string YubinDbPathSqlite { get { return AppConfig.YubinFileSqlite; } }
    public static string CompactPostalPath { get { return AppConfig.YubinFileSqlce; } }
    public static string YubinDbPathSdf { get { return AppConfig.YubinFileSqlce; } }
    public static string JetPostalPath { get { return AppConfig.YubinFileJet; } }
    public static string YubinDbPathMdb { get { return AppConfig.YubinFileJet; } }
    public static string PostalTemplatePath { get { return AppConfig.TemplateFile; } }
    public static string PostalDataPath { get { return AppConfig.DatabaseFile; } }

    public static string EditorName { get { return AppConfig.EditorName; } set { AppConfig.EditorName = value; } }
    public static string LastMessage { get { return AppConfig.LastMessage; } set { AppConfig.LastMessage = value; } }
    public static ProcessorArchitecture Architecture { get { return AppConfig.ProcessorArchitecture; } set { AppConfig.ProcessorArchitecture = value; } }

    public static DataSet Lookups { get { return AppConfig.MasterData; } }
    public static DataSet MasterData { get { return AppConfig.MasterData; } }
    /// <summary>
    /// Init, LoadLookups and PrepareMasterData make the same AppConfig.LoadMasterData call, so
    /// calling more than one of them repeats it.
    /// </summary>
    public static void Init() { AppConfig.LoadMasterData(); }
    public static void LoadLookups() { AppConfig.LoadMasterData(); }
    public static void PrepareMasterData() { AppConfig.LoadMasterData(); }
    /// <summary>
    /// Refresh goes to AppConfig.ReloadParameters, a different call from ReloadMasterData below.
    /// </summary>
    public static void Refresh() { AppConfig.ReloadParameters(); }
    public static void ReloadMasterData() { AppConfig.ReloadMasterData(); }
    public static string[] GetFieldNames(string tableName, string keyName) { return AppConfig.GetFieldNames(tableName, keyName); }
    public static string BuildQuery(string tableName, string orderBy) { return AppConfig.BuildJoinQuery(tableName, orderBy); }

    /// <summary>
    /// FormatDate hands on to AppConfig.CreateProcessId rather than FormatDateTime, so its text is
    /// the one CreateProcessId builds from the value.
    /// </summary>
    public static string FormatDate(DateTime value) { return AppConfig.CreateProcessId(value); }
    public static string FormatDateTime(DateTime value) { return AppConfig.FormatDateTime(value); }
    /// <summary>
    /// Second name for FormatDateTime, with the same result.
    /// </summary>
    public static string TrimDateTime(DateTime value) { return AppConfig.FormatDateTime(value); }
}
