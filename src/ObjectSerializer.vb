' Converts objects to and from XML text with XmlSerializer, using the object's runtime type when
' writing and the requested type T when reading. Errors during conversion are caught and come back
' as Nothing, so callers must test the result.
Imports System.Xml.Serialization
Imports System.IO

Public NotInheritable Class ObjectSerializer
    Private Sub New()
        ' This class cannot be instantiated
    End Sub

    Public Shared Function Serialize(objectToSerialize As Object) As String
        Dim returnString As String = String.Empty

        Try
            Dim writer As New StringWriter()
            Dim serializer As New XmlSerializer(objectToSerialize.GetType())
            serializer.Serialize(writer, objectToSerialize)
            returnString = writer.ToString()
            serializer = Nothing
            writer.Close()
            writer.Dispose()
        Catch ex As Exception
            ' A Nothing argument fails at GetType and also ends up here, returning Nothing.
            returnString = Nothing
        End Try
        Return returnString
    End Function

    Public Shared Function Deserialize(Of T As New)(xml As String) As T
        Dim result As New T()
        Try
            ' Null or empty input skips parsing and returns the fresh default T built above, not
            ' Nothing.
            If (Not String.IsNullOrEmpty(xml)) Then
                Dim reader As New StringReader(xml)
                Dim serializer As New XmlSerializer(GetType(T))
                result = serializer.Deserialize(reader)
                serializer = Nothing
                reader.Close()
                reader.Dispose()
            End If
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function
End Class
