''' <summary>
''' A BooleanResult of a query whose value is of type T.
''' </summary>
Public Class GenericQueryResult(Of T)
    Inherits BooleanResult

    Public Sub New(result As Boolean, message As String, resultCode As Integer)
        MyBase.New(result, message, resultCode)
    End Sub
End Class
