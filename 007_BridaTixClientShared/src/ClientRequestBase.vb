' Base of every client request; each new instance records the current thread's top-level UI
' culture name in ClientLocale.
Imports MelreRix.Universal.Shared

Public MustInherit Class ClientRequestBase
    Protected Sub New()

        ClientLocale = ResultMessageHelper.GetUICultureBaseName(System.Threading.Thread.CurrentThread.CurrentUICulture)

    End Sub

    Public Property ClientLocale As String


    Public Property ConnectionId As String
    Public Property ExtraData As String
End Class
