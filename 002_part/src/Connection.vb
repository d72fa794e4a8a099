''' <summary>
''' Kind of ADO.NET connection. The engine names follow AwDatabaseType, so a database type converts
''' to its connection kind by value; the client names are the same kinds under the names the data
''' classes use. Default is the kind the 003 program always connects with; DataConnectOracleDb is
''' named by its data classes but has no client here, so the factory makes nothing for it.
''' </summary>
Public Enum Connection
    SQLite
    SqlServer
    SqlServerCompact
    JetDatabase
    Odbc
    DataConnectOracleDb
    SqliteClient = SQLite
    SqlClient = SqlServer
    SqlCeClient = SqlServerCompact
    JetOleDb = JetDatabase
    [Default] = SQLite
    DataConnectSqLite = SQLite
    DataConnectSqlServer = SqlServer
    DataConnectOleDb = JetDatabase
    DataConnectOdbc = Odbc
    Jet = JetDatabase
End Enum
