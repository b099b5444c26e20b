Public Class LocalizationHelper
    ''' <summary>
    ''' A message may be shown to a user when it is a single line without angle brackets: stack
    ''' traces, dumps and markup from a server error are not.
    ''' </summary>
    Public Shared Function IsMessageSafe(message As String) As Boolean
        If message Is Nothing Then Return True
        Return message.IndexOfAny({ControlChars.Cr, ControlChars.Lf, "<"c, ">"c}) < 0
    End Function

    ''' <summary>
    ''' Text of a shared common result code (-900 and below). No table of these codes is held, so,
    ''' as for a code without resource text, the caller's message comes back as it is.
    ''' </summary>
    Public Shared Function GetLocalizedSharedCommonResultText(resultCode As Integer, resultMessage As String, hideUnsafeMessage As Boolean, includeDetailedMessage As Boolean) As String
        Return resultMessage
    End Function
End Class
