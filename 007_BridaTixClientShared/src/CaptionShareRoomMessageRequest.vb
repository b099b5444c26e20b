''' <summary>
''' One room message: content, integer type codes, an initially empty translation list, and a
''' partial flag, false by default.
''' </summary>
Public Class CaptionShareRoomMessageRequest
    Inherits ClientRequestBase

    Public Property Content As String
    Public Property ContentType As Integer
    Public Property MessageType As Integer
    Public Property RoomId As String

    Public Property TranslatedTexts As New List(Of TranslatedTextData)
    Public Property IsPartial As Boolean = False

End Class
