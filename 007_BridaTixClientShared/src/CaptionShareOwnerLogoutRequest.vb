Public Class CaptionShareOwnerLogoutRequest
    Inherits ClientRequestBase
    ''' <summary>
    ''' The disposal mode is a bare integer that defaults to 1. Captions are kept unless clearing is
    ''' enabled.
    ''' </summary>
    Public Property RoomDisposalMode As Integer = 1
    Public Property ClearCaptionsEnabled As Boolean = False
    ''' <summary>
    ''' owner가 다른 방에 입장해 있는 다른방에도 동일한 로그아웃을 강제할지에 대한 옵션
    ''' </summary>
    Public Property ApplyDisposalToOtherRoomsEnabled As Boolean = False

End Class
