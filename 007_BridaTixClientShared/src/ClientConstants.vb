''' <summary>
''' Holds the exact names of six CaptionShareRoomData properties as constants, so code keying on a
''' property name, such as PropertyName in a property input, can avoid raw literals.
''' </summary>
Public Class ClientConstants
    Public Const CaptionShareRoomProperty_EnableChat As String = "EnableChat"
    Public Const CaptionShareRoomProperty_CaptionTranslationLangString As String = "CaptionTranslationLangString"
    Public Const CaptionShareRoomProperty_Permission As String = "Permission"
    Public Const CaptionShareRoomProperty_CaptionShareMode As String = "CaptionShareMode"
    Public Const CaptionShareRoomProperty_Title As String = "Title"
    Public Const CaptionShareRoomProperty_Description As String = "Description"
End Class
