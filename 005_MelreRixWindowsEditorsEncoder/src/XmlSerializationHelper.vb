' Turns objects of a type parameter T into XML and back with XmlSerializer, using either a file or
' an in-memory string. Each call builds a new serializer for T, so the reading side must use the
' same T as the writing side. Chaining the two string methods gives a copy of an object.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

'''<summary>Helper to serialize object to xml file, and deserialize object from xml file.</summary>
''' <example>'Clone object:
'''cloneObj = XmlSerializationHelper.DeserializeFromXmlString(Of TypeOfObject)(XmlSerializationHelper.SerializeToXmlString(Of VF_H264Profile)(origObj))</example>
Public Class XmlSerializationHelper

  Public Shared Sub SerializeToXmlFile(Of T)(ByVal filename As String, ByVal obj As T)
    Dim xmlSerializer As New XmlSerializer(GetType(T))
    ' False overwrites any existing file instead of appending to it, and the text is written as
    ' UTF-16.
    Using writer As New StreamWriter(filename, False, Encoding.Unicode)
      xmlSerializer.Serialize(writer, obj)
      writer.Close()
    End Using
  End Sub

  Public Shared Function DeserializeFromXmlFile(Of T)(ByVal filename As String) As T
    Dim xmlSerializer As New XmlSerializer(GetType(T))
    ' True detects the encoding from the byte order mark, so the UTF-16 files written above read
    ' back correctly.
    Using reader As New StreamReader(filename, True)
      Return CType(xmlSerializer.Deserialize(reader), T)
    End Using
  End Function

  Public Shared Function SerializeToXmlString(Of T)(ByVal obj As T) As String
    Dim xmlSerializer As New XmlSerializer(GetType(T))
    Dim writer As New StringWriter
    xmlSerializer.Serialize(writer, obj)
    Dim ret As String = writer.ToString()
    writer.Close()
    Return ret
  End Function

  Public Shared Function DeserializeFromXmlString(Of T)(ByVal xml As String) As T

    Dim xmlSerializer As New XmlSerializer(GetType(T))

    Using reader As StringReader = New StringReader(xml)
      Return CType(xmlSerializer.Deserialize(reader), T)
    End Using

  End Function


End Class
