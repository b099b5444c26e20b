' Carries room, user and connection identifiers with three free-form string payloads, inheriting
' ClientLocale from the common input base.
Imports System.Xml.Serialization
Public Class CaptionShareCommonInputData
    Inherits CommonInputDataBase

    Public Property RoomId As String
    Public Property UserId As String
    Public Property ConnectionId As String
    Public Property Data1 As String
    Public Property Data2 As String
    Public Property Data3 As String

End Class
