' Describes a caption-sharing room: owner, title, caption languages, chat and permission settings,
' entry code, guests and message history. Defaults make a new room expire twelve hours after
' construction and caption in "ko" with no translation language.
Imports System.Xml.Serialization
Imports MelreRix.Universal.Shared
Public Class CaptionShareRoomData
    Public Property Id As String
    Public Property OwnerId As String
    Public Property OwnerName As String
    Public Property Title As String
    Public Property CreationDate As DateTime = Date.Now
    ''' <summary>
    ''' Computed at construction; later changing CreationDate does not move this value.
    ''' </summary>
    Public Property ExpirationDate As DateTime = Date.Now.AddHours(12)
    Public Property State As Integer
    Public Property CaptionLangString As String = "ko"
    Public Property CaptionTranslationLangString As String = ""
    Public Property EnableChat As Boolean = False
    Public Property Permission As Integer = 0
    Public Property EntryCode As String
    Public Property RoomUrl As String = ""
    Public Property CaptionShareMode As Integer = 0
    Public Property RoomType As Integer = 0
    Public Property Description As String
    Public Property Guests As List(Of CaptionShareRoomGuestData) = New List(Of CaptionShareRoomGuestData)
    Public Property CaptionShareRoomMessages As List(Of CaptionShareRoomMessageData) = New List(Of CaptionShareRoomMessageData)

End Class
