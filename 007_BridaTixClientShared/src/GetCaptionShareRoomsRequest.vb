''' <summary>
''' Asks for the room list; expired rooms are excluded by default.
''' </summary>
Public Class GetCaptionShareRoomsRequest
    Inherits ClientRequestBase

    Public Property IncludeExpiredRooms As Boolean = False


End Class
