' Manages an Access database file through its path, which is read from the data source of an OleDb
' connection string. File checks and deletion use System.IO. Creating, compacting, field changes,
' the database property, replication, table copying, schema export and field listing each start
' their own DAO engine, use its default workspace and open the file themselves. No method keeps a
' database open between calls, and each DAO-backed method closes what it opened in Finally so the
' file is free for the next call. Failures are caught and returned as False, or as Nothing from
' the field-name lookup. Create has to run before the other DAO methods when the file is new.
Imports System.IO

Imports DAO

Public NotInheritable Class AccessProvider
    Inherits DatabaseProvider

#Region "Fields"
    ''' <summary>
    ''' Only used to parse the connection string; nothing in this class opens it.
    ''' </summary>
    Private ReadOnly _connection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Path of the database file. Every file and DAO operation in this class targets it.
    ''' </summary>
    Private ReadOnly _dbFilePath As String

#End Region

#Region "Constructors"

    Public Sub New(ByVal dbConnectionString As String)
        Try
            ' Assigning the string makes OleDb parse it, so a malformed string throws here and is
            ' rethrown with the "dbNotExistOrCorrupt" message. The file itself is not checked.
            _connection.ConnectionString = dbConnectionString
            _dbFilePath = _connection.DataSource

        Catch
            Dim message As String = "dbNotExistOrCorrupt"
            Throw New Exception(message)
        End Try
    End Sub

#End Region

#Region "General Functions"

    Public ReadOnly Property DataSource As String
        Get
            Return _dbFilePath
        End Get
    End Property

    Public Overrides Function Exists() As Boolean
        ' Checks only that the file is present, not that it is a readable database.
        Return File.Exists(_dbFilePath)
    End Function

    ''' <summary>
    ''' Creates a new encrypted database at the stored path with a fixed locale string. Any DAO
    ''' error, such as an existing file at that path, is caught and returns False.
    ''' </summary>
    Public Overrides Function Create() As Boolean
        Dim result As Boolean = True

        ' A fresh engine is made on each call. Workspace 0 is its default workspace, and it is
        ' closed in Finally.
        Dim daoDbEngine As New DBEngineClass()
        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)

        Try
            Dim locale As String = ";LANGID=0x0809;CP=1252;COUNTRY=0"
            daoWorkspace.CreateDatabase(_dbFilePath, locale, DAO.DatabaseTypeEnum.dbEncrypt)

        Catch
            result = False
        Finally
            ' Closing the workspace also closes the database that CreateDatabase returned; that
            ' database is never kept in a variable.
            daoWorkspace.Close()
        End Try

        Return result
    End Function

    Public Overrides Function Delete() As Boolean
        Dim result As Boolean

        Try
            ' File.Delete does not throw for a missing file, so an absent database still returns
            ' True. A locked file or an invalid path returns False.
            File.Delete(_dbFilePath)
            result = True
        Catch
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Compacts copies instead of the original. The file is copied to a temporary .mdb in the same
    ''' folder, compacted three times through a second temporary name, then copied back over the
    ''' original.
    ''' </summary>
    Public Overrides Function Compact() As Boolean
        Dim result As Boolean = True
        Dim daoDbEngine As New DBEngineClass()

        Dim folder As String = System.IO.Path.GetDirectoryName(_dbFilePath)
        Dim tempFileNameOne As String = folder & "\" & System.Guid.NewGuid.ToString & ".mdb"
        ' The first copy comes before the Try, so a failure there (missing source, no write
        ' access) throws to the caller instead of returning False.
        Dim tempFileNameTwo As String = folder & "\" & System.Guid.NewGuid.ToString & ".mdb"

        ' Copy the database to another file
        File.Copy(_dbFilePath, tempFileNameOne, True)
        ' The collect, finalizer wait and short sleep let released DAO objects drop their file
        ' handles before the next file operation touches the same files.
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        System.Threading.Thread.Sleep(100)

        'Compact the database
        Try
            Dim i As Integer = 0
            ' Runs three passes (i = 0, 1, 2). Each pass compacts tempFileNameOne into
            ' tempFileNameTwo, deletes the source and renames the output back, so the compacted
            ' data always ends up in tempFileNameOne.
            Do While i <= 2
                ' CompactDatabase will not write over an existing destination, so any leftover
                ' second file is removed first.
                If File.Exists(tempFileNameTwo) Then
                    File.Delete(tempFileNameTwo)
                    System.GC.Collect()
                    System.GC.WaitForPendingFinalizers()
                End If
                daoDbEngine.CompactDatabase(tempFileNameOne, tempFileNameTwo, Nothing, Nothing, Nothing)
                File.Delete(tempFileNameOne)
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                System.Threading.Thread.Sleep(100)
                File.Move(tempFileNameTwo, tempFileNameOne)
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                System.Threading.Thread.Sleep(100)
                i = i + 1
            Loop

            'Delete old database and replace by compacted one
            File.Copy(tempFileNameOne, _dbFilePath, True)
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            System.Threading.Thread.Sleep(100)
        Catch
            result = False
        Finally
            ' Both temporary names are deleted whether or not compaction succeeded. Deleting a
            ' name that no longer exists does not throw.
            File.Delete(tempFileNameOne)
            File.Delete(tempFileNameTwo)
        End Try
        Return result
    End Function

#End Region

#Region "Misc Functions"

    ''' <summary>
    ''' Opens the database exclusively (second argument True) and sets AllowZeroLength on every text
    ''' and memo field of every table in TableDefs. The first field that raises an error stops the
    ''' loops and makes the result False.
    ''' </summary>
    Public Function EnableZeroLengthFields() As Boolean
        Dim result As Boolean = True
        Dim daoDbEngine As New DBEngineClass()
        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        Dim daoDatabase As Database = Nothing

        Try
            daoDatabase = daoWorkspace.OpenDatabase(_dbFilePath, True, Nothing, Nothing)

            ' Allow zero length values in text and memo fields
            For i = 0 To daoDatabase.TableDefs.Count - 1
                For j = 0 To daoDatabase.TableDefs.Item(i).Fields.Count - 1
                    Dim daoField As Field = daoDatabase.TableDefs.Item(i).Fields.Item(j)
                    If daoField.Type = Fix(DataTypeEnum.dbText) OrElse daoField.Type = Fix(DataTypeEnum.dbMemo) Then
                        daoField.AllowZeroLength = True
                    End If
                Next
            Next

        Catch
            result = False
        Finally
            If daoDatabase IsNot Nothing Then
                daoDatabase.Close()
            End If
            daoWorkspace.Close()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Adds the Boolean database property "PRIVIVAN" set to True. Appending a name that already
    ''' exists raises an error, so a repeated call returns False.
    ''' </summary>
    Public Function AddDatabaseProperty() As Boolean
        Dim result As Boolean = True
        Dim daoDbEngine As New DBEngineClass()
        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        Dim daoDatabase As Database = Nothing

        Try
            ' Opened exclusively, like the other methods that change the database.
            daoDatabase = daoWorkspace.OpenDatabase(_dbFilePath, True, Nothing, Nothing)
            Dim PropertyObject As DAO.Property = daoDatabase.CreateProperty("PRIVIVAN", DAO.DataTypeEnum.dbBoolean, True, False)
            daoDatabase.Properties.Append(PropertyObject)
            daoDatabase.Properties.Item("PRIVIVAN").Value = True

        Catch
            result = False
        Finally
            If daoDatabase IsNot Nothing Then
                daoDatabase.Close()
            End If
            daoWorkspace.Close()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Opens this database exclusively and makes a replica at newName with an empty description.
    ''' Any DAO error returns False.
    ''' </summary>
    Public Function CreateReplica(ByVal newName As String) As Boolean
        Dim result As Boolean = True
        Dim daoDbEngine As New DBEngineClass()
        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        Dim daoDatabase As Database = Nothing
        Try
            daoDatabase = daoWorkspace.OpenDatabase(_dbFilePath, True, Nothing, Nothing)
            daoDatabase.MakeReplica(newName, String.Empty, Nothing)
        Catch
            result = False
        Finally
            If daoDatabase IsNot Nothing Then
                daoDatabase.Close()
            End If
            daoWorkspace.Close()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Opens this database without exclusive access and exchanges changes in both directions
    ''' (dbRepImpExpChanges) with the replica at replicaToUpdate.
    ''' </summary>
    Public Function SynchronizeWith(ByVal replicaToUpdate As String) As Boolean
        Dim result As Boolean = True
        Dim daoDbEngine As New DBEngineClass()
        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        Dim daoDatabase As Database = Nothing
        Try
            daoDatabase = daoWorkspace.OpenDatabase(_dbFilePath, Nothing, Nothing, Nothing)
            daoDatabase.Synchronize(replicaToUpdate, DAO.SynchronizeTypeEnum.dbRepImpExpChanges)
        Catch
            result = False
        Finally
            If daoDatabase IsNot Nothing Then
                daoDatabase.Close()
            End If
            daoWorkspace.Close()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' System fields only. With getSystemNames True, getAllFieldNames keeps fields flagged
    ''' dbSystemField and ignores the replication flag.
    ''' </summary>
    Public Function GetTableFieldNames(ByVal tableName As String) As String()
        Return getAllFieldNames(_dbFilePath, tableName, True, True)
    End Function

    ''' <summary>
    ''' Non-system fields. With getReplicationNames False, auto-increment fields are also left out;
    ''' with True, every non-system field is kept.
    ''' </summary>
    Public Function GetFieldNames(ByVal tableName As String, ByVal getReplicationNames As Boolean) As String()
        Return getAllFieldNames(_dbFilePath, tableName, False, getReplicationNames)
    End Function

#End Region

#Region "sql-Functions"

    ''' <summary>
    ''' Copies table tableName from the file databaseFileNameSource into this database as a new
    ''' table of the same name, using a make-table SELECT INTO with an IN clause. Any error, such as
    ''' a target table that already exists, returns False.
    ''' </summary>
    Public Function ExecuteScript(ByVal databaseFileNameSource As String, ByVal tableName As String) As Boolean
        Dim result As Boolean = True

        Dim daoDbEngine As New DBEngineClass()
        Dim daoDatabaseReplica As Database = Nothing, daoDatabaseMaster As Database = Nothing
        Dim daoWorkspaceReplica As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        ' Both variables refer to the same default workspace. The source database is opened only
        ' to be closed again later; the query reads the source file through its IN clause.
        Dim daoWorkspaceMaster As DAO.Workspace = daoDbEngine.Workspaces.Item(0)

        Try
            Dim qSelect, sourceDatabase As String
            daoDatabaseReplica = daoWorkspaceReplica.OpenDatabase(databaseFileNameSource, Nothing, Nothing, Nothing)
            daoDatabaseMaster = daoWorkspaceMaster.OpenDatabase(_dbFilePath, Nothing, Nothing, Nothing)
            ' Copies the table of the source file into this file.
            sourceDatabase = "[;DATABASE=" & System.IO.Path.GetDirectoryName(databaseFileNameSource) & "\" & System.IO.Path.GetFileName(databaseFileNameSource) & "]"
            ' Example: source C:\data\a.mdb and table Items give SELECT * INTO [Items] FROM
            ' [Items] IN '' [;DATABASE=C:\data\a.mdb].
            qSelect = "SELECT * INTO [" & tableName & "] FROM [" & tableName & "] IN '' " & sourceDatabase

            daoDatabaseMaster.Execute(qSelect, Nothing)
        Catch
            result = False
        Finally
            Try
                If daoDatabaseReplica IsNot Nothing Then daoDatabaseReplica.Close()
                daoWorkspaceReplica.Close()
                If daoDatabaseMaster IsNot Nothing Then daoDatabaseMaster.Close()
                daoWorkspaceMaster.Close()
            Catch
            End Try
            ' Forcing collection lets leftover DAO references be finalized before returning, so
            ' neither file stays held.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Runs selectStatement and writes sql.ini in exportPath, overwriting any existing file. The
    ''' file holds a header naming tableName, then one FieldN,name,type line per result column; text
    ''' columns add their size and memo columns add Memo.
    ''' </summary>
    Public Function ExportSchema(ByVal selectStatement As String, ByVal tableName As String, ByVal exportPath As String) As Boolean
        Dim result As Boolean = True

        Dim daoDbEngine As New DBEngineClass()

        ' The writer is created before the Try, so a bad exportPath throws to the caller instead
        ' of returning False.
        Dim writer As New StreamWriter(exportPath & "\sql.ini", False)
        Dim daoDatabase As Database = Nothing
        Dim daoRecordset As Recordset = Nothing
        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        Try
            daoDatabase = daoWorkspace.OpenDatabase(_dbFilePath, Nothing, Nothing, Nothing)
            daoRecordset = daoDatabase.OpenRecordset(selectStatement, RecordsetTypeEnum.dbOpenDynaset, RecordsetOptionEnum.dbConsistent, LockTypeEnum.dbOptimistic)

            writer.WriteLine("#Table " & tableName & ";")
            writer.WriteLine("Name,Type,Size")
            writer.WriteLine("#Fields")
            writer.WriteLine("#Begin")

            Dim i As Integer

            Dim field As Integer
            Dim line As String

            ' Example: a Text(50) column Name as the first column writes Field1,Name,String,50,
            ' and a Long column Id as the second writes Field2,Id,Int.
            For i = 0 To daoRecordset.Fields.Count - 1
                field = i + 1
                line = "Field" & field.ToString & "," & daoRecordset.Fields.Item(i).Name & ","

                ' Any type not listed here leaves the line ending in a comma after the name, e.g.
                ' Field3,Photo,.
                Select Case daoRecordset.Fields.Item(i).Type
                    Case DataTypeEnum.dbBoolean
                        line = line & "Bool"
                    Case DataTypeEnum.dbByte
                        line = line & "Byte"
                    Case DataTypeEnum.dbInteger
                        line = line & "Short"
                    Case DataTypeEnum.dbLong
                        line = line & "Int"
                    Case DataTypeEnum.dbSingle
                        line = line & "Single"
                    Case DataTypeEnum.dbDouble
                        line = line & "Double"
                    Case DataTypeEnum.dbCurrency
                        line = line & "Currency"
                    Case DataTypeEnum.dbDate
                        line = line & "Date"
                    Case DataTypeEnum.dbMemo
                        line = line & "String"
                        line = line & ",Memo"
                    Case DataTypeEnum.dbText
                        line = line & "String"
                        line = line & "," & daoRecordset.Fields.Item(i).Size.ToString
                End Select

                writer.WriteLine(line)
            Next

        Catch
            result = False
        Finally
            ' Close errors are swallowed, so they never return False.
            Try
                writer.Close()

                If daoRecordset IsNot Nothing Then daoRecordset.Close()
                If daoDatabase IsNot Nothing Then daoDatabase.Close()
                daoWorkspace.Close()
            Catch
            End Try
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        End Try

        Return result

    End Function

#End Region


#Region "Private Class Functions"

    ''' <summary>
    ''' Collects names into a buffer sized to the table's field count, filling only fields that pass
    ''' the filter, then copies the first i entries into the result. With getSystemNames True only
    ''' system fields are kept. Otherwise system fields are skipped, and auto-increment fields are
    ''' skipped too unless getReplicationNames is True.
    ''' </summary>
    Private Function getAllFieldNames(ByVal databaseFilePath As String, ByVal tableName As String, ByVal getSystemNames As Boolean, ByVal getReplicationNames As Boolean) As String()

        Dim daoDatabase As Database
        Dim daoDbEngine As New DBEngineClass()
        Dim result() As String

        Dim daoWorkspace As DAO.Workspace = daoDbEngine.Workspaces.Item(0)
        daoDatabase = Nothing

        Try
            daoDatabase = daoWorkspace.OpenDatabase(databaseFilePath, Nothing, Nothing, Nothing)
            Dim i As Integer

            Dim daoTabledef As TableDef = daoDatabase.TableDefs.Item(tableName)
            Dim fieldList(daoTabledef.Fields.Count - 1) As String

            Dim fieldAttribute As Integer
            Dim daoField As DAO.Field

            i = 0
            With daoTabledef
                For fieldCount = 0 To .Fields.Count - 1
                    daoField = .Fields.Item(fieldCount)

                    fieldAttribute = daoField.Attributes

                    Dim dbSystemField As Integer = Fix(FieldAttributeEnum.dbSystemField)
                    Dim dbAutoField As Integer = Fix(FieldAttributeEnum.dbAutoIncrField)

                    If getSystemNames = True Then
                        If (fieldAttribute And dbSystemField) = dbSystemField Then
                            fieldList(i) = daoField.Name
                            i = i + 1

                        End If

                    ElseIf (fieldAttribute And dbSystemField) <> dbSystemField Then

                        If getReplicationNames = True Then
                            fieldList(i) = daoField.Name
                            i = i + 1

                        ElseIf (fieldAttribute And dbAutoField) <> dbAutoField Then
                            fieldList(i) = daoField.Name
                            i = i + 1
                        End If
                    End If
                Next
            End With
            ' If no field passes the filter, i is 0 and ReDim result(-1) gives an empty array
            ' rather than Nothing.
            ReDim result(i - 1)

            For j = 0 To i - 1
                result(j) = fieldList(j)
            Next

        Catch
            ' Any error, including a table name that is not in TableDefs, returns Nothing instead
            ' of an empty array.
            result = Nothing
        Finally
            If daoDatabase IsNot Nothing Then
                daoDatabase.Close()
            End If
            daoWorkspace.Close()
        End Try
        Return result
    End Function


#End Region

End Class
