' Records one room guest's identity, language and locale, with entry time defaulting to
' construction.
Imports System.Xml.Serialization
Imports MelreRix.Universal.Shared
Public Class CaptionShareRoomGuestData
    Public Property UserId As String
    Public Property UserName As String
    Public Property UserLanguage As String
    Public Property ClientLocale As String = ""
    Public Property EntryTime As DateTime = Date.Now
End Class
