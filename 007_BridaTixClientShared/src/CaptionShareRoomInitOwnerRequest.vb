''' <summary>
''' Carries the room id an owner initializes, empty by default.
''' </summary>
Public Class CaptionShareRoomInitOwnerRequest
    Inherits ClientRequestBase

    Public Property RoomId As String = ""
End Class
