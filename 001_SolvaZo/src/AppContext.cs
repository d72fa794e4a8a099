using System;
using System.Data;
using System.Reflection;

/// <summary>
/// The application state of this program is App's AppConfig. Each member hands on to the
/// AppConfig member of the same value, under the names the windows of this program use.
/// </summary>
public static class AppContext
{
    public static AppSettings Settings { get => AppConfig.Settings; set => AppConfig.Settings = value; }
    public static AppSettings tv => AppConfig.Settings;
    public static AppSettings CurrentUser => AppConfig.Settings;
    public static XmlStorage SettingsStore => AppConfig.SettingsStream;

    public static string ConnectionString { get => AppConfig.ConnectionString; set => AppConfig.ConnectionString = value; }
    public static string ua => AppConfig.ConnectionString;
    public static string DatabasePath => AppConfig.ConnectionString;
    public static Connection Provider { get => AppConfig.ConnectionType; set => AppConfig.ConnectionType = value; }
    public static Connection tw => AppConfig.ConnectionType;
    public static Connection DatabaseType => AppConfig.ConnectionType;
    public static Connection ConnectionStringEx => AppConfig.ConnectionType;

    public static string PostalConnectionString { get => AppConfig.YubinConnectionString; set => AppConfig.YubinConnectionString = value; }
    public static string YubinConnectionString => AppConfig.YubinConnectionString;
    public static string SqlitePostalPath => AppConfig.YubinFileSqlite;
    public static string YubinDbPathSqlite => AppConfig.YubinFileSqlite;
    public static string CompactPostalPath => AppConfig.YubinFileSqlce;
    public static string YubinDbPathSdf => AppConfig.YubinFileSqlce;
    public static string JetPostalPath => AppConfig.YubinFileJet;
    public static string YubinDbPathMdb => AppConfig.YubinFileJet;
    public static string InstallSourcePath => AppConfig.TemplateFile;
    public static string InstallSourcePath2 => AppConfig.DatabaseFile;

    public static string EditorName { get => AppConfig.EditorName; set => AppConfig.EditorName = value; }
    public static string LastMessage { get => AppConfig.LastMessage; set => AppConfig.LastMessage = value; }
    public static ProcessorArchitecture Architecture { get => AppConfig.ProcessorArchitecture; set => AppConfig.ProcessorArchitecture = value; }

    public static DataSet DsPref => AppConfig.uh;
    public static DataSet Lookups => AppConfig.uh;
    public static DataSet MasterData => AppConfig.uh;
    public static void Init() => AppConfig.alb();
    public static void LoadLookups() => AppConfig.alb();
    public static void PrepareMasterData() => AppConfig.alb();
    public static void Refresh() => AppConfig.ReloadParameters();
    public static void UpdateStatus() => AppConfig.uj();
    public static void ClearCurrentEntry() => AppConfig.uj();
    public static string[] GetFieldNames(string tableName, string keyName) => AppConfig.uj(tableName, keyName);
    public static string BuildQuery(string tableName, string orderBy) => AppConfig.BuildJoinQuery(tableName, orderBy);

    public static string FormatDate(DateTime value) => AppConfig.CreateProcessId(value);
    public static string FormatDateTime(DateTime value) => AppConfig.uj(value);
    public static string TrimDateTime(DateTime value) => AppConfig.uj(value);
}
