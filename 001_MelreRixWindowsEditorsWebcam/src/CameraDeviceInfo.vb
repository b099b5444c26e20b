' Holds user-chosen capture settings for audio inputs and local video devices, and turns their
' free-text format strings into numbers and sizes. AudioInputDeviceInfo reparses its format string
' whenever a non-blank one is assigned, which refreshes the channel count, bit depth, sample rate
' and data type. Its display names prefer a name the user assigned. Otherwise they derive one from
' the device name, showing a localized system-audio label for one fixed device name.
' LocalCameraDeviceInfo extends the abstract CameraDeviceInfo base, and its VideoCaptureSize gets
' a resolution from InputFormat through a shared parser, falling back to fixed sizes.
Imports System.Windows.Forms
Imports System.Windows
Imports System.Drawing

''' <summary>
''' Pairs a device name with a system-audio flag, and the flag takes priority over the name when
''' DisplayName is built.
''' </summary>
Public Class AudioDevice
    Public Property IsSystemAudio As Boolean = False

    Public Property DeviceName As String = ""

    Public ReadOnly Property DisplayName As String
        Get
            If IsSystemAudio Then
                Return StringLocalizationResource.TEXT_SystemAudio
            Else
                ' An empty name stands for choosing no device, so the list shows the localized
                ' do-not-use label instead of a blank entry.
                If DeviceName = "" Then
                    Return StringLocalizationResource.TEXT_DoNotUse
                Else
                    Return DeviceName
                End If
            End If
        End Get
    End Property
End Class

''' <summary>
''' This is the input format option for a given audio input device(microphone/webcam). It is selected by the user based on available options
''' </summary>
Public Class AudioInputDeviceInfo

    Public Sub New()
    End Sub

    Private _displayName As String = ""
    ''' <summary>
    ''' Starts as two spaces, which count as blank, so AdditionalAudioDisplayName derives its text
    ''' until a real name is assigned.
    ''' </summary>
    Private _additionalAudioDisplayName As String = "  "


    ' Note: This property is set by the user
    ' Example:  "2 channels, 16 bits, 44.1 KHz, PCM"
    Public Property AudioDeviceName As String = ""
    Private _audioInputFormat As String = ""
    ''' <summary>
    ''' The setter reparses on every assignment. A blank string, or a missing field, leaves the
    ''' parsed values as they were, starting at 1 channel, 16 bits, 44100 Hz and PCM.
    ''' </summary>
    Public Property AudioInputFormat() As String
        Get
            Return _audioInputFormat
        End Get
        Set(value As String)
            _audioInputFormat = value
            ParseAudioInputFormat()
        End Set
    End Property

    Public Property UseBestAudioInputFormat As Boolean = False
    Public Property AdditionalAudioDeviceName As String = ""


    Public ReadOnly Property ChannelCount As Integer
        Get
            Return _channelCount
        End Get
    End Property
    Private _channelCount As Integer = 1
    Public ReadOnly Property SampleRate As Integer
        Get
            Return _sampleRate
        End Get
    End Property
    Private _sampleRate As Integer = 44100
    Public ReadOnly Property AudioDataType As String
        Get
            Return _audioDataType
        End Get
    End Property
    Private _audioDataType As String = "PCM"
    Public ReadOnly Property SampleBits As Integer
        Get
            Return _sampleBits
        End Get
    End Property
    Private _sampleBits As Integer = 16

    ''' <summary>
    ''' Splits on commas and picks each field by keyword, so field order does not matter. For "2
    ''' channels, 16 bits, 44.1 KHz, PCM" the result is 2 channels, 16 bits, 44100 Hz and data type
    ''' PCM.
    ''' </summary>
    Private Sub ParseAudioInputFormat()
        ' now parse it:
        If Not String.IsNullOrWhiteSpace(_audioInputFormat) Then
            ' split by comma
            Dim formatFields As String() = AudioInputFormat.Split(","c)
            If formatFields IsNot Nothing AndAlso formatFields.Length <> 0 Then

                ''''''''''''''''''''''''''''''''''
                ''''''  -  Parse Channel Count
                Dim fieldFound As String = (From x In formatFields Where Not String.IsNullOrWhiteSpace(x) AndAlso x.ToLower().Contains("channel") Select x).FirstOrDefault()
                If Not String.IsNullOrWhiteSpace(fieldFound) Then
                    ' The plural is stripped before the singular so "2 channels" leaves "2" rather
                    ' than "2s". Int32.TryParse writes 0 when the remainder is not a number.
                    Int32.TryParse(fieldFound.ToLower().Replace("channels", "").Replace("channel", "").Trim(), _channelCount)
                End If

                ''''''''''''''''''''''''''''''''''
                ''''''  -  Parse Sample Bits
                Dim sampleBitsField As String = (From x In formatFields Where Not String.IsNullOrWhiteSpace(x) AndAlso x.ToLower().Contains("bit") Select x).FirstOrDefault()
                If Not String.IsNullOrWhiteSpace(sampleBitsField) Then
                    ' Same stripping as the channel count: "16 bits" leaves "16", which parses to
                    ' 16.
                    Int32.TryParse(sampleBitsField.ToLower().Replace("bits", "").Replace("bit", "").Trim(), _sampleBits)
                End If

                ''''''''''''''''''''''''''''''''''
                ''''''  -  Parse Sample Rate
                Dim sampleRateField As String = (From x In formatFields Where Not String.IsNullOrWhiteSpace(x) AndAlso x.ToLower().Contains("hz") Select x).FirstOrDefault()
                If Not String.IsNullOrWhiteSpace(sampleRateField) Then
                    Dim sampleRateValue As Decimal
                    ' Invariant culture reads "44.1" with a decimal point on any locale. The field
                    ' " 44.1 KHz" lowercases to " 44.1 khz", strips to "44.1", and the kilohertz
                    ' check below scales it to 44100.
                    Decimal.TryParse(sampleRateField.ToLower().Replace("khz", "").Replace("hz", "").Trim(), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, sampleRateValue)
                    ' The match needs the space before khz, which splitting ", 44.1 KHz" on the
                    ' comma leaves in place.
                    If (sampleRateField.ToLower().Contains(" khz")) Then
                        sampleRateValue *= 1000
                    End If
                    ' CInt rounds to the nearest whole number, so 22.05 kHz gives exactly 22050.
                    _sampleRate = CInt(sampleRateValue)
                End If

                ''''''''''''''''''''''''''''''''''
                ''''''  -  Parse Audio Data Type - Don't have more options than what DirectShow gives (ie. PCM)
                ' The data type is the field that is none of the above, wherever it stands.
                Dim dataTypeField As String = (From x In formatFields Where Not x.ToLower().Contains("channel") AndAlso Not x.ToLower().Contains("bit") AndAlso Not x.ToLower().Contains("hz") Select x).FirstOrDefault()
                ' When every field matched a keyword, the first field is used instead, so "1
                ' channel" alone gives the data type "1 channel".
                _audioDataType = If(dataTypeField, formatFields.First()).Trim()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Any device name that contains the system-audio marker prints as "SystemAudio". The format
    ''' string prints as assigned, not as parsed.
    ''' </summary>
    Public Function ToString() As String
        Return String.Format("AudioDeviceName={0}, AudioInputFormat={1}, AdditionalAudioDeviceName={2}", _
                             If(AudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AudioDeviceName), _
                             Me.AudioInputFormat, _
                             If(AdditionalAudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AdditionalAudioDeviceName))
    End Function

    ''' <summary>
    ''' A user-assigned name comes first. Otherwise the fixed system-audio device shows the
    ''' localized label, and any other device shows its raw name.
    ''' </summary>
    Public Property DisplayName As String
        Get
            If Not String.IsNullOrWhiteSpace(_displayName) Then
                Return _displayName
            Else
                If IsSystemAudioDevice Then
                    Return StringLocalizationResource.TEXT_SystemAudio  '' "System Audio"
                End If
                Return Me.AudioDeviceName
            End If
        End Get
        Set(value As String)
            ' sets user input: 
            Me._displayName = value
        End Set
    End Property

    ''' <summary>
    ''' Lets callers tell a name the user chose apart from one that DisplayName derived.
    ''' </summary>
    Public ReadOnly Property IsDisplayNameAssigned As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(_displayName)
        End Get
    End Property

    Public Property AdditionalAudioDisplayName As String
        Get
            If Not String.IsNullOrWhiteSpace(_additionalAudioDisplayName) Then
                Return _additionalAudioDisplayName
            Else
                ' Same fallback as DisplayName, applied to the second device name.
                If IsSystemAudioDeviceName(AdditionalAudioDeviceName) Then
                    Return StringLocalizationResource.TEXT_SystemAudio  '' "System Audio"
                End If
                Return Me.AdditionalAudioDeviceName
            End If
        End Get
        Set(value As String)
            ' sets user input: 
            Me._additionalAudioDisplayName = value
        End Set
    End Property

    Public ReadOnly Property IsSystemAudioDevice As Boolean
        Get
            Return IsSystemAudioDeviceName(AudioDeviceName)
        End Get
    End Property

    Public ReadOnly Property IsAdditionalSystemAudioDevice As Boolean
        Get
            Return IsSystemAudioDeviceName(AdditionalAudioDeviceName)
        End Get
    End Property

    Public ReadOnly Property HasSystemAudioDevice As Boolean
        Get
            Return IsSystemAudioDevice OrElse IsAdditionalSystemAudioDevice
        End Get
    End Property

    ''' <summary>
    ''' Matching ignores case but requires the whole name, while the log methods mask any name that
    ''' merely contains the marker.
    ''' </summary>
    Private Function IsSystemAudioDeviceName(ByVal deviceName As String) As Boolean
        If Not String.IsNullOrWhiteSpace(deviceName) AndAlso deviceName.ToLower() = "visioforge what you hear source" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Two entries match on the exact device name and on the format string compared without case.
    ''' Display names, the additional device and the best-format flag play no part.
    ''' </summary>
    Public Function Equals(obj As AudioInputDeviceInfo) As Boolean
        If Object.ReferenceEquals(Me, obj) Then
            Return True
        End If
        If AudioDeviceName = obj.AudioDeviceName AndAlso Me.AudioInputFormat.ToLower() = obj.AudioInputFormat.ToLower() Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Used for logging, so no sensitive data is exposed
    ''' </summary>
    ''' <returns></returns>
    Public Function GetSafeLogData() As String
        ' ****Note**** - Any sensitive data must be changed for safe log so no sensitive data is shown
        Return String.Format("AudioDeviceName={0}, AudioInputFormat={1}, AdditionalAudioDeviceName={2}", _
                             If(AudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AudioDeviceName), _
                             Me.AudioInputFormat, _
                             If(AdditionalAudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AdditionalAudioDeviceName))
    End Function

End Class

''' <summary>
''' Lighter weight purpose of IAudioOrVideoDeviceInfo
''' </summary>
Public MustInherit Class CameraDeviceInfo

    ''' <summary>
    ''' Protected so each subclass constructor can set its own source type, which is read back
    ''' through CameraSourceType.
    ''' </summary>
    Protected _cameraSourceType As EnumCameraSourceType = EnumCameraSourceType.Local

    Public ReadOnly Property CameraSourceType As EnumCameraSourceType
        Get
            Return _cameraSourceType
        End Get
    End Property

    ''' <summary>
    ''' Each subclass supplies the string that identifies its video input. The local subclass
    ''' returns its device name.
    ''' </summary>
    Public MustOverride ReadOnly Property VideoInputSource As String

    Public MustOverride Property DisplayName As String

    Public MustOverride Function GetSafeLogData() As String

    Public Property AudioInputEnabled As Boolean = False

    ' https://support.microsoft.com/en-us/kb/812962
    Public Property IsFlippedHorizontally As Boolean = False

    ' https://msdn.microsoft.com/en-us/library/windows/desktop/ms447823(v=vs.85).aspx
    Public Property IsFlippedVertically As Boolean = False
End Class

''' <summary>
''' Settings for a camera on this machine. Here the audio choices are plain strings and are never
''' parsed.
''' </summary>
Public Class LocalCameraDeviceInfo
    Inherits CameraDeviceInfo


    Public Sub New()
        Me._cameraSourceType = EnumCameraSourceType.Local
    End Sub

    Private _displayName As String = ""

    ' Note: This property is set by the user
    Public Property DeviceName As String = ""
    Public Property InputFormat As String = ""
    ''' <summary>
    ''' Stays at 15 frames per second until a format with its own rate is assigned.
    ''' </summary>
    Public Property FrameRate As Double = 15

    Public Property AudioDeviceName As String = ""
    Public Property AudioInputFormat As String = ""
    Public Property UseBestAudioInputFormat As Boolean = False
    Public Property AdditionalAudioDeviceName As String = ""

    ''' <summary>
    ''' Builds the same text as GetSafeLogData, with system-audio device names masked as
    ''' "SystemAudio".
    ''' </summary>
    Public Function ToString() As String
        Return String.Format("DeviceName={0}, InputFormat={1}, FrameRate={2}, AudioDeviceName={3}, AudioInputFormat={4}, AdditionalAudioDeviceName={5}", _
                             Me.DeviceName, Me.InputFormat, Me.FrameRate.ToString(), If(AudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AudioDeviceName), _
                             Me.AudioInputFormat, If(AdditionalAudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AdditionalAudioDeviceName))
    End Function

    Public Overrides ReadOnly Property VideoInputSource As String
        Get
            Return Me.DeviceName
        End Get
    End Property


    ''' <summary>
    ''' A user-assigned name comes first, then "Screen Recording" for the screen-capture device,
    ''' then the device name itself.
    ''' </summary>
    Public Overrides Property DisplayName As String
        Get
            If Not String.IsNullOrWhiteSpace(_displayName) Then
                Return _displayName
            Else
                If IsScreenCaptureDevice Then
                    Return "Screen Recording"
                End If
                Return Me.VideoInputSource
            End If
        End Get
        Set(value As String)
            ' sets user input: 
            Me._displayName = value
        End Set
    End Property


    Public ReadOnly Property IsScreenCaptureDevice As Boolean
        Get
            ' The comparison is exact and case-sensitive.
            If (Me.DeviceName = "screen-capture-recorder") Then
                Return True
            End If
            Return False
        End Get
    End Property


    ''' <summary>
    ''' With no format, a screen capture takes the primary screen's pixel bounds, and any other
    ''' device is assumed to be 1280x720.
    ''' </summary>
    Public ReadOnly Property VideoCaptureSize As System.Windows.Size
        Get
            If InputFormat Is Nothing OrElse InputFormat = "" Then
                If IsScreenCaptureDevice Then
                    Return New System.Windows.Size(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
                Else   ' don't see what else to do other than guess
                    Return New System.Windows.Size(1280, 720)
                End If
            Else
                Dim sizeParsed As System.Windows.Size = GetVideoCaptureSizeFromInputFormatString(InputFormat)
                ' Nothing from the parser arrives as a zero size, so an unparsable format and a
                ' parsed "0x0" both fall back to 1280x720.
                If sizeParsed = Nothing Then
                    Return New System.Windows.Size(1280, 720)
                Else
                    Return sizeParsed
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Parse string for 640x480
    ''' Ex: 1280 × 720, 30 fps || 640 x 480 24-bit Bitmap
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    Public Shared Function GetVideoCaptureSizeFromInputFormatString(str As String) As System.Windows.Size
        ' "1280 × 720" and "640 x 480" are first joined to "1280x720" and "640x480". Then only the
        ' first token before any comma or space is kept. "1280x720, 30 fps" becomes "1280x720".
        str = str.Replace("×", "x").Replace(" x ", "x")
        If str.Contains(",") OrElse str.Contains(" ") Then
            ' For example, "640 x 480 24-bit Bitmap" becomes "640x480 24-bit Bitmap" and then
            ' "640x480".
            str = str.Split(","c, " "c)(0).Trim()
        End If

        Dim resolutionArray As String() = str.Split("x"c)
        ' Anything other than exactly one x, such as "1280x720x3" or "HD", gives Nothing.
        If resolutionArray.Length <> 2 Then
            Return Nothing
        End If

        Dim resWidth As Integer = 640
        Dim resHeight As Integer = 480
        ' TryParse overwrites the 640 and 480 starting values and writes 0 when a side is not a
        ' number, so "abcx480" gives 0 by 480.
        Int32.TryParse(resolutionArray(0).Trim(), resWidth)
        Int32.TryParse(resolutionArray(1).Trim(), resHeight)
        Return New System.Windows.Size(resWidth, resHeight)
    End Function

    ''' <summary>
    ''' Parse string for 640x480
    ''' Ex: 1280 × 720, 30 fps || 640 x 480 24-bit Bitmap
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    Public Shared Function GetVideoCaptureDrawingSizeFromInputFormatString(str As String) As System.Drawing.Size
        ' The System.Drawing twin of the method above. Keep both parsers in step. Here Nothing
        ' yields Size.Empty.
        ' "1280 × 720" and "640 x 480" are first joined to "1280x720" and "640x480".
        str = str.Replace("×", "x").Replace(" x ", "x")
        If str.Contains(",") OrElse str.Contains(" ") Then
            str = str.Split(","c, " "c)(0).Trim()
        End If

        Dim resolutionArray As String() = str.Split("x"c)
        If resolutionArray.Length <> 2 Then
            Return Nothing
        End If

        Dim resWidth As Integer = 640
        Dim resHeight As Integer = 480
        ' Same rule as the parser above: a side that is not a number becomes 0.
        Int32.TryParse(resolutionArray(0).Trim(), resWidth)
        Int32.TryParse(resolutionArray(1).Trim(), resHeight)
        Return New System.Drawing.Size(resWidth, resHeight)
    End Function

    Public Function Equals(obj As LocalCameraDeviceInfo) As Boolean
        If Object.ReferenceEquals(Me, obj) Then
            Return True
        End If
        ' Frame rates count as equal within 0.0001 to absorb floating-point rounding. The device
        ' name must match exactly, while the format is compared without case.
        If DeviceName = obj.DeviceName AndAlso Me.InputFormat.ToLower() = obj.InputFormat.ToLower() AndAlso Math.Abs(FrameRate - obj.FrameRate) < 0.0001 Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Used for logging, so no sensitive data is exposed
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetSafeLogData() As String
        ' ****Note**** - Any sensitive data must be changed for safe log so no sensitive data is shown
        Return String.Format("DeviceName={0}, InputFormat={1}, FrameRate={2}, AudioDeviceName={3}, AudioInputFormat={4}, AdditionalAudioDeviceName={5}", _
                             Me.DeviceName, _
                             Me.InputFormat, _
                             Me.FrameRate.ToString(), _
                             If(AudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AudioDeviceName), _
                             Me.AudioInputFormat, _
                             If(AdditionalAudioDeviceName.ToLower().Contains("visioforge"), "SystemAudio", AdditionalAudioDeviceName))
    End Function

End Class
