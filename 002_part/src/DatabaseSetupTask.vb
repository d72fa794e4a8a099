''' <summary>
''' Builds the postal-code database: makes it anew for the database type, runs the table
''' definitions of the template file, then loads the rows of the data file (comma-separated, in
''' the column order of the INSERT below) into the postal-code table, telling the progress callback
''' how many rows are in so far.
''' </summary>
Public NotInheritable Class DatabaseSetupTask

    Public Delegate Sub ProgressCallback(ByVal sender As Object, ByVal e As ProgressEventArgs)

    ''' <summary>
    ''' The progress so far, as text for the status bar.
    ''' </summary>
    Public NotInheritable Class ProgressEventArgs
        Inherits EventArgs

        Private ReadOnly _message As String

        Public Sub New(ByVal message As String)
            _message = message
        End Sub

        Public Function GetMessage() As String
            Return _message
        End Function

    End Class

    ''' <summary>
    ''' Progress is reported after this many rows, and after the last one.
    ''' </summary>
    Private Const ProgressRows As Integer = 1000

    Private ReadOnly _databaseType As AwDatabaseType
    Private ReadOnly _sysConnectionString, _connectionString, _templateFile, _dataFile As String
    Private _callback As ProgressCallback

    ''' <summary>
    ''' sysConnectionString reaches the server and is used for SQL Server only; connectionString
    ''' names the postal-code database.
    ''' </summary>
    Public Sub New(ByVal databaseType As AwDatabaseType, ByVal sysConnectionString As String, ByVal connectionString As String, ByVal templateFile As String, ByVal dataFile As String)
        _databaseType = databaseType
        _sysConnectionString = sysConnectionString
        _connectionString = connectionString
        _templateFile = templateFile
        _dataFile = dataFile
    End Sub

    Public Sub SetProgressCallback(ByVal callback As ProgressCallback)
        _callback = callback
    End Sub

    ''' <summary>
    ''' True only when the database was made, its tables defined and every row loaded. An existing
    ''' database is deleted first. The rows go in one transaction, so a failure leaves none.
    ''' </summary>
    Public Function Run() As Boolean
        Dim provider As DatabaseProvider
        If _databaseType = AwDatabaseType.SqlServer Then
            provider = DatabaseFactory.CreateProvider(_sysConnectionString, _connectionString)
        Else
            provider = DatabaseFactory.CreateProvider(_databaseType, _connectionString)
        End If
        If provider.Exists() AndAlso Not provider.Delete() Then
            Return False
        End If
        If Not provider.Create() Then
            Return False
        End If

        ' The engine names of Connection follow AwDatabaseType, so the type converts by value.
        Dim kind As Connection = CType(_databaseType, Connection)
        Dim connection As DbConnection = DatabaseFactory.CreateConnection(kind)
        Dim command As DbCommand = DatabaseFactory.CreateCommand(kind)
        Try
            connection.ConnectionString = _connectionString
            connection.Open()
            command.Connection = connection

            ' Table definitions, one statement per semicolon.
            For Each statement As String In File.ReadAllText(_templateFile).Split(";"c)
                If statement.Trim() <> String.Empty Then
                    command.CommandText = statement
                    command.ExecuteNonQuery()
                End If
            Next

            ' Rows
            Dim lines As String() = File.ReadAllLines(_dataFile)
            Dim names As String() = {"@zip_code", "@pref", "@city", "@town", "@address", "@other"}
            command.CommandText = "INSERT INTO yubin (zip_code, pref, city, town, address, other) VALUES (" & String.Join(", ", names) & ")"
            For Each name As String In names
                Dim parameter As DbParameter = DatabaseFactory.CreateParameter(kind)
                parameter.ParameterName = name
                command.Parameters.Add(parameter)
            Next
            command.Transaction = connection.BeginTransaction()
            Report(0, lines.Length)
            For i As Integer = 0 To lines.Length - 1
                Dim values As String() = lines(i).Split(","c)
                For j As Integer = 0 To names.Length - 1
                    command.Parameters(j).Value = values(j)
                Next
                command.ExecuteNonQuery()
                If (i + 1) Mod ProgressRows = 0 OrElse i = lines.Length - 1 Then
                    Report(i + 1, lines.Length)
                End If
            Next
            command.Transaction.Commit()
        Catch
            Return False
        Finally
            connection.Close()
        End Try
        Return True
    End Function

    Private Sub Report(ByVal count As Integer, ByVal total As Integer)
        If _callback IsNot Nothing Then
            _callback(Me, New ProgressEventArgs(count.ToString(CultureInfo.InvariantCulture) & " / " & total.ToString(CultureInfo.InvariantCulture)))
        End If
    End Sub

End Class
