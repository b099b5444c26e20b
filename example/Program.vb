Imports System.Globalization
Imports System.Threading

''' <summary>
''' Calls each part's public entry as a calling program would and prints what comes back.
''' </summary>
Module Program

    ''' <summary>
    ''' Each line gives a command, its inputs in order and, in parentheses, the part it calls; the
    ''' text goes to standard error when no command or an unknown one is given.
    ''' </summary>
    Private ReadOnly Usage As String = String.Join(Environment.NewLine, {
        "usage: ClientSuiteExample COMMAND INPUT...",
        "  params TEXT                                        parse a parameter string (002)",
        "  server-name NAME NAME_EN DEFAULT_CULTURE UI_CULTURE  localized server name (003)",
        "  preset SOURCE_HEIGHT HEIGHT_LIMIT                  encoding preset string (005)",
        "  result CODE MESSAGE CULTURE                        localized result text (007)",
        "  voice NAME LOCALE                                  voice display names (009)",
        "  audio-format TEXT                                  parse an audio input format (001)",
        "  webcam                                             show the webcam dialog (001; WPF, Windows only)",
        "  audio-input                                        show the audio input dialog (001; WPF, Windows only)"})

    ''' <summary>
    ''' Returns the process exit code: 0 after a command has printed its output, 1 when an input is
    ''' missing, the command is unknown or a dialog could not be shown.
    ''' </summary>
    Function Main(args As String()) As Integer
        If args.Length = 0 Then Return Fail(Usage)
        Select Case args(0)
            Case "params"
                If args.Length < 2 Then Return Fail("params: TEXT is missing")
                ' The text is handed over through ParameterString; the loop prints each entry's
                ' name and value, and the last line prints ParameterString as read back from the
                ' collection.
                Dim parameters As New MelreRix.Windows.License.Client.Shared.ParameterCollection With {.ParameterString = args(1)}
                For Each p In parameters
                    Console.WriteLine("{0} = {1}", p.Name, p.Value)
                Next
                Console.WriteLine(parameters.ParameterString)
            Case "server-name"
                Dim names = {"NAME", "NAME_EN", "DEFAULT_CULTURE", "UI_CULTURE"}
                ' names(args.Length - 1) is the first missing input: "server-name A B" has Length
                ' 3 and reports names(2), DEFAULT_CULTURE.
                If args.Length < 5 Then Return Fail("server-name: " & names(args.Length - 1) & " is missing")
                ' The fourth input becomes this thread's UI culture before the server is built, so
                ' the name lookup below runs under it.
                Thread.CurrentThread.CurrentUICulture = New CultureInfo(args(4))
                Dim server As New MelreRix.Windows.License.Client.UIAdapters.Base.ServerInfo With {.Name = args(1), .Name_En = args(2), .DefaultCultureName = args(3)}
                Console.WriteLine(server.GetLocalizedServerName())
            Case "preset"
                If args.Length < 2 Then Return Fail("preset: SOURCE_HEIGHT is missing")
                If args.Length < 3 Then Return Fail("preset: HEIGHT_LIMIT is missing")
                ' Note the swap: the second input, HEIGHT_LIMIT, goes into the rule, while the
                ' first, SOURCE_HEIGHT, is passed to the call.
                Dim rule As New MelreRix.Windows.Editors.Encoder.EncodingRule.QualityEncodingRule With {.VideoHeightLimit = CInt(args(2))}
                Console.WriteLine(rule.GenerateEncodingPresetString(CInt(args(1))))
            Case "result"
                Dim names = {"CODE", "MESSAGE", "CULTURE"}
                ' Same indexing as above: "result 5" has Length 2 and reports names(1), MESSAGE.
                If args.Length < 4 Then Return Fail("result: " & names(args.Length - 1) & " is missing")
                Console.WriteLine(BridaTix.Client.Shared.ResultMessageHelper.GetLocalizedResultText(CInt(args(1)), args(2), True, True, BridaTix.Client.Shared.ResultMessageHelper.CreateCutureInfo(args(3), "en")))
            Case "voice"
                If args.Length < 2 Then Return Fail("voice: NAME is missing")
                If args.Length < 3 Then Return Fail("voice: LOCALE is missing")
                Dim voice As New MelreRix.Universal.Voice.Shared.VoiceInfo With {.Name = args(1), .Locale = args(2)}
                Console.WriteLine(voice.DisplayName)
                Console.WriteLine(voice.DisplayNameWithCulture)
            Case "audio-format"
                If args.Length < 2 Then Return Fail("audio-format: TEXT is missing")
                ' The setter of AudioInputFormat parses the text, so the values can be read right
                ' after. "2 channels, 16 bits, 44.1 KHz, PCM" prints 2, 44100, 16 and PCM; fields
                ' missing from the text print 1, 44100, 16 and PCM.
                Dim info As New MelreRix.Windows.Editors.Webcam.AudioInputDeviceInfo With {.AudioInputFormat = args(1)}
                Console.WriteLine("channels = {0}", info.ChannelCount)
                Console.WriteLine("sample rate = {0}", info.SampleRate)
                Console.WriteLine("bits = {0}", info.SampleBits)
                Console.WriteLine("data type = {0}", info.AudioDataType)
            Case "webcam", "audio-input"
                ' The first branch is wrapped in New Func so that If has a delegate type to
                ' convert the AddressOf in the second branch to.
                Dim shown As String = ShowOnStaThread(If(args(0) = "webcam", New Func(Of String)(AddressOf ShowWebcamDialog), AddressOf ShowAudioInputDialog))
                ' Nothing means the dialog threw; the reason was already written to standard error
                ' on the dialog thread.
                If shown Is Nothing Then Return 1
                Console.WriteLine(shown)
            Case Else
                Return Fail(Usage)
        End Select
        Return 0
    End Function

    Private Function Fail(message As String) As Integer
        Console.Error.WriteLine(message)
        Return 1
    End Function

    ''' <summary>
    ''' WPF windows need a single-threaded apartment, as in a host application. Returns Nothing
    ''' where WPF can't run.
    ''' </summary>
    Private Function ShowOnStaThread(show As Func(Of String)) As String
        Dim result As String = Nothing
        ' The lambda writes the captured result variable, which the caller reads only after Join.
        Dim ui As New Thread(Sub()
                                 Try
                                     result = show()
                                 Catch ex As Exception
                                     Console.Error.WriteLine("WPF can't run here (it needs Windows): " & ex.Message)
                                 End Try
                             End Sub)
        ' The apartment state can only be set before Start.
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ' Join blocks until the dialog closes and the thread ends, so result holds its final
        ' value.
        ui.Join()
        Return result
    End Function

    Private Function ShowWebcamDialog() As String
        Dim dialog As New MelreRix.Windows.Editors.Webcam.SelectWebcamDialog(New List(Of String), True) With {.ParentAppID = "ClientSuiteExample"}
        ' ShowDialog returns a nullable Boolean; comparing it to True is not True for either False
        ' or Nothing, so only an accepted dialog reports the selection, through its masked log
        ' text.
        If dialog.ShowDialog() = True Then Return dialog.SelectedCamera.GetSafeLogData()
        Return "cancelled"
    End Function

    Private Function ShowAudioInputDialog() As String
        Dim dialog As New MelreRix.Windows.Editors.Webcam.SelectAudioInputDeviceDialog() With {.ParentAppID = "ClientSuiteExample"}
        ' As for the webcam dialog, a closed or cancelled dialog prints "cancelled" instead of the
        ' selection.
        If dialog.ShowDialog() = True Then Return dialog.SelectedAudioInputDevice.GetSafeLogData()
        Return "cancelled"
    End Function

End Module
