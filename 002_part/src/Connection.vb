''' <summary>
''' Kind of ADO.NET connection. The engine names follow AwDatabaseType, so a database type converts
''' to its connection kind by value; the client names are the same kinds under the names the data
''' classes use.
''' </summary>
Public Enum Connection
    SQLite
    SqlServer
    SqlServerCompact
    JetDatabase
    Odbc
    SqliteClient = SQLite
    SqlClient = SqlServer
    SqlCeClient = SqlServerCompact
    JetOleDb = JetDatabase
End Enum
