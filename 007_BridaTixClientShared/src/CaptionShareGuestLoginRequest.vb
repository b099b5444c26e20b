''' <summary>
''' Holds a guest's room, name and entry code for joining a room; IsValid needs a non-blank room and
''' name, at most 30 characters long, with none of the listed punctuation, so "guest_01" passes.
''' </summary>
Public Class CaptionShareGuestLoginRequest
    Inherits ClientRequestBase

    Public Property RoomId As String
    Public Property UserName As String
    Public Property EntryCode As String

    Public Function IsValid() As Boolean
        If String.IsNullOrWhiteSpace(RoomId) OrElse String.IsNullOrWhiteSpace(UserName) Then
            Return False

        End If

        If UserName.Length > 30 Then Return False

        ' 모든 특수문자 제거 ( 필요한경우 문자 추가 )
        ' 리스트에서 제외하고 싶은 문자 제거
        Dim regExp As String = "[\{\}\[\]\/?,;:|\)*~`!^+<>\#$%&\\\=\(\'\""]"
        Return Not Text.RegularExpressions.Regex.IsMatch(UserName, regExp)

    End Function
End Class
