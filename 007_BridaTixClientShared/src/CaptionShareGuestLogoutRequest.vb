''' <summary>
''' Names the room and connection a guest leaves; both default empty.
''' </summary>
Public Class CaptionShareGuestLogoutRequest
    Inherits ClientRequestBase

    Public Property RoomId As String = ""
    Public Property ConnectionId As String = ""
End Class
