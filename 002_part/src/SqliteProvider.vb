' Manages a SQLite database file whose path is the single-quoted text in the connection string.
' Existence, creation and deletion are file operations on that path. Compaction runs VACUUM
' through a ReportQuery built from the full connection string. Create, Delete and Compact return
' False on failure instead of throwing.
Imports System.IO
Imports System.Text.RegularExpressions

Imports System.Data.SQLite ' Use System.Data.SQLite Library

Public NotInheritable Class SqliteProvider
    Inherits DatabaseProvider   ' Implement base class

#Region "Fields"
    Private ReadOnly _connection As New SQLiteConnection()
    Private ReadOnly _connectionString, _databaseFile As String
#End Region

#Region "Constructors"
    Public Sub New(ByVal dbConnectionString As String)
        _connectionString = dbConnectionString

        ' The greedy pattern spans from the first quote to the last on the line, so Data
        ' Source='C:\db\app.db';Version=3 yields C:\db\app.db once the quotes are trimmed.
        Dim pattern = "'.*'"
        Try
            _connection.ConnectionString = _connectionString

            _databaseFile = Regex.Match(_connectionString, pattern).Value
            _databaseFile = _databaseFile.Trim("'"c)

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
            Return _databaseFile
        End Get
    End Property

#End Region

    Public Overrides Function Exists() As Boolean
        Return File.Exists(_databaseFile)
    End Function

    Public Overrides Function Create() As Boolean
        ' An existing file is reported as False so CreateFile never replaces it with an empty
        ' database.
        If File.Exists(_databaseFile) Then
            Return False
        End If

        Try
            SQLiteConnection.CreateFile(_databaseFile)
        Catch
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function Delete() As Boolean
        Dim result As Boolean
        Try
            File.Delete(_databaseFile)
            result = True
        Catch
            result = False
        End Try
        Return result
    End Function

    Public Overrides Function Compact() As Boolean
        Dim result As Boolean
        Try
            Dim shrinkDB As New ReportQuery(Nothing, _connectionString)
            ' VACUUM rebuilds the database file to reclaim free space. Any error it raises is
            ' caught and returns False.
            shrinkDB.ExecuteNonQuery("VACUUM;", True)
            result = True
        Catch
            result = False
        End Try

        Return result
    End Function

#End Region

End Class
