Public Class StringHelper
    ''' <summary>
    ''' String.Format that never throws: a Nothing format gives "", and a format that String.Format
    ''' rejects is returned as it is.
    ''' </summary>
    Public Shared Function SafeStringFormat(format As String, arg As Object) As String
        If format Is Nothing Then Return ""
        Try
            Return String.Format(format, arg)
        Catch ex As FormatException
            Return format
        End Try
    End Function
End Class
