' Server setting for caption-share room expiration time, defaulting to -1.
Imports System.Xml.Serialization
Public Class LiveCaptionServerSettingData
    Public Property CaptionShareRoomExpirationTime As Integer = -1
End Class
