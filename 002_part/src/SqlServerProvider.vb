' Manages a SQL Server database by name. Each operation runs one statement over a separate
' connection to the server's master database, using the database name parsed from the second
' connection string. The database connection is only parsed and never opened. Exists, Create,
' Delete and Compact each open the master connection, run their command and close the connection
' in Finally, turning any failure into False instead of an exception.
Imports System.Data.SqlClient ' Use ADO.NET library "System.Data.SqlClient"

Public NotInheritable Class SqlServerProvider
    Inherits DatabaseProvider ' Implement base class

#Region "Fields"
    Private ReadOnly _masterConnection As SqlConnection = New SqlConnection()
    Private ReadOnly _dbConnection As SqlConnection = New SqlConnection()

    Private ReadOnly _connectionString, _masterConnectionString As String
#End Region


#Region "Constructors"
    Public Sub New(ByVal masterDbConnectionString As String, ByVal dbConnectionString As String)
        _connectionString = dbConnectionString
        _masterConnectionString = masterDbConnectionString

        Try
            _masterConnection.ConnectionString = _masterConnectionString
            ' Both strings are parsed on assignment. If either is malformed, the error is rethrown
            ' as a generic exception with the "dbNotExistOrCorrupt" message.
            _dbConnection.ConnectionString = _connectionString

        Catch
            Dim message As String = "dbNotExistOrCorrupt"
            Throw New Exception(message)
        End Try
    End Sub
#End Region

#Region "Class Functions"

#Region "Properties"
    Public ReadOnly Property DataSource As String
        Get
            Return _dbConnection.DataSource
        End Get
    End Property

    ''' <summary>
    ''' Returns the Initial Catalog of the database connection string, the name every statement in
    ''' this class uses.
    ''' </summary>
    Public Function GetDatabaseName() As String
        Return _dbConnection.Database
    End Function

    Public Overrides Function Exists() As Boolean
        Dim result As Boolean = False

        ' The name is passed as a parameter, so it needs no escaping. When no row matches,
        ' ExecuteScalar returns Nothing, CInt turns that into 0, and the result stays False.
        Dim query As String = "SELECT 1 FROM sys.databases WHERE name = @name"

        Dim command As New SqlCommand(query, _masterConnection)
        command.Parameters.AddWithValue("@name", _dbConnection.Database)
        Try
            Dim rv As Integer

            _masterConnection.Open()

            rv = CInt(command.ExecuteScalar())

            If rv = 1 Then result = True

        Catch
            result = False
        Finally
            ' Only an opened connection is closed, since the failure may have happened inside
            ' Open.
            If _masterConnection.State = ConnectionState.Open Then
                _masterConnection.Close()
            End If
        End Try
        Return result

    End Function

    Public Overrides Function Create() As Boolean
        Dim result As Boolean = True

        ' Closing brackets are doubled so the name stays inside the [ ] quoting. For example, a]b
        ' becomes [a]]b].
        Dim query As String = "CREATE DATABASE [" & _dbConnection.Database.Replace("]", "]]") & "]"

        Dim command As New SqlCommand(query, _masterConnection)
        Try

            _masterConnection.Open()

            command.ExecuteNonQuery()

        Catch
            result = False
        Finally
            If _masterConnection.State = ConnectionState.Open Then
                _masterConnection.Close()
            End If
        End Try

        Return result

    End Function

    Public Overrides Function Delete() As Boolean
        Dim result As Boolean = True

        ' Pooled connections to the database would keep it in use and block DROP DATABASE, so
        ' every connection pool in the process is cleared first.
        SqlConnection.ClearAllPools()

        Dim query As String = "DROP DATABASE [" & _dbConnection.Database.Replace("]", "]]") & "]"
        Dim command As New SqlCommand(query, _masterConnection)

        Try

            _masterConnection.Open()

            command.ExecuteNonQuery()

        Catch
            result = False

        Finally
            If _masterConnection.State = ConnectionState.Open Then
                _masterConnection.Close()
            End If
        End Try

        Return result

    End Function

    Public Overrides Function Compact() As Boolean
        Dim result As Boolean = True

        ' The bracketed name is escaped the same way as in Create, and the command runs over the
        ' master connection.
        Dim query As String = "DBCC SHRINKDATABASE ([" & _dbConnection.Database.Replace("]", "]]") & "])"
        Dim command As New SqlCommand(query, _masterConnection)

        Try
            _masterConnection.Open()
            command.ExecuteNonQuery()

        Catch
            result = False

        Finally
            If _masterConnection.State = ConnectionState.Open Then
                _masterConnection.Close()
            End If
        End Try
        Return result
    End Function

#End Region

#End Region

End Class
