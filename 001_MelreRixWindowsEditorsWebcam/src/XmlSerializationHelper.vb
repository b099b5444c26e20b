' Serializes objects of any type T to XML with XmlSerializer, either to a file or to a string, and
' reads them back.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Public Class XmlSerializationHelper
	Public Shared Sub SerializeToXmlFile(Of T)(filename As String, obj As T)
		Dim serializer = New XmlSerializer(GetType(T))
		' False overwrites any existing file, and the text is written as UTF-16 with a byte-order
		' mark.
		Using writer = New StreamWriter(filename, False, Encoding.Unicode)
			serializer.Serialize(writer, obj)
			writer.Close()
		End Using
	End Sub

	Public Shared Function DeserializeFromXmlFile(Of T)(filename As String) As T
		Dim serializer = New XmlSerializer(GetType(T))

		' True lets the reader take the encoding from the byte-order mark, so the UTF-16 files
		' written above read back correctly.
		Using reader = New StreamReader(filename, True)
			' A document that contains a DTD makes the reader throw instead of being processed,
			' and no external resources are resolved.
			Using safeReader = XmlReader.Create(reader, New XmlReaderSettings() With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
				Return CType(serializer.Deserialize(safeReader), T)
			End Using
		End Using
	End Function

	Public Shared Function SerializeToXmlString(Of T)(obj As T) As String

		Dim serializer = New XmlSerializer(GetType(T))
		Dim writer As New StringWriter()

		serializer.Serialize(writer, obj)

		Dim xml As String = writer.ToString()

		writer.Close()

		Return xml
	End Function

	Public Shared Function DeserializeFromXmlString(Of T)(xml As String) As T
		Dim serializer = New XmlSerializer(GetType(T))
		Using reader = New StringReader(xml)
			Using safeReader = XmlReader.Create(reader, New XmlReaderSettings() With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
				Return CType(serializer.Deserialize(safeReader), T)
			End Using
		End Using
	End Function
End Class
