Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
''' ObjectSerializer class
''' </summary>
Public NotInheritable Class ObjectSerializer

  Private Sub New()
  End Sub
  ''' <summary>
  ''' Serialize an object
  ''' </summary>
  ''' <param name="objectToSerialize">Object to be serialized</param>
  ''' <returns>Serialized string.</returns>
  Public Shared Function Serialize(Of T)(ByVal objectToSerialize As T) As String
    Dim encoded As String = String.Empty
    Try
      Dim stringWriter As New StringWriter()
      ' The serializer uses the runtime type, so a derived object is written as itself. A Nothing
      ' argument throws here and ends in the Catch.
      Dim xmlSerializer As New XmlSerializer(objectToSerialize.GetType())
      xmlSerializer.Serialize(stringWriter, objectToSerialize)

      encoded = stringWriter.ToString()
      xmlSerializer = Nothing
      stringWriter.Close()
      stringWriter.Dispose()
    Catch ex As Exception
      ' Any failure returns Nothing instead of throwing, so callers must check the result.
      encoded = Nothing
      Return encoded
    End Try
    Return encoded
  End Function

  ''' <summary>
  ''' Deserializes an object.
  ''' </summary>
  ''' <param name="xml">Serialized object to be deserialized.</param>
  ''' <returns>Deserialized object or Nothing.</returns>
  Public Shared Function Deserialize(Of T As {New})(ByVal xml As String) As T
    ' A null or empty xml returns this fresh instance, not Nothing.
    Dim newObject As New T
    Try
      If Not String.IsNullOrEmpty(xml) Then

        Dim stringReader As New StringReader(xml)
        Dim xmlSerializer As New XmlSerializer(GetType(T))
        newObject = CType(xmlSerializer.Deserialize(stringReader), T)
        xmlSerializer = Nothing
        stringReader.Close()
        stringReader.Dispose()
      End If
    Catch ex As Exception
      ' Malformed XML or a type mismatch gives Nothing, which is the default of T.
      newObject = Nothing
      Return newObject
    End Try
    Return newObject
  End Function
End Class
