''' <summary>
''' One row of the postal-code table. A code of a plain town gives its prefecture, city and town
''' only; a code of its own for one office also gives the rest of its address (tm) and the office
''' name (tr), so callers add tm to the address only when tr is not empty.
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
    Public Function ti() As String
        Return _zipCode
    End Function

    ''' <summary>
    ''' The prefecture.
    ''' </summary>
    Public Function tj() As String
        Return _prefecture
    End Function

    ''' <summary>
    ''' The city, ward, town or village.
    ''' </summary>
    Public Function tk() As String
        Return _city
    End Function

    ''' <summary>
    ''' The town area within the city.
    ''' </summary>
    Public Function tl() As String
        Return _town
    End Function

    ''' <summary>
    ''' The rest of the address beyond the town (block and lot); empty for a plain town.
    ''' </summary>
    Public Function tm() As String
        Return _address
    End Function

    ''' <summary>
    ''' The other name the code stands for (an office with a code of its own); empty for a plain
    ''' town.
    ''' </summary>
    Public Function tr() As String
        Return _other
    End Function

    Public Function jy() As String
        Return ti()
    End Function

    Public Function jz() As String
        Return tj()
    End Function

    Public Function ka() As String
        Return tk()
    End Function

    Public Function kb() As String
        Return tl()
    End Function

    Public Function kc() As String
        Return tm()
    End Function

    Public Function kh() As String
        Return tr()
    End Function

    Public Function GetZipCode() As String
        Return ti()
    End Function

    Public Function GetPref() As String
        Return tj()
    End Function

    Public Function GetCity() As String
        Return tk()
    End Function

    Public Function GetTown() As String
        Return tl()
    End Function

    Public Function GetAddress() As String
        Return tm()
    End Function

    Public Function GetOther() As String
        Return tr()
    End Function

End Class
