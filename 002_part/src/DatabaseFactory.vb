''' <summary>
''' Makes the engine provider for a database type or a SQL Server pair of connection strings, and
''' the ADO.NET objects for a connection kind.
''' </summary>
Public NotInheritable Class DatabaseFactory

    ''' <summary>
    ''' There are only shared members, and the private constructor stops other code from making an
    ''' instance.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each file-based engine type gets its own provider. SqlServer, Odbc and any other value reach
    ''' Return Nothing, so SQL Server has to go through the two-string overload, as
    ''' DatabaseSetupTask.Run does.
    ''' </summary>
    Public Shared Function CreateProvider(ByVal databaseType As AwDatabaseType, ByVal connectionString As String) As DatabaseProvider
        Select Case databaseType
            Case AwDatabaseType.SQLite
                Return New SqliteProvider(connectionString)
            Case AwDatabaseType.SqlServerCompact
                Return New SqlCeProvider(connectionString)
            Case AwDatabaseType.JetDatabase
                Return New AccessProvider(connectionString)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' SQL Server: the system connection reaches the server, the other names the database.
    ''' </summary>
    Public Shared Function CreateProvider(ByVal sysConnectionString As String, ByVal connectionString As String) As DatabaseProvider
        ' Both strings are passed on unchanged, and each call builds a new provider.
        Return New SqlServerProvider(sysConnectionString, connectionString)
    End Function

    ''' <summary>
    ''' The connection string is neither set nor opened here; the caller does both. The Case labels
    ''' use the client names, but the aliases share their values, so SQLite, Default and
    ''' DataConnectSqLite all match the first Case.
    ''' </summary>
    Public Shared Function CreateConnection(ByVal kind As Connection) As DbConnection
        Select Case kind
            Case Connection.SqliteClient
                Return New SQLite.SQLiteConnection()
            Case Connection.SqlClient
                Return New SqlClient.SqlConnection()
            Case Connection.SqlCeClient
                Return New SqlServerCe.SqlCeConnection()
            Case Connection.JetOleDb
                Return New OleDb.OleDbConnection()
            Case Connection.Odbc
                Return New Odbc.OdbcConnection()
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The command comes back with no connection and no text; AddressService.Find and
    ''' DatabaseSetupTask.Run attach both.
    ''' </summary>
    Public Shared Function CreateCommand(ByVal kind As Connection) As DbCommand
        Select Case kind
            Case Connection.SqliteClient
                Return New SQLite.SQLiteCommand()
            Case Connection.SqlClient
                Return New SqlClient.SqlCommand()
            Case Connection.SqlCeClient
                Return New SqlServerCe.SqlCeCommand()
            Case Connection.JetOleDb
                Return New OleDb.OleDbCommand()
            Case Connection.Odbc
                Return New Odbc.OdbcCommand()
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The adapter has no SelectCommand yet; Find sets one before it calls Fill.
    ''' </summary>
    Public Shared Function CreateDataAdapter(ByVal kind As Connection) As DbDataAdapter
        Select Case kind
            Case Connection.SqliteClient
                Return New SQLite.SQLiteDataAdapter()
            Case Connection.SqlClient
                Return New SqlClient.SqlDataAdapter()
            Case Connection.SqlCeClient
                Return New SqlServerCe.SqlCeDataAdapter()
            Case Connection.JetOleDb
                Return New OleDb.OleDbDataAdapter()
            Case Connection.Odbc
                Return New Odbc.OdbcDataAdapter()
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The kind must match the command's kind, and Find and Run pass the same kind to both. OleDb
    ''' binds parameters by position, so Run adds them in the column order of its INSERT.
    ''' </summary>
    Public Shared Function CreateParameter(ByVal kind As Connection) As DbParameter
        Select Case kind
            Case Connection.SqliteClient
                Return New SQLite.SQLiteParameter()
            Case Connection.SqlClient
                Return New SqlClient.SqlParameter()
            Case Connection.SqlCeClient
                Return New SqlServerCe.SqlCeParameter()
            Case Connection.JetOleDb
                Return New OleDb.OleDbParameter()
            Case Connection.Odbc
                Return New Odbc.OdbcParameter()
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Instance is another name for CreateProvider; each call returns a new provider, not one
    ''' shared object.
    ''' </summary>
    Public Shared Function Instance(ByVal databaseType As AwDatabaseType, ByVal connectionString As String) As DatabaseProvider
        Return CreateProvider(databaseType, connectionString)
    End Function

    ''' <summary>
    ''' Instance gives the SQL Server form the same way, and each call again makes a new provider.
    ''' </summary>
    Public Shared Function Instance(ByVal sysConnectionString As String, ByVal connectionString As String) As DatabaseProvider
        Return CreateProvider(sysConnectionString, connectionString)
    End Function

End Class
