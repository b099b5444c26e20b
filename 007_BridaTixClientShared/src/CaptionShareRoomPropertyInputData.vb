' Names one room property and the string value to give it in a given room.
Imports System.Xml.Serialization
Imports MelreRix.Universal.Shared
Public Class CaptionShareRoomPropertyInputData
    Public Property ClientLocale As String = ""
    Public Property RoomId As String
    Public Property PropertyName As String
    Public Property Value As String

End Class
