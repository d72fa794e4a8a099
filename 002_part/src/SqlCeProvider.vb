' Manages a SQL Server Compact database file named by the connection string's data source.
' Existence and deletion are plain file operations on that path. Creation and shrinking go through
' a SqlCeEngine built from the stored connection string. Create, Delete and Compact return False
' instead of throwing. The connection object is only used to parse the string and is never opened.
Imports System.IO

Imports System.Data.SqlServerCe


Public NotInheritable Class SqlCeProvider
    Inherits DatabaseProvider

#Region "Fields"
    Private ReadOnly _connection As New SqlCeConnection
    Private ReadOnly _connectionString As String
#End Region

#Region "Constructors"
    Public Sub New(ByVal dbConnectionString As String)
        _connectionString = dbConnectionString

        Try
            ' A malformed connection string throws on assignment and is rethrown as a generic
            ' exception with the "dbNotExistOrCorrupt" message.
            _connection.ConnectionString = _connectionString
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
            Return _connection.DataSource
        End Get
    End Property

#End Region

    Public Overrides Function Exists() As Boolean
        Return File.Exists(_connection.DataSource)
    End Function

    Public Overrides Function Create() As Boolean
        ' An existing file is left untouched and reported as False rather than being recreated.
        If File.Exists(_connection.DataSource) Then
            Return False
        End If

        Try
            Using dbCreation As SqlCeEngine = New SqlCeEngine(_connectionString)
                dbCreation.CreateDatabase()
            End Using
        Catch
            Return False
        End Try

        Return True
    End Function

    Public Overrides Function Delete() As Boolean
        Dim result As Boolean
        Try
            ' Only a data source that is not Nothing is deleted; otherwise the result is False
            ' without any file operation.
            If _connection.DataSource IsNot Nothing Then
                File.Delete(_connection.DataSource)
                result = True
            Else
                result = False
            End If

        Catch
            result = False
        End Try

        Return result
    End Function

    Public Overrides Function Compact() As Boolean
        Dim result As Boolean

        Try
            Using shrinkDB As SqlCeEngine = New SqlCeEngine(_connectionString)
                ' Shrink reclaims unused space in the database file itself, with no temporary copy
                ' made here.
                shrinkDB.Shrink()
            End Using
            result = True
        Catch
            result = False
        End Try

        Return result
    End Function

#End Region

End Class
