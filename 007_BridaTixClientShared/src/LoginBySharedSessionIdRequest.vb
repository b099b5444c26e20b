' Carries the user id, name, session id and an action name with optional data for logging in by
' session id; the constructor sets every string except ActionData to empty.
Imports MelreRix.Universal.Shared

Public Class LoginBySharedSessionIdRequest
    Inherits ClientRequestBase

    Public Sub New()

        UserId = ""
        UserName = ""

        SessionId = ""

        ActionName = ""

    End Sub

    Public Property UserId As String
    Public Property UserName As String

    ' Credential 정보
    Public Property SessionId As String


    Public Property ActionName As String


    Public Property ActionData As String

    ''' <summary>
    ''' Falls back to UserId when UserName is blank.
    ''' </summary>
    Public ReadOnly Property DisplayUserName As String
        Get
            If Not String.IsNullOrWhiteSpace(UserName) Then
                Return UserName
            End If

            Return UserId

        End Get
    End Property

    ''' <summary>
    ''' ActionData is the only string left unchecked.
    ''' </summary>
    Public Function IsValid() As Boolean
        If String.IsNullOrWhiteSpace(SessionId) OrElse String.IsNullOrWhiteSpace(UserId) OrElse String.IsNullOrWhiteSpace(UserName) OrElse String.IsNullOrWhiteSpace(ActionName) Then
            Return False

        End If

        Return True
    End Function


End Class
