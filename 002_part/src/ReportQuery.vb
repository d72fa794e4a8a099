''' <summary>
''' Runs SQL on one database. Each call with selfOpen True opens the connection and closes it
''' again; with False it uses the connection opened by Open. Failures come back as False or
''' Nothing, never as exceptions.
''' </summary>
Public NotInheritable Class ReportQuery

    ''' <summary>
    ''' The provider kind used for the connection, every command and every adapter; all three come
    ''' from the same factory so they match.
    ''' </summary>
    Private ReadOnly _kind As Connection
    Private ReadOnly _connection As DbConnection

    Public Sub New(ByVal kind As Connection, ByVal connectionString As String)
        _kind = kind
        ' One connection is created here and shared by every call; each command is bound to it in
        ' CreateCommand.
        _connection = DatabaseFactory.CreateConnection(kind)
        _connection.ConnectionString = connectionString
    End Sub

    ''' <summary>
    ''' With selfOpen False, the other calls need this to have succeeded first; failure shows as
    ''' False.
    ''' </summary>
    Public Function Open() As Boolean
        Try
            _connection.Open()
        Catch
            Return False
        End Try
        Return True
    End Function

    Public Function Close() As Boolean
        Try
            _connection.Close()
        Catch
            Return False
        End Try
        Return True
    End Function

    Public Function GetDataSource() As String
        Return _connection.DataSource
    End Function

    Public Function GetDatabaseName() As String
        Return _connection.Database
    End Function

    Private Function CreateCommand(ByVal sql As String) As DbCommand
        Dim command As DbCommand = DatabaseFactory.CreateCommand(_kind)
        command.Connection = _connection
        command.CommandText = sql
        Return command
    End Function

    Public Function Fill(ByVal table As DataTable, ByVal sql As String, ByVal selfOpen As Boolean) As Boolean
        Try
            ' Finally closes only when this call opened the connection; with selfOpen False it is
            ' left open for the caller.
            If selfOpen Then _connection.Open()
            Dim adapter As DbDataAdapter = DatabaseFactory.CreateDataAdapter(_kind)
            adapter.SelectCommand = CreateCommand(sql)
            ' Result rows are added to the given table, so a failure part-way can leave some rows
            ' in it.
            adapter.Fill(table)
        Catch
            Return False
        Finally
            If selfOpen Then _connection.Close()
        End Try
        Return True
    End Function

    Public Function ExecuteNonQuery(ByVal sql As String, ByVal selfOpen As Boolean) As Boolean
        Try
            If selfOpen Then _connection.Open()
            ' The affected-row count is discarded; callers learn only success or failure.
            CreateCommand(sql).ExecuteNonQuery()
        Catch
            Return False
        Finally
            If selfOpen Then _connection.Close()
        End Try
        Return True
    End Function

    Public Function Execute(ByVal sql As String, ByVal selfOpen As Boolean) As Boolean
        Return ExecuteNonQuery(sql, selfOpen)
    End Function

    Public Function ExecuteScalar(ByVal sql As String, ByVal selfOpen As Boolean) As Object
        Try
            If selfOpen Then _connection.Open()
            ' Nothing means either a failure or no rows; a NULL first cell comes back as
            ' DBNull.Value.
            Return CreateCommand(sql).ExecuteScalar()
        Catch
            Return Nothing
        Finally
            If selfOpen Then _connection.Close()
        End Try
    End Function

End Class
