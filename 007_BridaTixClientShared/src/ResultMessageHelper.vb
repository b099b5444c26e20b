' Turns result codes into user-facing text in a chosen culture and builds result objects carrying
' that text. Every overload ends in the five-argument GetLocalizedResultText, which hands codes at
' or below -900 to a shared helper and looks others up by enum member name in the client string
' resources. Culture names are parsed by CreateCutureInfo with "en" as the fallback.
' GetUICultureBaseName supplies the locale ClientRequestBase records on each request.
Imports System.Globalization
Imports MelreRix.Universal.Shared

Public Class ResultMessageHelper
    ''' <summary>
    ''' Returns the culture for cultureName, or for defaultCulture when creating the first throws,
    ''' as for an unrecognized name; an exception from defaultCulture is not caught here.
    ''' </summary>
    Public Shared Function CreateCutureInfo(cultureName As String, defaultCulture As String)

        Try
            Return New CultureInfo(cultureName)
        Catch ex As Exception
            Return New CultureInfo(defaultCulture)
        End Try

    End Function
    ''' <summary>
    ''' Recurses up the parent chain until the parent's name is blank, so ko-KR gives its parent ko,
    ''' whose parent is the invariant culture, and the result is "ko".
    ''' </summary>
    Public Shared Function GetUICultureBaseName(cul As CultureInfo) As String
        If String.IsNullOrWhiteSpace(cul.Parent.Name) Then
            Return cul.Name
        Else
            Return GetUICultureBaseName(cul.Parent)
        End If
    End Function

    ''' <summary>
    ''' Unpacks flag, message and code for the overload below.
    ''' </summary>
    Public Shared Function CreateLocalizedGenericQueryResult(Of T)(result As BooleanResult, cultureName As String) As GenericQueryResult(Of T)
        Return CreateLocalizedGenericQueryResult(Of T)(result.Result, result.Message, result.ResultCode, cultureName)
    End Function

    ''' <summary>
    ''' Localizes with unsafe messages hidden and no detail line, in the named culture or English.
    ''' </summary>
    Public Shared Function CreateLocalizedGenericQueryResult(Of T)(result As Boolean, message As String, resultCode As Integer, cultureName As String) As GenericQueryResult(Of T)
        Dim ret = New GenericQueryResult(Of T)(result, message, resultCode)
        ret.Message = GetLocalizedResultText(ret.ResultCode, ret.Message, True, False, CreateCutureInfo(cultureName, "en"))
        Return ret
    End Function

    Public Shared Function CreateLocalizedBooleanResult(result As Boolean, message As String, resultCode As Integer, cultureName As String) As BooleanResult
        Dim ret = New BooleanResult(result, message, resultCode)
        ret.Message = GetLocalizedResultText(ret, False, cultureName)
        Return ret
    End Function

    ''' <summary>
    ''' Only failures are rewritten; Nothing and successes return unchanged, and the message is
    ''' replaced on the same object it returns.
    ''' </summary>
    Public Shared Function SetLocalizedSafeResultMessage(result As BooleanResult, cultureName As String) As BooleanResult
        If result Is Nothing OrElse result.Result Then
            Return result
        End If

        result.Message = GetLocalizedResultText(result, False, cultureName)
        Return result
    End Function

    ''' <summary>
    ''' A null culture makes the lookup below use only the resource manager's default culture.
    ''' </summary>
    Public Shared Function GetLocalizedResultText(result As BooleanResult, includeDetailedMessage As Boolean) As String
        Return GetLocalizedResultText(result.ResultCode, result.Message, True, includeDetailedMessage, CType(Nothing, CultureInfo))

    End Function
    Public Shared Function GetLocalizedResultText(result As BooleanResult, includeDetailedMessage As Boolean, cultureName As String) As String

        Return GetLocalizedResultText(result.ResultCode, result.Message, True, includeDetailedMessage, CreateCutureInfo(cultureName, "en"))


    End Function

    Public Shared Function GetLocalizedResultText(result As BooleanResult, includeDetailedMessage As Boolean, culture As CultureInfo) As String
        Return GetLocalizedResultText(result.ResultCode, result.Message, True, includeDetailedMessage, culture)

    End Function

    ''' <summary>
    ''' Only BooleanResult overload that lets the caller stop hiding unsafe messages.
    ''' </summary>
    Public Shared Function GetLocalizedResultText(result As BooleanResult, hideUnsafeMessage As Boolean, includeDetailedMessage As Boolean, culture As CultureInfo) As String
        Return GetLocalizedResultText(result.ResultCode, result.Message, hideUnsafeMessage, includeDetailedMessage, culture)

    End Function


    Public Shared Function GetLocalizedResultText(resultCode As Integer, cultureName As String) As String
        Return GetLocalizedResultText(resultCode, "", True, False, CreateCutureInfo(cultureName, "en"))
    End Function

    Public Shared Function GetLocalizedResultText(resultCode As Integer, message As String, cultureName As String) As String
        Return GetLocalizedResultText(resultCode, message, True, False, CreateCutureInfo(cultureName, "en"))
    End Function

    Public Shared Function GetLocalizedResultText(resultCode As Integer, resultMessage As String, hideUnsafeMessage As Boolean, includeDetailedMessage As Boolean, culture As CultureInfo) As String

        Try
            ' Codes at or below -900, such as the -10002 from
            ' CreateCaptionShareRoomRequest.Validate, never reach the client resources.
            If resultCode <= -900 Then
                Return LocalizationHelper.GetLocalizedSharedCommonResultText(resultCode, resultMessage, hideUnsafeMessage, includeDetailedMessage)
            End If

            ' The enum member name is the resource key; a code without a member converts to its
            ' digits, which then act as the key.
            Dim mainCommonResultCode = CType(resultCode, LiveCaptionServerResultCode)

            Dim msg As String = ""
            If culture IsNot Nothing Then
                msg = Global.BridaTix.Client.Shared.BridaTix.Client.Shared.Resources.LiveCaptionClientResultStringResource.ResourceManager.GetString(mainCommonResultCode.ToString(), culture)

                ' Missing in the requested culture, so retry with the resource manager's default
                ' culture.
                If String.IsNullOrWhiteSpace(msg) Then
                    msg = Global.BridaTix.Client.Shared.BridaTix.Client.Shared.Resources.LiveCaptionClientResultStringResource.ResourceManager.GetString(mainCommonResultCode.ToString())

                End If
            Else
                msg = Global.BridaTix.Client.Shared.BridaTix.Client.Shared.Resources.LiveCaptionClientResultStringResource.ResourceManager.GetString(mainCommonResultCode.ToString())

            End If


            ' With no resource text, the caller's raw message is returned as is.
            If (String.IsNullOrWhiteSpace(msg)) Then
                Return resultMessage

            Else
                ' A raw message that fails the safety check is kept out: the localized text is
                ' returned without the detail line.
                If hideUnsafeMessage AndAlso Not LocalizationHelper.IsMessageSafe(resultMessage) Then
                    Return msg
                End If

                ' The detail line formats the raw message into the DetailedMessage resource and
                ' joins it after a newline.
                If includeDetailedMessage Then
                    msg = String.Concat(msg, Environment.NewLine, StringHelper.SafeStringFormat(Global.BridaTix.Client.Shared.BridaTix.Client.Shared.Resources.LiveCaptionClientResultStringResource.DetailedMessage, resultMessage))

                End If

                Return msg
            End If
        Catch ex As Exception
            ' Any exception during lookup or formatting also yields the raw message.
            Return resultMessage
        End Try


    End Function

End Class
