' Stand-in for the VisioForge video-capture SDK, a device SDK that is not rebuilt here: only the
' types and members that 001's dialogs use, so their code runs. It captures nothing. The devices
' it reports are the ones listed in the text file named by the environment variable
' VISIOFORGE_STANDIN_DEVICES, one device a line, fields separated by "|":
'   video|<name>|<format>;<format>;...|<frame rate>;<frame rate>;...
'   audio|<name>|<format>;<format>;...|<True when the device has a settings dialog>
'   decklink|<name>
' Blank lines and lines starting with "#" are skipped. Without the file there are no devices.
Imports System.Windows.Controls
Imports VisioForge.Types
Imports VisioForge.Types.Sources
Imports VisioForge.Types.VideoEffects

Namespace VisioForge.Controls.UI.WPF

    Public Class VideoCapture
        Inherits UserControl

        Private ReadOnly _additionalAudioDevices As New List(Of String)
        Private ReadOnly _effects As New List(Of IVFVideoEffect)

        Public Sub New()
            Video_CaptureDevicesInfo = New List(Of VideoCaptureDeviceInfo)
            Audio_CaptureDevicesInfo = New List(Of AudioCaptureDeviceInfo)
            Decklink_CaptureDevices = New List(Of DecklinkDeviceInfo)
            Dim listFile As String = Environment.GetEnvironmentVariable("VISIOFORGE_STANDIN_DEVICES")
            If String.IsNullOrEmpty(listFile) OrElse Not IO.File.Exists(listFile) Then Return
            For Each line In IO.File.ReadAllLines(listFile)
                If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
                Dim fields = (line & "|||").Split("|"c)
                Dim name = fields(1).Trim()
                Select Case fields(0).Trim().ToLower()
                    Case "video"
                        Video_CaptureDevicesInfo.Add(New VideoCaptureDeviceInfo With {.Name = name, .VideoFormats = SplitList(fields(2)), .VideoFrameRates = SplitList(fields(3))})
                    Case "audio"
                        Audio_CaptureDevicesInfo.Add(New AudioCaptureDeviceInfo With {.Name = name, .Formats = SplitList(fields(2)), .DialogDefault = fields(3).Trim().ToLower() = "true"})
                    Case "decklink"
                        Decklink_CaptureDevices.Add(New DecklinkDeviceInfo With {.Name = name})
                End Select
            Next
        End Sub

        Private Shared Function SplitList(text As String) As List(Of String)
            Return text.Split(";"c).Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToList()
        End Function

        ''' <summary>Keeps what it is given; it unlocks nothing and checks nothing.</summary>
        Public Sub SetLicenseKey(key As String, userName As String, email As String)
            _licenseKey = key
            _licenseUserName = userName
            _licenseEmail = email
        End Sub

        Private _licenseKey, _licenseUserName, _licenseEmail As String

        Public ReadOnly Property Video_CaptureDevicesInfo As List(Of VideoCaptureDeviceInfo)
        Public ReadOnly Property Audio_CaptureDevicesInfo As List(Of AudioCaptureDeviceInfo)
        Public ReadOnly Property Decklink_CaptureDevices As List(Of DecklinkDeviceInfo)

        Public Property Audio_CaptureDevice As String = ""
        Public Property Audio_CaptureDevice_Format As String = ""
        Public Property Audio_RecordAudio As Boolean
        Public Property Audio_PlayAudio As Boolean

        Public Sub Additional_Audio_CaptureDevice_Clear()
            _additionalAudioDevices.Clear()
        End Sub

        Public Sub Additional_Audio_CaptureDevice_Add(deviceName As String)
            _additionalAudioDevices.Add(deviceName)
        End Sub

        Public Property Video_CaptureDevice As String = ""
        Public Property Video_CaptureFormat As String = ""
        Public Property Video_CaptureFormat_UseBest As Boolean
        Public Property Video_FrameRate As Double
        Public ReadOnly Property Video_Renderer As New VideoRendererSettings

        Public Property Mode As VFVideoCaptureMode
        Public Property Decklink_Source As DecklinkSourceSettings
        Public Property IP_Camera_Source As IPCameraSourceSettings

        Public Property Status As VFVideoCaptureStatus = VFVideoCaptureStatus.Free

        Public Sub Start()
            Status = VFVideoCaptureStatus.Playing
        End Sub

        Public Sub [Stop]()
            Status = VFVideoCaptureStatus.Free
        End Sub

        ''' <summary>No device here has a settings dialog, so nothing is shown.</summary>
        Public Sub Video_CaptureDevice_SettingsDialog_Show(ownerHandle As IntPtr, deviceName As String)
        End Sub

        ''' <summary>No device here has a settings dialog, so nothing is shown.</summary>
        Public Sub Audio_CaptureDevice_SettingsDialog_Show(ownerHandle As IntPtr, deviceName As String)
        End Sub

        ''' <summary>Nothing is captured, so no signal is present.</summary>
        Public Function Video_CaptureDevice_SignalPresent() As Boolean
            Return False
        End Function

        Public Property Video_Effects_Enabled As Boolean

        Public Function Video_Effects_Get(name As String) As IVFVideoEffect
            Return _effects.FirstOrDefault(Function(effect) effect.Name = name)
        End Function

        Public Sub Video_Effects_Add(effect As IVFVideoEffect)
            _effects.Add(effect)
        End Sub

    End Class

End Namespace
