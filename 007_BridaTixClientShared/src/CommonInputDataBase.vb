' Base for request inputs; supplies ClientLocale, empty by default.
Imports System.Xml.Serialization
Public MustInherit Class CommonInputDataBase
    Public Property ClientLocale As String = ""
End Class
