''' <summary>
''' Carries one room message's data for an update request.
''' </summary>
Public Class UpdateCaptionShareRoomMessageRequest
    Inherits ClientRequestBase

    Public Property MessageData As CaptionShareRoomMessageData

End Class
