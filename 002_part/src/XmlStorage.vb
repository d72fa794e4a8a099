' Writes one object to a fixed file as XML through an XmlSerializer built for a single type, and
' reads it back. Save and PrintXml only forward to SaveToFile, and Load and GetXml only forward to
' LoadFromFile.
Imports System.IO
Imports System.Xml.Serialization

Public NotInheritable Class XmlStorage

    Private serializer As XmlSerializer
    Private filePath As String

    Public Sub New(ByVal targetType As Type, ByVal fullPath As String)
        serializer = New XmlSerializer(targetType)
        filePath = fullPath
    End Sub

    Public Function SaveToFile(ByVal obj As [Object]) As Boolean
        Dim stream As FileStream = Nothing
        Try
            ' FileMode.Create empties an existing file first; any exception while opening or
            ' serializing returns False, after Finally has closed the stream.
            stream = New FileStream(filePath, FileMode.Create, FileAccess.Write)
            serializer.Serialize(stream, obj)
        Catch
            Return False
        Finally
            If stream IsNot Nothing Then
                stream.Close()
                stream.Dispose()
            End If
        End Try
        Return True
    End Function

    Public Function Save(ByVal obj As [Object]) As Boolean
        Return SaveToFile(obj)
    End Function

    Public Function Load() As [Object]
        Return LoadFromFile()
    End Function

    Public Function LoadFromFile() As [Object]
        ' A missing file, a read error and XML that does not fit the type all return Nothing, so
        ' callers cannot tell these cases apart.
        If File.Exists(filePath) = False Then
            Return Nothing
        End If
        Dim stream As FileStream = Nothing
        Try
            stream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
            Return serializer.Deserialize(stream)
        Catch
            Return Nothing
        Finally
            If stream IsNot Nothing Then
                stream.Close()
                stream.Dispose()
            End If
        End Try
    End Function

    Public Function GetXml() As [Object]
        Return LoadFromFile()
    End Function

    Public Function PrintXml(ByVal obj As [Object]) As Boolean
        Return SaveToFile(obj)
    End Function

End Class
