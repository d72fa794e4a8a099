''' <summary>
''' Looks up the postal-code table (yubin) of the postal-code database: the records of a code, the
''' records of an address, and the address to keep once one is found. A read that fails gives no
''' records, the same as no match.
''' </summary>
Public NotInheritable Class AddressService

    Private ReadOnly _kind As Connection
    Private ReadOnly _connectionString As String

    Public Sub New(ByVal kind As Connection, ByVal connectionString As String)
        _kind = kind
        _connectionString = connectionString
    End Sub

    ''' <summary>
    ''' True when the postal-code table is there and can be read.
    ''' </summary>
    Public Function IsTableValid() As Boolean
        Dim query As New ReportQuery(_kind, _connectionString)
        Return query.ExecuteScalar("SELECT COUNT(*) FROM yubin", True) IsNot Nothing
    End Function

    ''' <summary>
    ''' The records of a postal code, typed with or without its hyphen; Nothing when there are none.
    ''' </summary>
    Public Function FindByZipCode(ByVal zipCode As String) As AddressRecord()
        Dim table As DataTable = Find("SELECT zip_code, pref, city, town, address, other FROM yubin WHERE zip_code = @zip_code ORDER BY town, address", "@zip_code", zipCode.Trim().Replace("-", String.Empty))
        Return ToRecords(table.Select())
    End Function

    ''' <summary>
    ''' The records of an address typed from its prefecture on: those whose address begins with the
    ''' text (a part typed gives every town under it) and those whose address the text begins with
    ''' (a text that goes on with block and lot gives its town). Nothing when there are none.
    ''' </summary>
    Public Function FindByAddress(ByVal address As String) As AddressRecord()
        ' The prefecture is found first, so only its rows are read and compared here.
        Dim prefecture As String = String.Empty
        For Each row As DataRow In Find("SELECT DISTINCT pref FROM yubin", String.Empty, String.Empty).Rows
            If address.StartsWith(row("pref").ToString(), StringComparison.Ordinal) Then
                prefecture = row("pref").ToString()
            End If
        Next
        If prefecture = String.Empty Then
            Return Nothing
        End If

        Dim table As DataTable = Find("SELECT zip_code, pref, city, town, address, other FROM yubin WHERE pref = @pref ORDER BY zip_code, town, address", "@pref", prefecture)
        Dim found As New List(Of DataRow)
        For Each row As DataRow In table.Rows
            Dim rowAddress As String = row("pref").ToString() & row("city").ToString() & row("town").ToString() & row("address").ToString()
            If rowAddress.StartsWith(address, StringComparison.Ordinal) OrElse address.StartsWith(rowAddress, StringComparison.Ordinal) Then
                found.Add(row)
            End If
        Next
        Return ToRecords(found.ToArray())
    End Function

    ''' <summary>
    ''' The address to keep after a lookup by address: what was typed when it begins with the found
    ''' address (so block and lot typed after it stay), else the found address.
    ''' </summary>
    Public Function MergeAddress(ByVal typedAddress As String, ByVal foundAddress As String) As String
        If typedAddress.Trim().StartsWith(foundAddress, StringComparison.Ordinal) Then
            Return typedAddress.Trim()
        End If
        Return foundAddress
    End Function

    ''' <summary>
    ''' Reads the rows of a select that takes one value, or none when parameterName is empty.
    ''' </summary>
    Private Function Find(ByVal sql As String, ByVal parameterName As String, ByVal value As String) As DataTable
        Dim table As New DataTable()
        Dim connection As DbConnection = DatabaseFactory.CreateConnection(_kind)
        Dim command As DbCommand = DatabaseFactory.CreateCommand(_kind)
        Dim adapter As DbDataAdapter = DatabaseFactory.CreateDataAdapter(_kind)
        Try
            connection.ConnectionString = _connectionString
            command.Connection = connection
            command.CommandText = sql
            If parameterName <> String.Empty Then
                Dim parameter As DbParameter = DatabaseFactory.CreateParameter(_kind)
                parameter.ParameterName = parameterName
                parameter.Value = value
                command.Parameters.Add(parameter)
            End If
            adapter.SelectCommand = command
            adapter.Fill(table)
        Catch
            table.Clear()
        Finally
            connection.Close()
        End Try
        Return table
    End Function

    Private Shared Function ToRecords(ByVal rows As DataRow()) As AddressRecord()
        If rows.Length = 0 Then
            Return Nothing
        End If
        Dim records(rows.Length - 1) As AddressRecord
        For i As Integer = 0 To rows.Length - 1
            records(i) = New AddressRecord(rows(i)("zip_code").ToString(), rows(i)("pref").ToString(), rows(i)("city").ToString(), rows(i)("town").ToString(), rows(i)("address").ToString(), rows(i)("other").ToString())
        Next
        Return records
    End Function

End Class
