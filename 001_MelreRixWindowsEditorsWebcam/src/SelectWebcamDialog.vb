' Lets the user choose a video source, either a local capture device with its format, frame rate
' and audio inputs, or a network camera given by streaming URL, engine type and credentials. Two
' VisioForge VideoCapture controls, one per tab, are created after the window loads. They list the
' devices and also show the live previews. Each combo's selection handler pushes the choice into
' the local control and rebuilds the combos that depend on it. On OK the UI is checked, the
' choices are copied into info objects that SelectedCamera exposes, and a local choice is written
' to the per-user registry so the next opening can preselect it. Network settings can also be
' saved to and loaded from encrypted preset files.
Imports Microsoft.Win32
Imports System.Collections.ObjectModel
Imports VisioForge.Types
Imports VisioForge.Types.Sources
Imports VisioForge.Controls.UI.WPF
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Shapes
Imports MelreRix.Windows.Editors.Webcam.DarkCryptoLib.AES

Partial Public Class SelectWebcamDialog
    ''' <summary>
    ''' Names of capture devices that report no video formats; for these the device-changed handler
    ''' adds two fixed RGB formats so the format combo is not left empty.
    ''' </summary>
    Private ReadOnly CONST_specialVideoCaptureDeviceList As New List(Of String) From {"GoPro Webcam"}
    ''' <summary>
    ''' Device names the caller already uses, also used for streaming URLs; they are hidden from the
    ''' local list and rejected as network URLs. If a constructor passes Nothing, every enumerated
    ''' device is listed, including those IsFilteredVideoDevice would hide.
    ''' </summary>
    Private _excludeVideoDevices As New List(Of String)
    ''' <summary>
    ''' Audio device names to leave out of the audio combo; Nothing means none are left out.
    ''' </summary>
    Private _excludeAudioDevices As New List(Of String)
    Private _audioInputAllowed As Boolean = False
    Private _localCameraOnlyAllowed As Boolean = False
    ''' <summary>
    ''' Results built in btnOK_Click; SelectedCamera returns one of them depending on
    ''' _cameraSourceType, and Cancel clears the local one.
    ''' </summary>
    Private _localCameraDevice As LocalCameraDeviceInfo = Nothing
    Private _networkCameraDevice As NetworkCameraDeviceInfo = Nothing
    ''' <summary>
    ''' Set when either preview starts and cleared when it stops.
    ''' </summary>
    Private _isWebcamPreviewStarted As Boolean = False

    ''' <summary>
    ''' Follows the selected tab through tabCamera_SelectionChanged and decides which check CheckUI
    ''' runs, which info SelectedCamera returns and whether OK saves the local choice.
    ''' </summary>
    Private _cameraSourceType As EnumCameraSourceType = EnumCameraSourceType.Local

    ''' <summary>
    ''' Bound as ItemsSource of the video combo; filled and sorted in InitializeUIForLocalCamera.
    ''' </summary>
    Private _videoDevices As New VideoDeviceCollection
    ''' <summary>
    ''' All usable audio inputs; bound to the main audio combo and also the source from which the
    ''' additional-audio list is rebuilt each time the main device changes.
    ''' </summary>
    Private _audioDevices As New ObservableCollection(Of AudioDevice)

    ''' <summary>
    ''' Created in InitializeUIForLocalCamera and hosted in the local preview panel; it also lists
    ''' devices and formats, so the selection handlers that use it assume initialization has already
    ''' run.
    ''' </summary>
    Private WithEvents localVideoCapture As VisioForge.Controls.UI.WPF.VideoCapture = Nothing
    ''' <summary>
    ''' Network-tab counterpart, created in InitializeUIForNetworkCamera and used only for the IP
    ''' camera preview.
    ''' </summary>
    Private WithEvents networkVideoCapture As VisioForge.Controls.UI.WPF.VideoCapture = Nothing

    ''' <summary>
    ''' Settings read from the registry when the UI is initialized; used only to preselect device,
    ''' formats, frame rate and audio inputs in the combos.
    ''' </summary>
    Private _lastLocalCameraInfo As LocalCameraDeviceInfo = Nothing

    ''' <summary>
    ''' Base constructor called by every overload; it builds the XAML tree first, so the named
    ''' controls exist before the overloads touch them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Me.Icon = Nothing
    End Sub

    ''' <summary>
    ''' Local tab preselected and audio input turned off, which puts the layout in its
    ''' audio-disabled visual state and unchecks audio recording.
    ''' </summary>
    Public Sub New(excludeVideoDevices As List(Of String))
        Me.New()
        _excludeVideoDevices = excludeVideoDevices
        tabitemLocal.IsSelected = True
        Me.AudioInputAllowed = False
    End Sub

    ''' <summary>
    ''' Same as above, but the caller decides whether the audio section is shown.
    ''' </summary>
    Public Sub New(excludeVideoDevices As List(Of String), audioInputAllowed As Boolean)
        Me.New()
        _excludeVideoDevices = excludeVideoDevices
        tabitemLocal.IsSelected = True
        Me.AudioInputAllowed = audioInputAllowed
    End Sub

    ''' <summary>
    ''' Adds a list of audio device names to hide from the audio combo.
    ''' </summary>
    Public Sub New(excludeVideoDevices As List(Of String), excludeAudioDevices As List(Of String), audioInputAllowed As Boolean)
        Me.New()
        _excludeVideoDevices = excludeVideoDevices
        _excludeAudioDevices = excludeAudioDevices
        tabitemLocal.IsSelected = True
        Me.AudioInputAllowed = audioInputAllowed
    End Sub
    ''' <summary>
    ''' Setting localCameraOnlyAllowed here also moves the layout into the visual state that shows
    ''' or hides the network options.
    ''' </summary>
    Public Sub New(excludeVideoDevices As List(Of String), excludeAudioDevices As List(Of String), audioInputAllowed As Boolean, localCameraOnlyAllowed As Boolean)
        Me.New()
        _excludeVideoDevices = excludeVideoDevices
        _excludeAudioDevices = excludeAudioDevices
        tabitemLocal.IsSelected = True
        Me.AudioInputAllowed = audioInputAllowed
        Me.localCameraOnlyAllowed = localCameraOnlyAllowed
    End Sub

    'Application ID / Prodcuct name / Module Name (as define in VersionInfo.vb)
    Private _ParentAppID As String = "Default"
    ''' <summary>
    ''' Used as the registry value name under which the last local camera is saved and loaded, so
    ''' each host keeps its own recent choice; it must be set before the dialog loads for the lookup
    ''' to use it.
    ''' </summary>
    Public Property ParentAppID() As String
        Get
            Return Me._ParentAppID
        End Get
        Set(ByVal value As String)
            Me._ParentAppID = value
        End Set
    End Property

    ''' <summary>
    ''' Preset folder under the user's roaming application data; SaveIPCamPreset creates it on
    ''' demand and the preset picker is opened on it.
    ''' </summary>
    Private _IPCamPresetFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "MelreRix Clients\Data\IPCamPresets")
    Public Property IPCamPresetFolder() As String
        Get
            Return Me._IPCamPresetFolder
        End Get
        Set(ByVal value As String)
            Me._IPCamPresetFolder = value
        End Set
    End Property


    ''' <summary>
    ''' Tab that was active when the dialog closed, since the tab handler updates the field on every
    ''' switch.
    ''' </summary>
    Public ReadOnly Property SelectedCameraSourceType As EnumCameraSourceType
        Get
            Return _cameraSourceType
        End Get
    End Property

    ''' <summary>
    ''' Read after the dialog closes. The local info is Nothing after Cancel or when no local device
    ''' was selected. The network info is rebuilt on every OK, whichever tab is active.
    ''' </summary>
    Public ReadOnly Property SelectedCamera As CameraDeviceInfo
        Get
            If _cameraSourceType = EnumCameraSourceType.Network Then
                Return _networkCameraDevice
            Else
                Return _localCameraDevice
            End If
        End Get
    End Property

    ''' <summary>
    ''' The setter switches the layout's visual state and mirrors the value into the recording
    ''' checkbox. That checkbox's Checked and Unchecked handlers in turn enable or disable
    ''' play-audio.
    ''' </summary>
    Public Property AudioInputAllowed As Boolean
        Get
            Return _audioInputAllowed
        End Get
        Set(value As Boolean)
            _audioInputAllowed = value
            If _audioInputAllowed Then
                VisualStateManager.GoToElementState(LayoutRoot, "AudioInputAllowedState", False)
            Else
                VisualStateManager.GoToElementState(LayoutRoot, "AudioInputDisabledState", False)
            End If

            chkEnableAudioRecording.IsChecked = _audioInputAllowed
        End Set
    End Property


    ''' <summary>
    ''' The setter only switches the visual state; nothing else in this class reads the flag.
    ''' </summary>
    Public Property localCameraOnlyAllowed As Boolean
        Get
            Return _localCameraOnlyAllowed
        End Get
        Set(value As Boolean)
            _localCameraOnlyAllowed = value
            If _localCameraOnlyAllowed Then
                VisualStateManager.GoToElementState(LayoutRoot, "LocalCameraOnlySupportedState", False)
            Else
                VisualStateManager.GoToElementState(LayoutRoot, "AllCameraSupportedState", False)
            End If
        End Set
    End Property

    'default:false
    'a flag that represents whether simultaneous audio recording and playback are active or not
    Private _SystemAudioMixingEnabled As Boolean = False
    ''' <summary>
    ''' When True, CheckUI_LocalCamera skips the check that forbids combining a system-audio source
    ''' with another named input.
    ''' </summary>
    Public Property SystemAudioMixingEnabled As Boolean
        Get
            Return _SystemAudioMixingEnabled
        End Get
        Set(value As Boolean)
            _SystemAudioMixingEnabled = value
        End Set
    End Property

    'default:false
    'a flag that represents whether Screent-Capture-Recorder Device is Allowed or not
    Private _ScreenCaptureDeviceAllowed As Boolean = False
    ''' <summary>
    ''' Read by IsFilteredVideoDevice while the local list is built, so it must be set before the
    ''' dialog loads to take effect.
    ''' </summary>
    Public Property ScreenCaptureDeviceAllowed As Boolean
        Get
            Return _ScreenCaptureDeviceAllowed
        End Get
        Set(value As Boolean)
            _ScreenCaptureDeviceAllowed = value
        End Set
    End Property


    Private _WebcamDisplayMode As EnumWebcamDisplayMode = EnumWebcamDisplayMode.WPF
    ''' <summary>
    ''' Chooses the renderer used when a preview starts; any value other than Direct2D falls back to
    ''' WPF.
    ''' </summary>
    Public Property WebcamDisplayMode As EnumWebcamDisplayMode
        Get
            Return _WebcamDisplayMode
        End Get
        Set(value As EnumWebcamDisplayMode)
            _WebcamDisplayMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the busy state and then delays the real device setup by one 100 ms timer tick, so the
    ''' window can render first. If setup reports failure, the dialog closes with a False result.
    ''' </summary>
    Private Sub SelectWebcamDialog_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.Title = UILocalizationResource.Title_SelectWebcam

        ' Only the busy state is animated; the other states are set without transitions.
        VisualStateManager.GoToElementState(LayoutRoot, "Busy", True)
        VisualStateManager.GoToElementState(LayoutRoot, "WebcamPreviewStopped", False)

        If _audioInputAllowed Then
            VisualStateManager.GoToElementState(LayoutRoot, "AudioInputAllowedState", False)
        Else
            VisualStateManager.GoToElementState(LayoutRoot, "AudioInputDisabledState", False)
        End If

        Dim timer As New System.Windows.Threading.DispatcherTimer With {
            .Interval = TimeSpan.FromMilliseconds(100)
        }
        ' The timer stops itself on its first tick, so InitializeUI runs once per load.
        AddHandler timer.Tick, Sub()
                                   timer.Stop()

                                   If (Not InitializeUI()) Then
                                       Me.DialogResult = False
                                       Me.Close()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Loads the remembered local camera before building the lists, because the combo setup uses it
    ''' to preselect. If no local device is available, the local tab is removed and the network tab
    ''' selected; the network side is set up in either case.
    ''' </summary>
    Private Function InitializeUI() As Boolean
        _lastLocalCameraInfo = LoadLastLocalCameraInfo()

        If Not InitializeUIForLocalCamera() Then
            ' Selecting the network tab also switches _cameraSourceType to Network through the tab
            ' handler.
            tabitemLocal.IsEnabled = False
            tabitemNetwork.IsSelected = True
            tabCamera.Items.Remove(tabitemLocal)
        Else
            tabitemLocal.IsSelected = True
        End If

        InitializeUIForNetworkCamera()

        Return True
    End Function

    ''' <summary>
    ''' Creates the local capture control with audio capture and playback off, then fills the video
    ''' and audio combos, and returns False when no video device is left after filtering. Setting
    ''' SelectedItem or SelectedIndex fires the SelectionChanged handlers, which load formats and
    ''' frame rates for that device, so video is fully set up before audio.
    ''' </summary>
    Private Function InitializeUIForLocalCamera() As Boolean
        localVideoCapture = New VideoCapture()
        With localVideoCapture
            .SetLicenseKey("LICENSE-KEY-PLACEHOLDER", "Jane Doe", "jane.doe@example.com")
            .Audio_CaptureDevice = ""
            .Audio_RecordAudio = False
            .Audio_PlayAudio = False
            .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
        End With


        ' Putting the control in the panel is what shows its preview.
        Me.panelVideoPreview.Child = localVideoCapture


        _videoDevices.Clear()
        cboVideoInputDevice.ItemsSource = _videoDevices
        Me.cbVideoInputFormat.Items.Clear()

        'video device enumeration
        Dim videoDevicesList As List(Of String) = localVideoCapture.GetVideoCaptureDevices()
        For Each deviceName In videoDevicesList
            ' A device is listed when the exclusion list is Nothing, or when it is neither
            ' excluded by the caller nor filtered by IsFilteredVideoDevice.
            If _excludeVideoDevices Is Nothing OrElse (Not _excludeVideoDevices.Contains(deviceName) AndAlso Not IsFilteredVideoDevice(deviceName)) Then
                _videoDevices.Add(New VideoDevice With {.DeviceName = deviceName})
            End If
        Next
        ' Sorted ascending by DisplayName, so index 0 below is the first name alphabetically.
        _videoDevices.Sort(Of String)(Function(x) x.DisplayName, True)

        ' With nothing to show, the controls are stopped, the local result is cleared and the busy
        ' overlay is removed; InitializeUI then drops the local tab.
        If Me.cboVideoInputDevice.Items.Count <= 0 Then
            MessageBox.Show(StringLocalizationResource.Msg_NoAvailableDevices, StringLocalizationResource.TEXT_Notice)
            StopVideoCaptureControls()
            _localCameraDevice = Nothing

            Me.Dispatcher.BeginInvoke(Sub()
                                          VisualStateManager.GoToElementState(LayoutRoot, "Idle", True)

                                      End Sub)
            Return False
        End If
   
        If Me.cboVideoInputDevice.Items.Count > 0 Then
            If _lastLocalCameraInfo IsNot Nothing Then
                ' The remembered device is matched by name ignoring case; if it is no longer
                ' attached, the first entry is used.
                Dim lastLocalCamera = (From c As VideoDevice In Me.cboVideoInputDevice.Items Where c.DeviceName.ToLower = _lastLocalCameraInfo.DeviceName.ToLower).FirstOrDefault()
                If lastLocalCamera IsNot Nothing Then
                    Me.cboVideoInputDevice.SelectedItem = lastLocalCamera
                Else

                    Me.cboVideoInputDevice.SelectedIndex = 0
                End If
            Else
                Me.cboVideoInputDevice.SelectedIndex = 0
            End If
        End If

        'audio device enumeration
        Me.cboAudioInputDevice.Items.Clear()

        Dim audioDevicesList As List(Of String) = localVideoCapture.GetAudioCaptureDevices()
        ' Sorted by name, so the fallback searches below scan devices in alphabetical order.
        audioDevicesList.Sort()

        For Each deviceName In audioDevicesList
            If _excludeAudioDevices Is Nothing OrElse Not _excludeAudioDevices.Contains(deviceName) Then
                ' Of the library's own virtual audio devices, only the what-you-hear source is
                ' kept, and it is flagged as system audio; other names with that prefix are
                ' dropped. The prefix test is case-sensitive.
                If deviceName.StartsWith("VisioForge") Then
                    If deviceName.ToLower() = "visioforge what you hear source" Then
                        _audioDevices.Add(New AudioDevice With {.DeviceName = deviceName, .IsSystemAudio = True})
                    End If
                Else
                    _audioDevices.Add(New AudioDevice With {.DeviceName = deviceName, .IsSystemAudio = False})
                End If
            End If
        Next

        Me.cboAudioInputDevice.ItemsSource = _audioDevices
        ' Preselects the remembered audio device by case-insensitive name. Otherwise it takes the
        ' first entry that IsNonpreferredAudioDevice does not reject, or index 0 if all are
        ' rejected. Example: sorted [Line In (Virtual), Microphone] skips index 0 because it
        ' contains virtual and selects Microphone at index 1.
        If _audioDevices.Count > 0 Then
            If _lastLocalCameraInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastLocalCameraInfo.AudioDeviceName) Then
                Dim lastAudioDevice = (From itm As AudioDevice In Me.cboAudioInputDevice.Items Where itm.DeviceName.ToLower = _lastLocalCameraInfo.AudioDeviceName.ToLower).FirstOrDefault()
                If lastAudioDevice IsNot Nothing Then
                    Me.cboAudioInputDevice.SelectedItem = lastAudioDevice
                Else
                    ' Index 0 is set first so a device stays selected even if the loop finds no
                    ' preferred entry.
                    Me.cboAudioInputDevice.SelectedIndex = 0

                    For i As Integer = 0 To Me.cboAudioInputDevice.Items.Count - 1
                        If Not IsNonpreferredAudioDevice(Me.cboAudioInputDevice.Items.Item(i)) Then
                            Me.cboAudioInputDevice.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            Else
                Me.cboAudioInputDevice.SelectedIndex = 0

                For i As Integer = 0 To Me.cboAudioInputDevice.Items.Count - 1
                    If Not IsNonpreferredAudioDevice(Me.cboAudioInputDevice.Items.Item(i)) Then
                        Me.cboAudioInputDevice.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If

        ' Queued on the dispatcher, so the switch to Idle happens after this method and the
        ' selection handlers it triggered have returned.
        Me.Dispatcher.BeginInvoke(Sub()
                                      VisualStateManager.GoToElementState(LayoutRoot, "Idle", True)

                                  End Sub)
        Return True
    End Function

    ''' <summary>
    ''' Ranks audio devices for default selection: True means avoid. Tests run in order, so a name
    ''' that matches the first keyword is preferred even if it also contains virtual. Example: a
    ''' name with virtual returns True, and a plain USB Microphone reaches the end and returns
    ''' False. Nothing and system-audio devices are avoided.
    ''' </summary>
    Private Function IsNonpreferredAudioDevice(device As AudioDevice) As Boolean
        If device Is Nothing Then
            Return True
        End If
        Dim deviceNameLower As String = device.DeviceName.ToLower

        If deviceNameLower.Contains("cloudpoint") Then
            Return False
        ElseIf deviceNameLower.Contains("virtual") Then
            Return True
        ElseIf deviceNameLower.Contains("monster") AndAlso deviceNameLower.Contains("live") Then
            Return True
        ElseIf deviceNameLower.StartsWith("manycam") Then
            Return True
        ElseIf deviceNameLower = "visioforge what you hear source" Then
            Return True
        ElseIf device.IsSystemAudio Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Hides the library's own video sources, and the screen-capture-recorder device unless
    ''' ScreenCaptureDeviceAllowed; both comparisons are case-sensitive.
    ''' </summary>
    Private Function IsFilteredVideoDevice(deviceName As String) As Boolean
        If deviceName.StartsWith("VisioForge") Then
            Return True
        ElseIf deviceName = "screen-capture-recorder" Then
            'hide "screen-capture-recorder" if Screen Capture Device Is Not Allowed
            Return Not Me.ScreenCaptureDeviceAllowed
        End If

        Return False
    End Function
    ''' <summary>
    ''' Sets up the network preview control the same way as the local one and selects the first
    ''' engine type; always returns True.
    ''' </summary>
    Private Function InitializeUIForNetworkCamera() As Boolean

        networkVideoCapture = New VideoCapture()
        With networkVideoCapture
            .SetLicenseKey("LICENSE-KEY-PLACEHOLDER", "Jane Doe", "jane.doe@example.com")
            .Audio_CaptureDevice = ""
            .Audio_RecordAudio = False
            .Audio_PlayAudio = False
            .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
        End With

        Me.panelNetworkVideoPreview.Child = networkVideoCapture

        If Me.cboEngineType.Items.Count > 0 Then
            Me.cboEngineType.SelectedIndex = 0
        End If

        Return True
    End Function
#Region "Video Devices"

#End Region

#Region "Common"
    ''' <summary>
    ''' Chooses the check by the active tab; an unknown type is checked as local.
    ''' </summary>
    Private Function CheckUI() As Boolean
        Select Case Me._cameraSourceType
            Case EnumCameraSourceType.Local
                Return CheckUI_LocalCamera()
            Case EnumCameraSourceType.Network
                Return CheckUI_NetworkCamera()
            Case Else
                Return CheckUI_LocalCamera()
        End Select
    End Function

    ''' <summary>
    ''' Requires a selected device, and an input format unless it is a screen-capture device. It
    ''' also rejects mixing system audio with a named second input unless SystemAudioMixingEnabled.
    ''' Example: main input is what-you-hear and the additional input is a microphone, so a message
    ''' shows and it returns False; with the empty first additional entry it passes, since that name
    ''' is empty.
    ''' </summary>
    Private Function CheckUI_LocalCamera() As Boolean
        If Me.cboVideoInputDevice.SelectedItem Is Nothing Then
            MessageBox.Show(StringLocalizationResource.Msg_WebcamDeviceNotSelected, StringLocalizationResource.TEXT_Notice)
            Return False
        End If

        With CType(Me.cboVideoInputDevice.SelectedItem, VideoDevice)
            If (Not .IsScreenCaptureDevice) AndAlso String.IsNullOrWhiteSpace(Me.cbVideoInputFormat.Text) Then
                MessageBox.Show(StringLocalizationResource.Msg_WebcamInputFormatNotSelected, StringLocalizationResource.TEXT_Notice)
                Return False
            End If
        End With

        If Me.chkEnableAudioRecording.IsChecked AndAlso Me.cboAudioInputDevice.SelectedItem IsNot Nothing AndAlso Me.cboAdditionalAudioInput.SelectedItem IsNot Nothing AndAlso Not SystemAudioMixingEnabled Then
            If (CType(Me.cboAudioInputDevice.SelectedItem, AudioDevice).IsSystemAudio AndAlso Not String.IsNullOrEmpty(CType(Me.cboAdditionalAudioInput.SelectedItem, AudioDevice).DeviceName)) OrElse
                (Not String.IsNullOrEmpty(CType(Me.cboAudioInputDevice.SelectedItem, AudioDevice).DeviceName) AndAlso CType(Me.cboAdditionalAudioInput.SelectedItem, AudioDevice).IsSystemAudio) Then
                MessageBox.Show(StringLocalizationResource.Msg_AudioMixingNotice, StringLocalizationResource.TEXT_Notice)
                Return False
            End If
        End If

        Return True
    End Function

    Private Function CheckUI_NetworkCamera() As Boolean
        If String.IsNullOrWhiteSpace(Me.txtIPCameraUrl.Text) Then
            MessageBox.Show(StringLocalizationResource.MSG_AssignIPCamStreamingURL, StringLocalizationResource.TEXT_Notice)
            Return False
        Else
            With Me.txtIPCameraUrl.Text
                If .StartsWith("http://") OrElse .StartsWith("https://") Then
                    If Not Uri.IsWellFormedUriString(Me.txtIPCameraUrl.Text, UriKind.Absolute) Then
                        MessageBox.Show(StringLocalizationResource.MSG_InvalidUrl, StringLocalizationResource.TEXT_Notice)
                        Me.txtIPCameraUrl.Focus()
                        Return False
                    End If
                ElseIf .StartsWith("mms://") Then
                    If .Contains(",") Then
                        MessageBox.Show(StringLocalizationResource.MSG_InvalidMMSUrl, StringLocalizationResource.TEXT_Notice)
                        Me.txtIPCameraUrl.Focus()
                        Return False
                    End If
                ElseIf .StartsWith("rtsp://") Then
                    If .Contains(",") Then
                        MessageBox.Show(StringLocalizationResource.MSG_InvalidRTSPUrl, StringLocalizationResource.TEXT_Notice)
                        Me.txtIPCameraUrl.Focus()
                        Return False
                    End If
                Else
                    MessageBox.Show(StringLocalizationResource.MSG_InvalidUrl, StringLocalizationResource.TEXT_Notice)
                    Me.txtIPCameraUrl.Focus()
                    Return False
                End If
            End With

            ' The exclusion list also holds URLs, so a network camera the caller already added
            ' cannot be chosen again.
            If _excludeVideoDevices IsNot Nothing AndAlso _excludeVideoDevices.Contains(Me.txtIPCameraUrl.Text) Then
                MessageBox.Show(StringLocalizationResource.MSG_AlreadyAddedIPCamUrl, StringLocalizationResource.TEXT_Notice)
                Me.txtIPCameraUrl.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies the network fields from the UI into info. The engine type is read from the selected
    ''' ComboBoxItem's Tag, so an engine item must be selected. An mms URL is forced to engine 5
    ''' whatever is selected.
    ''' </summary>
    Private Sub ApplyUIToNetworkInfo(ByRef info As NetworkCameraDeviceInfo)
        With info
            .StreamingURL = Me.txtIPCameraUrl.Text
            .EngineType = CInt(CType(Me.cboEngineType.SelectedItem, ComboBoxItem).Tag)
            .UserID = Me.txtUserID.Text
            .Password = Me.txtPassword.Password
            .AudioInputEnabled = Me.chkEnableCaptureIPCamAudio.IsChecked.Value
            If .StreamingURL.StartsWith("mms://") Then
                .EngineType = 5 'MMS streams use the MMS engine
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reverse of ApplyUIToNetworkInfo. The engine is found by comparing each item's Tag with the
    ''' number as text, falling back to the first item. The audio flag is forced off when audio
    ''' input is not allowed.
    ''' </summary>
    Private Sub ApplyNetworkInfoToUI(info As NetworkCameraDeviceInfo)
        With info
            Me.txtIPCameraUrl.Text = .StreamingURL
            Me.txtUserID.Text = .UserID
            Me.txtPassword.Password = .Password

            Dim selectedItem As ComboBoxItem = (From itm As ComboBoxItem In Me.cboEngineType.Items Where itm.Tag = info.EngineType.ToString).FirstOrDefault()
            If selectedItem IsNot Nothing Then
                Me.cboEngineType.SelectedItem = selectedItem
            Else
                Me.cboEngineType.SelectedIndex = 0
            End If


            If _audioInputAllowed Then
                Me.chkEnableCaptureIPCamAudio.IsChecked = info.AudioInputEnabled
            Else
                Me.chkEnableCaptureIPCamAudio.IsChecked = False
            End If


        End With
    End Sub

    ''' <summary>
    ''' Checks the UI, then snapshots both tabs: local info only when a video device is selected,
    ''' network info always. The frame rate becomes 30 when the combo has no selection or its text
    ''' does not parse. Previews are stopped before closing, and the local choice is remembered only
    ''' when the local tab is active.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        If CheckUI() Then
            If Me.cboVideoInputDevice.SelectedItem IsNot Nothing Then
                _localCameraDevice = New LocalCameraDeviceInfo()
                With _localCameraDevice
                    .DeviceName = CType(Me.cboVideoInputDevice.SelectedItem, VideoDevice).DeviceName
                    .InputFormat = Me.cbVideoInputFormat.Text
                    Try
                        .FrameRate = Double.Parse(CType(Me.cboFrameRate.SelectedItem, String))
                    Catch ex As Exception
                        .FrameRate = 30
                    End Try

                    .AudioInputEnabled = Me.chkEnableAudioRecording.IsChecked.Value
                    If Me.cboAudioInputDevice.SelectedItem IsNot Nothing Then
                        .AudioDeviceName = CType(Me.cboAudioInputDevice.SelectedItem, AudioDevice).DeviceName
                    Else
                        .AudioDeviceName = ""
                    End If

                    If Me.cboAudioInputFormat.SelectedItem IsNot Nothing Then
                        .AudioInputFormat = CType(Me.cboAudioInputFormat.SelectedItem, String)
                    Else
                        .AudioInputFormat = Nothing
                    End If

                    .UseBestAudioInputFormat = Me.chkUseBestAudio.IsChecked.Value

                    ' The first additional entry has an empty name and stands for no second
                    ' device, so it is saved as an empty string.
                    If Me.cboAdditionalAudioInput.SelectedItem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(CType(Me.cboAdditionalAudioInput.SelectedItem, AudioDevice).DeviceName) Then
                        .AdditionalAudioDeviceName = CType(Me.cboAdditionalAudioInput.SelectedItem, AudioDevice).DeviceName
                    Else
                        .AdditionalAudioDeviceName = ""
                    End If

                End With
            End If

            _networkCameraDevice = New NetworkCameraDeviceInfo()
            ApplyUIToNetworkInfo(_networkCameraDevice)

            StopVideoCaptureControls()

            If _cameraSourceType = EnumCameraSourceType.Local Then
                SaveLastLocalCameraInfo(_localCameraDevice)
            End If

            Me.DialogResult = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing the local result makes SelectedCamera return Nothing on the local tab after Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        StopVideoCaptureControls()
        _localCameraDevice = Nothing
        Me.DialogResult = False
    End Sub

    ''' <summary>
    ''' Stops only controls that exist and are playing, so OK, Cancel, Unloaded and the no-device
    ''' path can all call it at any stage.
    ''' </summary>
    Private Sub StopVideoCaptureControls()
        If localVideoCapture IsNot Nothing AndAlso localVideoCapture.Status = VFVideoCaptureStatus.Playing Then
            localVideoCapture.Stop()
        End If
        If networkVideoCapture IsNot Nothing AndAlso networkVideoCapture.Status = VFVideoCaptureStatus.Playing Then
            networkVideoCapture.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the video device changes, including the selection made during initialization.
    ''' It points the capture control at the device, then rebuilds the format and frame-rate combos.
    ''' Decklink devices get two fixed formats and a fixed rate list, other devices get what the
    ''' library reports, and screen-capture devices get no format and the full rate list. Format and
    ''' rate are preselected from the remembered camera when possible.
    ''' </summary>
    Private Sub cboVideoInputDevice_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboVideoInputDevice.SelectionChanged
        If Me.cboVideoInputDevice.SelectedItem IsNot Nothing OrElse e.AddedItems.Count <> 0 Then
            localVideoCapture.Video_CaptureDevice = CType(e.AddedItems(0), VideoDevice).DeviceName

            Me.cbVideoInputFormat.Items.Clear()
            Me.cboFrameRate.Items.Clear()
            ' Screen-capture devices have no format to choose; CheckUI_LocalCamera skips the
            ' format check for them too.
            Me.cbVideoInputFormat.IsEnabled = Not CType(e.AddedItems(0), VideoDevice).IsScreenCaptureDevice

            Dim supportedFPSList As New List(Of String)
            If Not CType(e.AddedItems(0), VideoDevice).IsScreenCaptureDevice Then
                If localVideoCapture.IsDecklinkDevice(CType(e.AddedItems(0), VideoDevice).DeviceName) Then
                    'DeckLink Device, Just add resolution that could be used <SVIP-1454>
                    'Add resolution (1280x720 RGB, Unknown)     
                    Me.cbVideoInputFormat.Items.Add("1280x720 RGB, Unknown")
                    'Add resolution (1920x1080 RGB, Unknown)     
                    Me.cbVideoInputFormat.Items.Add("1920x1080 RGB, Unknown")
                    ' Fixed rate list for these devices, whose format list is not queried.
                    supportedFPSList = New List(Of String) From {23, 24, 25, 26, 27, 28, 29, 29.97, 30, 60}
                    txtDeviceNotice.Text = StringLocalizationResource.TEXT_Notice_DecklinkDevice
                    txtDeviceNotice.Visibility = Visibility.Visible
                Else
                    ' Queries the device assigned to Video_CaptureDevice at the top of this
                    ' handler, so that assignment must come first.
                    Dim videoDeviceInfo As VideoCaptureDeviceInfo = localVideoCapture.GetCurrentVideoCaptureDeviceInfo()
                    If videoDeviceInfo IsNot Nothing Then
                        For Each strVideoFormat In videoDeviceInfo.VideoFormats
                            Me.cbVideoInputFormat.Items.Add(strVideoFormat)
                        Next


                        If Me.cbVideoInputFormat.Items.Count > 0 Then


                            If _lastLocalCameraInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastLocalCameraInfo.InputFormat) Then
                                'if the last camera is selected and the last local camera info is not nothing,
                                ' then select the previously selected input format.
                                Dim lastInputFormat = (From itm As String In Me.cbVideoInputFormat.Items Where itm.ToLower = _lastLocalCameraInfo.InputFormat.ToLower).FirstOrDefault()
                                If Not String.IsNullOrWhiteSpace(lastInputFormat) Then
                                    Me.cbVideoInputFormat.SelectedItem = lastInputFormat
                                Else
                                    Me.cbVideoInputFormat.SelectedIndex = GetPreferredVideoInputFormatItemIndex() 'set the preferred video input format item 
                                End If
                            Else
                                Me.cbVideoInputFormat.SelectedIndex = GetPreferredVideoInputFormatItemIndex() 'set the preferred video input format item 
                            End If

                            ' Called directly so the control's capture format follows the current
                            ' combo selection; the handler reads only the combo, so Nothing
                            ' arguments are fine.
                            cbVideoInputFormat_SelectionChanged(Nothing, Nothing)
                        ElseIf CONST_specialVideoCaptureDeviceList.Contains(videoDeviceInfo.Name) Then
                            'GoPro Webcam does not provide video input format info
                            Me.cbVideoInputFormat.Items.Add("1280x720 RGB")
                            Me.cbVideoInputFormat.Items.Add("1920x1080 RGB")
                        End If

                        ' A missing or empty rate list from the library is replaced by every whole
                        ' rate from 10 to 30 plus 29.97.
                        supportedFPSList = videoDeviceInfo.VideoFrameRates
                        If supportedFPSList Is Nothing OrElse supportedFPSList.Count = 0 Then
                            'use all possible values for frame rate
                            supportedFPSList = New List(Of String) From {10, 11, 12, 13, 14, 15,
                                                                         16, 17, 18, 19, 20, 21,
                                                                         22, 23, 24, 25, 26, 27,
                                                                         28, 29, 29.97, 30}
                        End If

                        txtDeviceNotice.Text = ""
                        txtDeviceNotice.Visibility = Visibility.Collapsed 'hide device notice <SVIP-1454>
                    End If
                End If
            Else
                'use all possible values for frame rate
                supportedFPSList = New List(Of String) From {10, 11, 12, 13, 14, 15,
                                                             16, 17, 18, 19, 20, 21,
                                                             22, 23, 24, 25, 26, 27,
                                                             28, 29, 29.97, 30}
            End If

            ' The combo is filled from whichever list was chosen above.
            For Each fps In supportedFPSList
                Me.cboFrameRate.Items.Add(fps)
            Next

            ' Uses the remembered rate if the new list contains it, otherwise the choice from
            ' GetRecommendedFrameRate.
            If Me.cboFrameRate.Items.Count > 0 Then
                If _lastLocalCameraInfo IsNot Nothing AndAlso _lastLocalCameraInfo.FrameRate > 0 Then
                    'if the last camera is selected and the last local camera info is not nothing,
                    ' then select the previously selected frame rate.
                    Dim lastFrameRate = (From itm As String In Me.cboFrameRate.Items Where itm = _lastLocalCameraInfo.FrameRate).FirstOrDefault()
                    If Not String.IsNullOrWhiteSpace(lastFrameRate) Then
                        Me.cboFrameRate.SelectedItem = lastFrameRate
                    Else
                        Me.cboFrameRate.SelectedItem = GetRecommendedFrameRate(localVideoCapture.Video_CaptureDevice, supportedFPSList)
                    End If
                Else
                    Me.cboFrameRate.SelectedItem = GetRecommendedFrameRate(localVideoCapture.Video_CaptureDevice, supportedFPSList)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the index to preselect in the format combo: -1 when it is empty, 0 when it holds one
    ''' entry. Otherwise it tries widths 1280, then 1920, then 640, and for each width looks for
    ''' MJPG, then MJPEG, then YUY before moving on; 0 if nothing matches. Example: ["640x480 YUY2",
    ''' "1280x720 MJPG"] matches 1280 with mjpg at index 1.
    ''' </summary>
    Private Function GetPreferredVideoInputFormatItemIndex() As Integer
        If cbVideoInputFormat.Items.Count = 0 Then
            Return -1
        ElseIf cbVideoInputFormat.Items.Count = 1 Then
            Return 0
        End If

        Dim strResFormat As String = ""
        Dim resList As New List(Of String) From {"1280", "1920", "640"}
        For Each strRes In resList
            strResFormat = (From itm As Object In Me.cbVideoInputFormat.Items
                            Let fmt As String = itm
                            Where fmt.Contains(strRes) AndAlso fmt.ToLower.Contains(" mjpg")
                            Select fmt).FirstOrDefault()
            If String.IsNullOrWhiteSpace(strResFormat) Then
                'not mjpg format
                strResFormat = (From itm As Object In Me.cbVideoInputFormat.Items
                                Let fmt As String = itm
                                Where fmt.Contains(strRes) AndAlso fmt.ToLower.Contains(" mjpeg")
                            Select fmt).FirstOrDefault()
            End If

            If String.IsNullOrWhiteSpace(strResFormat) Then
                strResFormat = (From itm As Object In Me.cbVideoInputFormat.Items
                                Let fmt As String = itm
                                Where fmt.Contains(strRes) AndAlso fmt.ToLower.Contains(" yuy")
                            Select fmt).FirstOrDefault()
            End If

            If Not String.IsNullOrWhiteSpace(strResFormat) Then
                Exit For
            End If
        Next

        If Not String.IsNullOrWhiteSpace(strResFormat) Then
            ' Math.Max keeps the result at least 0 if IndexOf returns -1.
            Return Math.Max(0, cbVideoInputFormat.Items.IndexOf(strResFormat))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Keeps the control's capture format in step with the combo; with no selection the format is
    ''' cleared.
    ''' </summary>
    Private Sub cbVideoInputFormat_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cbVideoInputFormat.SelectionChanged
        If cbVideoInputFormat.SelectedIndex <> -1 Then
            localVideoCapture.Video_CaptureFormat = cbVideoInputFormat.SelectedItem.ToString()
        Else
            localVideoCapture.Video_CaptureFormat = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Checks the UI, configures the local control and starts the preview. Decklink devices use
    ''' their dedicated preview mode and source settings; others use single preview by device name.
    ''' The network tab is disabled while the local preview runs, so only one preview plays at a
    ''' time. On failure, the error is shown and the network tab is enabled again.
    ''' </summary>
    Private Sub btnStartPreview_Click(sender As Object, e As RoutedEventArgs) Handles btnStartPreview.Click
        If CheckUI() Then
            Dim videoDeviceName As String = CType(Me.cboVideoInputDevice.SelectedItem, VideoDevice).DeviceName
            With Me.localVideoCapture
                Select Case Me.WebcamDisplayMode
                    Case EnumWebcamDisplayMode.WPF
                        .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
                    Case EnumWebcamDisplayMode.Direct2D
                        .Video_Renderer.Video_Renderer = VFVideoRendererWPF.Direct2D
                    Case Else
                        .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
                End Select
                If .IsDecklinkDevice(videoDeviceName) Then
                    .Mode = VFVideoCaptureMode.SingleDecklinkPreview 'Deck Link Device
                    .Decklink_Source = New DecklinkSourceSettings With {
                        .Name = videoDeviceName
                    }
                Else
                    .Mode = VFVideoCaptureMode.SinglePreview
                    .Video_CaptureDevice = videoDeviceName
                End If
                ' Automatic best-format choice is off, so the format chosen in the combo is used
                ' exactly.
                .Video_CaptureFormat_UseBest = False
                .Video_CaptureFormat = Me.cbVideoInputFormat.Text
                .Video_FrameRate = Double.Parse(Me.cboFrameRate.Text)
                .Video_Renderer.StretchMode = VFVideoRendererStretchMode.Fit
                ' Sound plays only when play-audio is checked and enabled, and it is enabled only
                ' while audio recording is checked.
                .Audio_PlayAudio = Me.chkPlayAudio.IsChecked AndAlso Me.chkPlayAudio.IsEnabled
            End With

            Try
                localVideoCapture.Start()
                _isWebcamPreviewStarted = True
                Me.tabitemNetwork.IsEnabled = False
                VisualStateManager.GoToElementState(LayoutRoot, "WebcamPreviewPlaying", True)
            Catch ex As Exception
                MessageBox.Show(ex.Message, StringLocalizationResource.TEXT_Warning, MessageBoxButton.OK, MessageBoxImage.Error)
                _isWebcamPreviewStarted = False
                Me.tabitemNetwork.IsEnabled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stops the local preview and enables the network tab again, which the start had disabled.
    ''' </summary>
    Private Sub btnStopPreview_Click(sender As Object, e As RoutedEventArgs) Handles btnStopPreview.Click
        localVideoCapture.Stop()
        _isWebcamPreviewStarted = False
        Me.tabitemNetwork.IsEnabled = True
        VisualStateManager.GoToElementState(LayoutRoot, "WebcamPreviewStopped", True)
    End Sub

    ''' <summary>
    ''' Opens the driver's settings dialog for the selected device, owned by this window's handle.
    ''' </summary>
    Private Sub btnSettings_Click(sender As Object, e As RoutedEventArgs) Handles btnSettings.Click
        localVideoCapture.Video_CaptureDevice_SettingsDialog_Show(New Interop.WindowInteropHelper(Me).Handle, CType(Me.cboVideoInputDevice.SelectedItem, VideoDevice).DeviceName)
    End Sub

    ''' <summary>
    ''' Asks the library whether the current device is receiving an input signal and shows the
    ''' answer.
    ''' </summary>
    Private Sub btnCheckSignal_Click(sender As Object, e As RoutedEventArgs) Handles btnCheckSignal.Click
        If localVideoCapture.Video_CaptureDevice_SignalPresent() Then
            MessageBox.Show("Signal present")
        Else
            MessageBox.Show("Signal not present")
        End If
    End Sub

    ''' <summary>
    ''' While the panel is visible and has been laid out, its new width is written back as an
    ''' explicit Width.
    ''' </summary>
    Private Sub panelVideoPreview_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles panelVideoPreview.SizeChanged
        If panelVideoPreview.Visibility = Visibility.Visible AndAlso panelVideoPreview.ActualWidth > 0 Then
            panelVideoPreview.Width = e.NewSize.Width
        End If
    End Sub

    ''' <summary>
    ''' There are two tabs, so any tab other than the local one counts as network.
    ''' </summary>
    Private Sub tabCamera_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles tabCamera.SelectionChanged
        If Me.tabitemLocal.IsSelected Then
            _cameraSourceType = EnumCameraSourceType.Local
        Else
            _cameraSourceType = EnumCameraSourceType.Network
        End If
    End Sub

    ''' <summary>
    ''' Checks the UI and starts the network preview with a new IP source built from the URL, engine
    ''' Tag and credentials; audio capture is always off in preview. The local tab is locked only
    ''' after a successful start and stays enabled if Start throws.
    ''' </summary>
    Private Sub btnStartPreview_Network_Click(sender As Object, e As RoutedEventArgs) Handles btnStartPreview_Network.Click
        If CheckUI() Then
            Me.tabitemLocal.IsEnabled = True
            networkVideoCapture.IP_Camera_Source = New IPCameraSourceSettings()
            With networkVideoCapture
                Select Case Me.WebcamDisplayMode
                    Case EnumWebcamDisplayMode.WPF
                        .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
                    Case EnumWebcamDisplayMode.Direct2D
                        .Video_Renderer.Video_Renderer = VFVideoRendererWPF.Direct2D
                    Case Else
                        .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
                End Select
            End With

            With networkVideoCapture.IP_Camera_Source
                .URL = Me.txtIPCameraUrl.Text
                .Type = CInt(CType(Me.cboEngineType.SelectedItem, ComboBoxItem).Tag)
                .AudioCapture = False
                .Login = Me.txtUserID.Text
                .Password = Me.txtPassword.Password
            End With

            networkVideoCapture.Video_Renderer.StretchMode = VFVideoRendererStretchMode.Fit
            networkVideoCapture.Mode = VFVideoCaptureMode.IPPreview
            Try
                networkVideoCapture.Start()
                _isWebcamPreviewStarted = True
                Me.tabitemLocal.IsEnabled = False
                VisualStateManager.GoToElementState(LayoutRoot, "WebcamPreviewPlaying", True)
            Catch ex As Exception
                MessageBox.Show(ex.Message, StringLocalizationResource.TEXT_Warning, MessageBoxButton.OK, MessageBoxImage.Error)
                _isWebcamPreviewStarted = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stops the network preview and enables the local tab again.
    ''' </summary>
    Private Sub btnStopPreview_Network_Click(sender As Object, e As RoutedEventArgs) Handles btnStopPreview_Network.Click
        networkVideoCapture.Stop()
        _isWebcamPreviewStarted = False
        Me.tabitemLocal.IsEnabled = True
        VisualStateManager.GoToElementState(LayoutRoot, "WebcamPreviewStopped", True)
    End Sub

    ''' <summary>
    ''' Same width handling as the local preview panel.
    ''' </summary>
    Private Sub panelNetworkVideoPreview_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles panelNetworkVideoPreview.SizeChanged
        If panelNetworkVideoPreview.Visibility = Visibility.Visible AndAlso panelNetworkVideoPreview.ActualWidth > 0 Then
            panelNetworkVideoPreview.Width = e.NewSize.Width
        End If
    End Sub
#End Region

#Region "Network Camera"
    ''' <summary>
    ''' Topmost is turned off while the preset work runs, so the dialogs it opens are not held
    ''' behind this window, and is then set back to True.
    ''' </summary>
    Private Sub btnSaveIPCamPreset_Click(sender As Object, e As RoutedEventArgs) Handles btnSaveIPCamPreset.Click
        Me.Topmost = False
        SaveIPCamPreset()
        Me.Topmost = True
    End Sub

    Private Sub btnLoadIPCamPreset_Click(sender As Object, e As RoutedEventArgs) Handles btnLoadIPCamPreset.Click
        Me.Topmost = False
        LoadIPCamPreset()
        Me.Topmost = True
    End Sub

    ''' <summary>
    ''' Checks the network fields, asks for a name, rejects names with invalid file characters and
    ''' asks before overwriting. Files are named after the preset with the .IPCamInfo extension in
    ''' IPCamPresetFolder. Write errors are shown in a message box and not rethrown.
    ''' </summary>
    Private Sub SaveIPCamPreset()
        If CheckUI_NetworkCamera() Then
            Dim presetName As String = InputBox(StringLocalizationResource.MSG_EnterPresetName, StringLocalizationResource.Title_EnterPresetName)
            If Not String.IsNullOrWhiteSpace(presetName) Then
                If Not Common.IsValidFileName(presetName) Then
                    MessageBox.Show(StringLocalizationResource.MSG_InvalidFileNameChar, StringLocalizationResource.TEXT_Notice)
                    Return
                End If
                Dim presetFile As String = IO.Path.Combine(IPCamPresetFolder, presetName & ".IPCamInfo")
                If Not IO.File.Exists(presetFile) OrElse MessageBox.Show(StringLocalizationResource.MSG_ConfirmOverwriteExistingPreset, StringLocalizationResource.TEXT_Notice, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) = MessageBoxResult.Yes Then
                    Try
                        SaveIPCamPreset(presetFile)
                        MessageBox.Show(StringLocalizationResource.MSG_SavingSucceeded, StringLocalizationResource.TEXT_Notice)
                    Catch ex As Exception
                        MessageBox.Show(String.Format(StringLocalizationResource.MSG_SavingPresetFailed, ex.Message))
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Serializes the current network fields to XML, encodes the text as UTF-16 bytes, encrypts
    ''' them with the AES helper and writes the result, replacing any existing file.
    ''' LoadIPCamPreset(String) undoes these steps in reverse, so the encoding and the key arguments
    ''' must match in both methods.
    ''' </summary>
    Private Sub SaveIPCamPreset(outputFile As String)
        If Not IO.Directory.Exists(IPCamPresetFolder) Then
            IO.Directory.CreateDirectory(IPCamPresetFolder)
        End If
        Using fileOut As New IO.FileStream(outputFile, IO.FileMode.Create)
            Dim info As New NetworkCameraDeviceInfo
            ApplyUIToNetworkInfo(info)

            Dim presetContent As String = XmlSerializationHelper.SerializeToXmlString(info)
            Dim encryptedContentBytes As Byte() = DarkCryptoLib.AES.DarkCryptoLib.EncryptToBytes(System.Text.Encoding.Unicode.GetBytes(presetContent), "ENCRYPTION-PASSWORD-PLACEHOLDER", "ENCRYPTION-SALT-PLACEHOLDER")

            fileOut.Write(encryptedContentBytes, 0, encryptedContentBytes.Length)
            fileOut.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the preset picker on the preset folder and applies the chosen file to the network
    ''' fields; load errors are shown in a message box.
    ''' </summary>
    Private Sub LoadIPCamPreset()
        Dim dlgSelectIPCamPreset As New SelectIPCamPresetDialog(Me.IPCamPresetFolder) With {
            .Owner = Me
        }
        Me.Topmost = False
        If dlgSelectIPCamPreset.ShowDialog() = True Then
            Try
                Dim info As NetworkCameraDeviceInfo = LoadIPCamPreset(dlgSelectIPCamPreset.SelectedPresetFile)
                ApplyNetworkInfoToUI(info)
            Catch ex As Exception
                MessageBox.Show(String.Format(StringLocalizationResource.MSG_LoadingPresetFailed, ex.Message))
            End Try
        End If
        Me.Topmost = True
    End Sub

    ''' <summary>
    ''' Reads the whole file, decrypts it with the same arguments used when saving, and deserializes
    ''' the UTF-16 XML back into network info. Exceptions reach the caller, which shows them.
    ''' </summary>
    Private Function LoadIPCamPreset(presetFile As String) As NetworkCameraDeviceInfo
        Dim buffer As Byte() = Nothing
        Using filein As New IO.FileStream(presetFile, IO.FileMode.Open)
            ' ReDim to Length - 1 gives exactly Length bytes; an empty file gives an empty array.
            ReDim buffer(CInt(filein.Length - 1))
            filein.Read(buffer, 0, CInt(filein.Length))
            filein.Close()
        End Using

        Dim ipCamInfoBytes As Byte() = DarkCryptoLib.AES.DarkCryptoLib.Decrypt(buffer, "ENCRYPTION-PASSWORD-PLACEHOLDER", "ENCRYPTION-SALT-PLACEHOLDER")
        Return XmlSerializationHelper.DeserializeFromXmlString(Of NetworkCameraDeviceInfo)(Text.Encoding.Unicode.GetString(ipCamInfoBytes))
    End Function

#End Region

#Region "AudioDevice"
    ''' <summary>
    ''' Selects the first PCM format found in a fixed preference list. The order is 44.1 kHz then
    ''' 22.05 kHz at 16 bits, then both at 8 bits, then 48 kHz at 16 bits, all stereo, because
    ''' channelsN is 2; if none is present, index 0 is selected. Example: a device that lists only
    ''' the 48 kHz 16-bit stereo format misses four times and matches on the fifth test.
    ''' </summary>
    Friend Sub SelectPreferredAudioFormat(ByRef formatComboBox As ComboBox)
        Dim combAudioFormatItems = formatComboBox.Items

        Dim channelsN As Integer = 2
        Dim strAudioClass As String = ""
        Dim channelsNStr As String = String.Format("{0} Channels", channelsN)
        strAudioClass = "PCM, 44100 Hz, 16 Bits, " + channelsNStr
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 22050 Hz, 16 Bits, " + channelsNStr
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 44100 Hz, 8 Bits, " + channelsNStr
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 22050 Hz, 8 Bits, " + channelsNStr
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 48000 Hz, 16 Bits, " + channelsNStr
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 44100 Hz, 16 Bits, 2 Channels"
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 22050 Hz, 16 Bits, 2 Channels"
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        strAudioClass = "PCM, 48000 Hz, 16 Bits, 2 Channels"
        If combAudioFormatItems.Contains(strAudioClass) Then
            formatComboBox.SelectedItem = strAudioClass
            Return
        End If

        formatComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Runs when the main audio device changes. It points the capture control at the device,
    ''' reloads its formats and preselects the remembered or preferred one, and rebuilds the
    ''' additional-input list without this device. It then enables the settings button according to
    ''' the device's DialogDefault flag.
    ''' </summary>
    Private Sub cboAudioInputDevice_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAudioInputDevice.SelectionChanged
        If Me.cboAudioInputDevice.SelectedIndex >= 0 OrElse e.AddedItems.Count > 0 Then
            localVideoCapture.Audio_CaptureDevice = CType(e.AddedItems(0), AudioDevice).DeviceName

            Me.cboAudioInputFormat.Items.Clear()

            For Each strItem In localVideoCapture.GetCurrentAudioFormats()
                Me.cboAudioInputFormat.Items.Add(strItem)
            Next

            If Me.cboAudioInputFormat.Items.Count > 0 Then
                If _lastLocalCameraInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastLocalCameraInfo.AudioInputFormat) Then
                    'if the last camera is selected and the last local camera info is not nothing,
                    ' then select the previously selected input format.
                    Dim lastAudioInputFormat = (From itm As String In Me.cboAudioInputFormat.Items Where itm.ToLower = _lastLocalCameraInfo.AudioInputFormat.ToLower).FirstOrDefault()
                    If Not String.IsNullOrWhiteSpace(lastAudioInputFormat) Then
                        Me.cboAudioInputFormat.SelectedItem = lastAudioInputFormat
                    Else
                        SelectPreferredAudioFormat(Me.cboAudioInputFormat)
                    End If
                Else
                    SelectPreferredAudioFormat(Me.cboAudioInputFormat)
                End If

            End If

            ' A new collection each time, so the second input can never share a name with the main
            ' one; its first entry is an empty device meaning none.
            Dim newAdditionalAudioInputList As New ObservableCollection(Of AudioDevice)
            'Add the null audio device item
            newAdditionalAudioInputList.Add(New AudioDevice)
            For Each itm In _audioDevices
                If Not itm.DeviceName = CType(e.AddedItems(0), AudioDevice).DeviceName Then
                    newAdditionalAudioInputList.Add(itm)
                End If
            Next

            Me.cboAdditionalAudioInput.ItemsSource = newAdditionalAudioInputList
            If Me.cboAdditionalAudioInput.Items.Count > 0 Then
                If _lastLocalCameraInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastLocalCameraInfo.AdditionalAudioDeviceName) Then
                    'if the last camera is selected and the last local camera info is not nothing,
                    ' then select the previously selected additional audio device name.
                    Dim additionalAudioInput = (From itm As AudioDevice In Me.cboAdditionalAudioInput.Items Where itm.DeviceName.ToLower = _lastLocalCameraInfo.AdditionalAudioDeviceName.ToLower).FirstOrDefault()
                    If additionalAudioInput IsNot Nothing Then
                        Me.cboAdditionalAudioInput.SelectedItem = additionalAudioInput
                    Else
                        ' Falls back to the empty entry when the remembered second device is gone
                        ' or was excluded because it is now the main one.
                        Me.cboAdditionalAudioInput.SelectedIndex = 0
                    End If
                Else
                    Me.cboAdditionalAudioInput.SelectedIndex = 0
                End If
            End If

            Me.btnShowAudioSettingDialog.IsEnabled = localVideoCapture.GetCurrentAudioCaptureDeviceInfo().DialogDefault
        End If
    End Sub


    ''' <summary>
    ''' Passes the chosen audio format to the capture control; clearing the selection leaves the
    ''' last format in place.
    ''' </summary>
    Private Sub cboAudioInputFormat_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAudioInputFormat.SelectionChanged
        If e.AddedItems.Count > 0 Then
            localVideoCapture.Audio_CaptureDevice_Format = e.AddedItems(0).ToString
        End If
    End Sub

    ''' <summary>
    ''' The control's additional-device list is cleared first, so at most one extra device is
    ''' attached; the empty entry leaves the list clear.
    ''' </summary>
    Private Sub cboAdditionalAudioInput_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAdditionalAudioInput.SelectionChanged
        If e.AddedItems.Count > 0 Then
            localVideoCapture.Additional_Audio_CaptureDevice_Clear()
            If Not String.IsNullOrWhiteSpace(CType(e.AddedItems(0), AudioDevice).DeviceName) Then
                localVideoCapture.Additional_Audio_CaptureDevice_Add(CType(e.AddedItems(0), AudioDevice).DeviceName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the driver settings dialog for the selected main audio device.
    ''' </summary>
    Private Sub btnShowAudioSettingDialog_Click(sender As Object, e As RoutedEventArgs) Handles btnShowAudioSettingDialog.Click
        localVideoCapture.Audio_CaptureDevice_SettingsDialog_Show(New Interop.WindowInteropHelper(Me).Handle, CType(Me.cboAudioInputDevice.SelectedItem, AudioDevice).DeviceName)
    End Sub

    Private Sub chkEnableAudioRecording_Checked(sender As Object, e As RoutedEventArgs) Handles chkEnableAudioRecording.Checked
        ' This runs inside InitializeComponent, before chkPlayAudio exists; it starts enabled.
        If Me.chkPlayAudio IsNot Nothing Then Me.chkPlayAudio.IsEnabled = Me.chkEnableAudioRecording.IsChecked
    End Sub

    ''' <summary>
    ''' Play-audio follows the recording checkbox, so unchecking recording also disables playback.
    ''' </summary>
    Private Sub chkEnableAudioRecording_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkEnableAudioRecording.Unchecked
        Me.chkPlayAudio.IsEnabled = Me.chkEnableAudioRecording.IsChecked
    End Sub

#End Region

#Region "Smart Phone Webcam App"
    ''' <summary>
    ''' Runs the phone-app wizard and copies the network info it returns into the network fields;
    ''' Topmost is off while the wizard is open.
    ''' </summary>
    Private Sub btnSmartPhoneAppWizard_Click(sender As Object, e As RoutedEventArgs) Handles btnSmartPhoneAppWizard.Click
        Dim dlgSmartPhoneIPCamAppWizard As New SmartPhoneIPCamAppWizardDialog() With {.Owner = Me}
        Me.Topmost = False
        If dlgSmartPhoneIPCamAppWizard.ShowDialog() = True Then
            Try
                Dim info As NetworkCameraDeviceInfo = dlgSmartPhoneIPCamAppWizard.NetworkCameraDeviceInfo
                If info IsNot Nothing Then
                    ApplyNetworkInfoToUI(info)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        Me.Topmost = True
    End Sub
#End Region

#Region "Camera Info Registry Save & Load"

    ''' <summary>
    ''' Returns "30" when it is in the list, otherwise the first listed rate; the first named device
    ''' also tries "15" before falling back. An empty list gives Nothing. Example: ["15","25"] for
    ''' an unnamed device gives "15".
    ''' </summary>
    Private Function GetRecommendedFrameRate(deviceName As String, supportedFPSList As List(Of String)) As String
        Select Case deviceName
            Case "Microsoft LifeCam Studio"
                If supportedFPSList.Contains("30") Then
                    Return "30"
                ElseIf supportedFPSList.Contains("15") Then
                    Return "15"
                Else
                    Return supportedFPSList.FirstOrDefault
                End If
            Case "Integrated Camera"
                If supportedFPSList.Contains("30") Then
                    Return "30"
                Else
                    Return supportedFPSList.FirstOrDefault
                End If
            Case Else
                If supportedFPSList.Contains("30") Then
                    Return "30"
                Else
                    Return supportedFPSList.FirstOrDefault
                End If
        End Select
    End Function

    ''' <summary>
    ''' Serializes the local info to XML and stores it as a string value, named by ParentAppID,
    ''' under a fixed key in HKEY_CURRENT_USER. Returns False for Nothing or a blank device name and
    ''' on any error, so the OK path never sees an exception from here.
    ''' </summary>
    Private Function SaveLastLocalCameraInfo(info As LocalCameraDeviceInfo) As Boolean
        Try
            If info Is Nothing OrElse String.IsNullOrWhiteSpace(info.DeviceName) Then
                Return False
            End If

            Dim strLastLocalCameraInfo As String = ""
            Try
                strLastLocalCameraInfo = XmlSerializationHelper.SerializeToXmlString(info)
            Catch ex As Exception
                Return False
            End Try

            Dim strKeyedPath As String = "Software\aldaLor\MelreRix\SharedData\RecentCamera"
            RegistryHelper.SetValue(Of String)(Registry.CurrentUser, strKeyedPath, Me.ParentAppID, strLastLocalCameraInfo)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads that value back, using an empty string when the value is missing. Any registry or
    ''' deserialization exception gives Nothing, which just turns off preselection.
    ''' </summary>
    Private Function LoadLastLocalCameraInfo() As LocalCameraDeviceInfo
        Try
            Dim strKeyedPath As String = "Software\aldaLor\MelreRix\SharedData\RecentCamera"
            Return XmlSerializationHelper.DeserializeFromXmlString(Of LocalCameraDeviceInfo)(RegistryHelper.GetValue(Registry.CurrentUser, strKeyedPath, Me.ParentAppID, ""))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

#Region "Unloading"
    ''' <summary>
    ''' Stops any running preview when the window is unloaded, which also covers closing it from the
    ''' title bar.
    ''' </summary>
    Private Sub SelectWebcamDialog_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        StopVideoCaptureControls()
    End Sub
#End Region


End Class
