''' <summary>
''' One row of the postal-code table. A code of a plain town gives its prefecture, city and town
''' only; a code of its own for one office also gives the rest of its address (GetAddress) and
''' the office name (GetOther), so callers add GetAddress to the address only when GetOther is not
''' empty.
''' </summary>
Public NotInheritable Class AddressRecord

    Private ReadOnly _zipCode, _prefecture, _city, _town, _address, _other As String

    Public Sub New(ByVal zipCode As String, ByVal prefecture As String, ByVal city As String, ByVal town As String, ByVal address As String, ByVal other As String)
        _zipCode = zipCode
        _prefecture = prefecture
        _city = city
        _town = town
        _address = address
        _other = other
    End Sub

    ''' <summary>
    ''' The postal code, seven digits as stored.
    ''' </summary>
    Public Function GetZipCode() As String
        Return _zipCode
    End Function

    ''' <summary>
    ''' The prefecture.
    ''' </summary>
    Public Function GetPref() As String
        Return _prefecture
    End Function

    ''' <summary>
    ''' The city, ward, town or village.
    ''' </summary>
    Public Function GetCity() As String
        Return _city
    End Function

    ''' <summary>
    ''' The town area within the city.
    ''' </summary>
    Public Function GetTown() As String
        Return _town
    End Function

    ''' <summary>
    ''' The rest of the address beyond the town (block and lot); empty for a plain town.
    ''' </summary>
    Public Function GetAddress() As String
        Return _address
    End Function

    ''' <summary>
    ''' The other name the code stands for (an office with a code of its own); empty for a plain
    ''' town.
    ''' </summary>
    Public Function GetOther() As String
        Return _other
    End Function

End Class
