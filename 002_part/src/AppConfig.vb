''' <summary>
''' Application state shared by every form: the settings and their XML file, the current
''' connection, the postal-code database files and the master data of the open database.
''' </summary>
Public NotInheritable Class AppConfig

    Private Sub New()
    End Sub

    Public Shared Settings As New AppSettings()
    Public Shared SettingsStream As New XmlStorage(GetType(AppSettings), Path.Combine(Application.StartupPath, Application.ProductName & ".xml"))

    Public Shared ConnectionType As Connection = Connection.SQLite
    Public Shared ConnectionString As String = String.Empty
    Public Shared YubinConnectionString As String = String.Empty
    Public Shared EditorName As String = String.Empty
    Public Shared LastMessage As String = String.Empty
    Public Shared ConnectionInfo As String = String.Empty
    Public Shared DatabaseName As String = String.Empty
    Public Shared ProcessorArchitecture As System.Reflection.ProcessorArchitecture

    ''' <summary>
    ''' Postal-code database files, one per file-based engine, and the two files it is built from:
    ''' the template holds the table definitions, the data file the postal codes.
    ''' </summary>
    Public Shared ReadOnly YubinFileSqlite As String = Path.Combine(Application.StartupPath, "yubin.sqlite")
    Public Shared ReadOnly YubinFileSqlce As String = Path.Combine(Application.StartupPath, "yubin.sdf")
    Public Shared ReadOnly YubinFileJet As String = Path.Combine(Application.StartupPath, "yubin.mdb")
    Public Shared ReadOnly TemplateFile As String = Path.Combine(Application.StartupPath, "yubin_template.sql")
    Public Shared ReadOnly DatabaseFile As String = Path.Combine(Application.StartupPath, "yubin.csv")

    ''' <summary>
    ''' Every table of the open database, loaded by LoadMasterData and reloaded by ReloadMasterData.
    ''' </summary>
    Public Shared MasterData As DataSet
    Private Shared _masterDataSource As String

    ''' <summary>
    ''' Loads the master data unless it is already loaded from the current connection.
    ''' </summary>
    Public Shared Sub LoadMasterData()
        If MasterData Is Nothing OrElse _masterDataSource <> ConnectionString Then
            ReloadMasterData()
        End If
    End Sub

    ''' <summary>
    ''' Reloads every table of the open database into MasterData; with no connection MasterData is empty.
    ''' </summary>
    Public Shared Sub ReloadMasterData()
        Dim data As New DataSet()
        If ConnectionString <> String.Empty Then
            Dim tables As New DataTable()
            Dim connection As DbConnection = DatabaseFactory.CreateConnection(ConnectionType)
            connection.ConnectionString = ConnectionString
            Try
                connection.Open()
                tables = connection.GetSchema("Tables")
            Catch
            Finally
                connection.Close()
            End Try
            Dim query As New ReportQuery(ConnectionType, ConnectionString)
            query.Open()
            For Each row As DataRow In tables.Rows
                Dim name As String = row("TABLE_NAME").ToString()
                If Not name.StartsWith("sqlite_") AndAlso Not name.StartsWith("MSys") Then
                    query.Fill(data.Tables.Add(name), "SELECT * FROM [" & name & "]", False)
                End If
            Next
            query.Close()
        End If
        MasterData = data
        _masterDataSource = ConnectionString
    End Sub

    Public Shared Sub ReloadParameters()
        ReloadMasterData()
    End Sub

    ''' <summary>
    ''' The columns of a master table that an edit may write: all but the key column.
    ''' </summary>
    Public Shared Function GetFieldNames(ByVal tableName As String, ByVal keyName As String) As String()
        Dim names As New List(Of String)
        If MasterData IsNot Nothing AndAlso MasterData.Tables.Contains(tableName) Then
            For Each column As DataColumn In MasterData.Tables(tableName).Columns
                If column.ColumnName <> keyName Then
                    names.Add(column.ColumnName)
                End If
            Next
        End If
        Return names.ToArray()
    End Function

    ''' <summary>
    ''' The select for a whole table, ordered by orderBy when one is given.
    ''' </summary>
    Public Shared Function BuildJoinQuery(ByVal tableName As String, ByVal orderBy As String) As String
        Dim sql As String = "SELECT * FROM " & tableName
        If orderBy <> String.Empty Then
            sql &= " ORDER BY " & orderBy
        End If
        Return sql
    End Function

    ''' <summary>
    ''' A time stamp as stored in the database, to the second; Convert.ToDateTime reads it back.
    ''' </summary>
    Public Shared Function FormatDateTime(ByVal value As Date) As String
        Return value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The id stamped into the rows made by one run, from the time it started.
    ''' </summary>
    Public Shared Function CreateProcessId(ByVal value As Date) As String
        Return value.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture)
    End Function

End Class
