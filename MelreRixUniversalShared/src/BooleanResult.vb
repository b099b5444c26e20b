''' <summary>
''' The outcome of a call: whether it succeeded, its message and its result code.
''' </summary>
Public Class BooleanResult
    Public Property Result As Boolean
    Public Property Message As String = ""
    Public Property ResultCode As Integer = 0

    Public Sub New(result As Boolean)
        Me.Result = result
    End Sub

    Public Sub New(result As Boolean, message As String, resultCode As Integer)
        Me.Result = result
        Me.Message = message
        Me.ResultCode = resultCode
    End Sub
End Class
