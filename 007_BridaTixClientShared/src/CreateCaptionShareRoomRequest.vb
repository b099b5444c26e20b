' Describes a room to create: title, chat and entry-code switches, caption language ("ko" by
' default), optional translation language, and integer codes for initial state, permission, mode
' and type.
Imports MelreRix.Universal.Shared

Public Class CreateCaptionShareRoomRequest
    Inherits ClientRequestBase
    Public Property Title As String
    Public Property EnableChat As Boolean = False
    Public Property EnableEntryCode As Boolean = True
    Public Property CaptionLangString As String = "ko"
    Public Property CaptionTranslationLangString As String = ""
    Public Property InitialCaptionShareRoomSate As Integer = 0
    Public Property Permission As Integer = 1
    Public Property CaptionShareMode As Integer = 0
    Public Property RoomType As Integer = 0

    Public Property Description As String


    ''' <summary>
    ''' Checks the title first, so a request blank in both fields reports only the title; both
    ''' failures carry code -10002.
    ''' </summary>
    Public Function Validate() As BooleanResult

        If String.IsNullOrWhiteSpace(Title) Then
            Return New BooleanResult(False, "Title is empty.", -10002)

        End If

        If String.IsNullOrWhiteSpace(CaptionLangString) Then
            Return New BooleanResult(False, "CaptionLangString is empty.", -10002)

        End If

        Return New BooleanResult(True)

    End Function
End Class
