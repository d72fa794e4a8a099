/*
 * Creates database access objects for a chosen backend. CreateDatabaseByType builds a Database
 * wrapper for a database type, and CreateDatabaseByConnectionString builds one from a pair of
 * connection strings. The remaining static methods each turn a ProviderKind into the matching
 * ADO.NET connection, data adapter, command, parameter or connection-string builder. Every
 * ProviderKind switch covers SQLite, SQL Server, SQL Server Compact, Jet through OLE DB, and ODBC,
 * and returns null for any other value. No state is shared; each call makes a new object that the
 * caller owns and must dispose where the type requires it.
 */
using Telsano.Data;
using System;
using System.Data.Common;

/// <summary>
/// ファクトリクラス
/// データベースのアクセスを簡単にします
/// </summary>
public sealed class DataProviderFactory
{
    /// <summary>
    /// 指定されたデータベースタイプで接続
    /// </summary>
    /// <param name="dbType">データベースタイプ</param>
    /// <param name="connectionString">接続文字列</param>
    /// <returns>該当しない場合は NULL</returns>
    /// <remarks></remarks>
    public static Database CreateDatabaseByType(AwDatabaseType dbType, string connectionString)
    {
        // Stays null for a type that no case handles, and that null is what the caller gets back.
        Database db = null;

        //各データベースオブジェクトを生成して返す
        switch (dbType)
        {
            case AwDatabaseType.SQLite:
                db = new SqliteDatabase(connectionString);
                break;
            case AwDatabaseType.SqlServer:
                // SqlServer is rejected with an exception rather than a null result, so callers
                // must handle both outcomes.
                throw new Exception("SQL Serverは未対応です");
            case AwDatabaseType.SqlServerCompact:
                db = new SqlCeDatabase(connectionString);
                break;
            case AwDatabaseType.JetDatabase:
                db = new AccessProvider(connectionString);
                break;
            default:
                break;
        }
        // A null result means the type has no case here.
        return db;
    }

    /// <summary>
    /// 接続文字列で接続
    /// </summary>
    /// <returns></returns>
    /// <remarks></remarks>
    public static Database CreateDatabaseByConnectionString(string masterConnectionString, string connectionString)
    {
        // No type check happens here; any pair of master and database connection strings is
        // passed through.
        return new ConnectionStringDatabase(masterConnectionString, connectionString);
    }

    /// <summary>
    /// 指定されたプロバイダのDbConnection子クラスを生成する
    /// </summary>
    /// <param name="provider">プロバイダ</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static DbConnection CreateConnection(ProviderKind provider)
    {
        // Created with no connection string, so the caller must set one before opening it.
        DbConnection tmpConn = null;

        // Same five-way mapping as the other factory methods; keep them in step when a provider is
        // added, so that connection, adapter, command and parameter all come from the same
        // provider.
        switch (provider)
        {
            case ProviderKind.SQLite:
                tmpConn = new System.Data.SQLite.SQLiteConnection();
                break;
            case ProviderKind.SqlServer:
                tmpConn = new System.Data.SqlClient.SqlConnection();
                break;
            case ProviderKind.SqlServerCompact:
                tmpConn = new System.Data.SqlServerCe.SqlCeConnection();
                break;
            case ProviderKind.JetOleDb:
                tmpConn = new System.Data.OleDb.OleDbConnection();
                break;
            case ProviderKind.Odbc:
                tmpConn = new System.Data.Odbc.OdbcConnection();
                break;
        }
        return tmpConn;
    }

    /// <summary>
    /// 指定されたプロバイダのDbDataAdapter子クラスを生成する
    /// </summary>
    /// <param name="provider">プロバイダ</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static DbDataAdapter CreateDataAdapter(ProviderKind provider)
    {
        // New adapter with no commands attached; pair it with commands from CreateCommand for the
        // same provider.
        DbDataAdapter tmp = null;

        switch (provider)
        {
            case ProviderKind.SQLite:
                tmp = new System.Data.SQLite.SQLiteDataAdapter();
                break;
            case ProviderKind.SqlServer:
                tmp = new System.Data.SqlClient.SqlDataAdapter();
                break;
            case ProviderKind.SqlServerCompact:
                tmp = new System.Data.SqlServerCe.SqlCeDataAdapter();
                break;
            case ProviderKind.JetOleDb:
                tmp = new System.Data.OleDb.OleDbDataAdapter();
                break;
            case ProviderKind.Odbc:
                tmp = new System.Data.Odbc.OdbcDataAdapter();
                break;
        }
        return tmp;
    }

    /// <summary>
    /// 指定されたプロバイダのDbCommand子クラスを生成する
    /// </summary>
    /// <param name="provider">プロバイダ</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static DbCommand CreateCommand(ProviderKind provider)
    {
        // Command with no text and no connection; it must be given a connection of the same
        // provider's class before it can run.
        DbCommand tmp = null;

        switch (provider)
        {
            case ProviderKind.SQLite:
                tmp = new System.Data.SQLite.SQLiteCommand();
                break;
            case ProviderKind.SqlServer:
                tmp = new System.Data.SqlClient.SqlCommand();
                break;
            case ProviderKind.SqlServerCompact:
               tmp = new System.Data.SqlServerCe.SqlCeCommand();
                break;
            case ProviderKind.JetOleDb:
                tmp = new System.Data.OleDb.OleDbCommand();
                break;
            case ProviderKind.Odbc:
                tmp = new System.Data.Odbc.OdbcCommand();
                break;
        }
        return tmp;
    }

    /// <summary>
    /// 指定されたプロバイダのDbParameter子クラスを生成する
    /// </summary>
    /// <param name="provider">プロバイダ</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static DbParameter CreateParameter(ProviderKind provider)
    {
        // Parameter of the provider's own type, so it can be added to a command from CreateCommand
        // with the same provider.
        DbParameter tmp = null;

        switch (provider)
        {
            case ProviderKind.SQLite:
                tmp = new System.Data.SQLite.SQLiteParameter();
                break;
            case ProviderKind.SqlServer:
                tmp = new System.Data.SqlClient.SqlParameter();
                break;
            case ProviderKind.SqlServerCompact:
                tmp = new System.Data.SqlServerCe.SqlCeParameter();
                break;
            case ProviderKind.JetOleDb:
                tmp = new System.Data.OleDb.OleDbParameter();
                break;
            case ProviderKind.Odbc:
                tmp = new System.Data.Odbc.OdbcParameter();
                break;
        }
        return tmp;
    }

    /// <summary>
    /// 指定されたプロバイダのDbConnectionStringBuilder子クラスを生成する
    /// </summary>
    /// <param name="provider">プロバイダ</param>
    /// <returns></returns>
    /// <remarks></remarks>
    public static DbConnectionStringBuilder CreateConnectionStringBuilder(ProviderKind provider)
    {
        // Builder of the provider's own type, so key names and validation follow that provider's
        // rules when the string is assembled.
        DbConnectionStringBuilder tmp = null;

        switch (provider)
        {
            case ProviderKind.SQLite:
                tmp = new System.Data.SQLite.SQLiteConnectionStringBuilder();
                break;
            case ProviderKind.SqlServer:
                tmp = new System.Data.SqlClient.SqlConnectionStringBuilder();
                break;
            case ProviderKind.SqlServerCompact:
                tmp = new System.Data.SqlServerCe.SqlCeConnectionStringBuilder();
                break;
            case ProviderKind.JetOleDb:
                tmp = new System.Data.OleDb.OleDbConnectionStringBuilder();
                break;
            case ProviderKind.Odbc:
                tmp = new System.Data.Odbc.OdbcConnectionStringBuilder();
                break;
        }
        return tmp;
    }
}
