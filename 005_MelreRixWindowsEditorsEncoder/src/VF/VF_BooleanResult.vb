Namespace VF

    ''' <summary>
    ''' The outcome of a check; ResultCode holds an EnumVFResultCode value.
    ''' </summary>
    Public Class VF_BooleanResult

        Public Property Result As Boolean

        Public Property Message As String = ""

        Public Property ResultCode As Integer = 0

        Public Sub New(ByVal result As Boolean)
            Me.Result = result
        End Sub

        Public Sub New(ByVal result As Boolean, ByVal message As String, ByVal resultCode As Integer)
            Me.Result = result
            Me.Message = message
            Me.ResultCode = resultCode
        End Sub

    End Class

End Namespace
