' Holds one caption-share room message: sender, integer-coded message, content and sender types,
' translations and a partial flag.
Imports System.Xml.Serialization
Imports MelreRix.Universal.Shared
Public Class CaptionShareRoomMessageData
    Public Property Id As Long
    Public Property CaptionShareRoomId As String
    Public Property MessageType As Integer = 0
    Public Property Content As String
    Public Property ContentType As Integer = 0
    ''' <summary>
    ''' Timestamp has no default, so it stays DateTime.MinValue unless set.
    ''' </summary>
    Public Property Timestamp As DateTime
    Public Property FromUserId As String
    Public Property FromUserName As String
    Public Property FromUserType As Integer = 0
    Public Property TranslatedTexts As List(Of TranslatedTextData) = New List(Of TranslatedTextData)
    Public Property IsPartial As Boolean = False
End Class
