' Presents a modal dialog for choosing a local audio capture device, its input format and an
' optional second device mixed into it, and returns the choice as an AudioInputDeviceInfo. When
' the window loads, a short timer defers device enumeration through a VisioForge VideoCapture
' control hosted in the preview panel. Picking a main device then refills the format list and the
' additional-device list, and each selection is pushed straight into that control. The previous
' choice is read from the current user's registry under ParentAppID before the lists are filled,
' and it is used to preselect items. OK validates the choice, stops any preview, builds the result
' and saves it back; preview can be started and stopped to hear the selected device.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports Microsoft.Win32
Imports VisioForge.Controls.UI
Imports VisioForge.Types

''' <summary>
''' http://www.visioforge.com/activation/activation_config_directx.xml?sample=wpf_directshow_network_audio_streaming_source_filter
''' </summary>
Public Class SelectAudioInputDeviceDialog

    ''' <summary>
    ''' Device names left out of both lists, compared by exact, case-sensitive match during
    ''' enumeration; Nothing means no filtering.
    ''' </summary>
    Private _excludeAudioDevices As New List(Of String)
    ''' <summary>
    ''' Result exposed through SelectedAudioInputDevice; it is built only by OK and is set to
    ''' Nothing on Cancel or when no devices are found.
    ''' </summary>
    Private _audioInputDevice As AudioInputDeviceInfo = Nothing
    Private _isAudioPreviewStarted As Boolean = False
    ''' <summary>
    ''' Filtered device list bound to the main combo box; the additional-device list is rebuilt from
    ''' it each time the main selection changes.
    ''' </summary>
    Private _audioDevices As New ObservableCollection(Of AudioDevice)

    ''' <summary>
    ''' Used both to enumerate devices and formats and to play the preview; it is created in
    ''' InitializeUIForLocalAudioDevice, so the selection and button handlers that touch it assume
    ''' that method has already run.
    ''' </summary>
    Private WithEvents localAudioCapture As VisioForge.Controls.UI.WPF.VideoCapture = Nothing
    ''' <summary>
    ''' Settings loaded from the registry at start and used only to preselect device, format and
    ''' additional device; Nothing when none are stored or reading failed.
    ''' </summary>
    Private _lastAudioDeviceInfo As AudioInputDeviceInfo = Nothing
    Private _additionalAudioInputAllowed As Boolean = False
    ''' <summary>
    ''' Channel count handed to SelectPreferredAudioFormat when no stored format matches.
    ''' </summary>
    Private _preferAudioChannels As Integer = 2


    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Me.Icon = Nothing
    End Sub

    ''' <summary>
    ''' Create a new SelectAudioInputDeviceDialog that excludes the given audio devices from the list
    ''' </summary>
    ''' <param name="excludeAudioDevices">Device names to exclude</param>
    Public Sub New(excludeAudioDevices As List(Of String))
        Me.New()
        _excludeAudioDevices = excludeAudioDevices
        ' Set through the property rather than the field so that the layout also switches to the
        ' matching visual state.
        Me.AdditionalAudioInputAllowed = False
    End Sub

    ''' <summary>
    ''' Create a new SelectAudioInputDeviceDialog that excludes the given audio devices from the list
    ''' </summary>
    ''' <param name="excludeAudioDevices">Device names to exclude</param>
    Public Sub New(excludeAudioDevices As List(Of String), additionalAudioInputAllowed As Boolean, preferAudioChannels As Integer)
        Me.New()
        _excludeAudioDevices = excludeAudioDevices
        Me.AdditionalAudioInputAllowed = additionalAudioInputAllowed
        _preferAudioChannels = preferAudioChannels
    End Sub

    ''' <summary>
    ''' Used as the registry value name, so each host application keeps its own last selection.
    ''' </summary>
    Public Property ParentAppID As String = "Default"

    Public ReadOnly Property SelectedAudioInputDevice() As AudioInputDeviceInfo
        Get
            Return _audioInputDevice
        End Get
    End Property

    ''' <summary>
    ''' The setter drives the visual state that shows or hides the additional input; the state names
    ''' must match those defined in the XAML exactly, spelling included.
    ''' </summary>
    Public Property AdditionalAudioInputAllowed As Boolean
        Get
            Return _additionalAudioInputAllowed
        End Get
        Set(value As Boolean)
            _additionalAudioInputAllowed = value
            If _additionalAudioInputAllowed Then
                VisualStateManager.GoToElementState(LayoutRoot, "AdditonalAudioInputAllowedState", False)
            Else
                VisualStateManager.GoToElementState(LayoutRoot, "AdditonalAudioInputNotAllowedState", False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' When False, CheckUI rejects pairing a system-audio device with another named device.
    ''' </summary>
    Public Property SystemAudioMixingEnabled As Boolean = False

    ''' <summary>
    ''' Tries exact item strings in a fixed order: 44.1 kHz and then 22.05 kHz at 16 bits, both
    ''' again at 8 bits, then 48 kHz at 16 bits, all with the requested channel count, and finally
    ''' stereo 16-bit at 44.1, 22.05 and 48 kHz. Example: with channels = 1 and items "PCM, 48000
    ''' Hz, 16 Bits, 1 Channels" and "PCM, 44100 Hz, 16 Bits, 2 Channels", the fifth candidate
    ''' matches first, so 48 kHz mono wins over 44.1 kHz stereo.
    ''' </summary>
    Friend Sub SelectPreferredAudioFormat(ByRef formatComboBox As ComboBox, Optional channels As Integer = 2)
        Dim items As ItemCollection = formatComboBox.Items

        Dim desiredFormat As String = ""
        Dim channelsText As String = $"{channels} Channels"

        desiredFormat = $"PCM, 44100 Hz, 16 Bits, {channelsText}"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = $"PCM, 22050 Hz, 16 Bits, {channelsText}"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = $"PCM, 44100 Hz, 8 Bits, {channelsText}"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = $"PCM, 22050 Hz, 8 Bits, {channelsText}"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = $"PCM, 48000 Hz, 16 Bits, {channelsText}"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = "PCM, 44100 Hz, 16 Bits, 2 Channels"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = "PCM, 22050 Hz, 16 Bits, 2 Channels"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        desiredFormat = "PCM, 48000 Hz, 16 Bits, 2 Channels"
        If items.Contains(desiredFormat) Then
            formatComboBox.SelectedItem = desiredFormat
            Return
        End If

        'there is no match. select first item
        formatComboBox.SelectedIndex = 0

    End Sub

#Region "UI Initializing"

    Private Sub SelectAudioInputDeviceDialog_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Me.Title = UILocalizationResource.Title_SelectAudioInputDevice

        ' Busy is shown while enumeration runs; Idle is restored at the end of
        ' InitializeUIForLocalAudioDevice in both of its branches.
        VisualStateManager.GoToElementState(LayoutRoot, "Busy", True)
        VisualStateManager.GoToElementState(LayoutRoot, "AudioPreviewStopped", False)

        ' A one-shot 100 ms timer lets Loaded return first, so the window can show its Busy state
        ' before enumeration runs on the UI thread.
        Dim timer As DispatcherTimer = New DispatcherTimer()
        timer.Interval = TimeSpan.FromMilliseconds(100)
        AddHandler timer.Tick,
        Sub()
            ' Stopped first so the initialization runs only once.
            timer.Stop()
            ' When initialization fails, the dialog closes with DialogResult False and
            ' SelectedAudioInputDevice stays Nothing.
            If Not InitializeUI() Then
                Me.DialogResult = False
                Me.Close()
                Return
            End If
        End Sub
        timer.Start()
    End Sub

    Private Sub SelectAudioInputDeviceDialog_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ' Stops a running preview however the window goes away, including when it is closed from
        ' the title bar.
        StopAudioCaptureControl()
    End Sub

    Private Function InitializeUI() As Boolean
        ' Stored settings must be loaded before the list is filled, because selecting an item
        ' below raises cboAudioInputDevice_SelectionChanged, which reads them.
        _lastAudioDeviceInfo = LoadLastLocalAudioDeviceInfo()
        Return InitializeUIForLocalAudioDevice()
    End Function

    Private Function InitializeUIForLocalAudioDevice() As Boolean
        ' Configured for audio-only capture with playback off; playback is turned on only when
        ' preview starts.
        localAudioCapture = New VisioForge.Controls.UI.WPF.VideoCapture()
        With localAudioCapture
            .SetLicenseKey("XXXX-XXXX-XXXX-XXXX-XXXX-XXXX", "Jane Doe", "jane.doe@mail.example")
            .Audio_CaptureDevice = ""
            .Audio_RecordAudio = True
            .Audio_PlayAudio = False

            .Video_Renderer.Video_Renderer = VFVideoRendererWPF.WPF
            .Mode = VFVideoCaptureMode.AudioCapture
        End With

        panelAudioPreview.Child = localAudioCapture

        cboAudioInputDevice.Items.Clear()

        Dim audioDevices = localAudioCapture.GetAudioCaptureDevices()
        ' Sorting makes the list alphabetical, and the fallback below then picks the
        ' alphabetically first preferred device.
        audioDevices.Sort()
        ' Excluded names are dropped. Of the names starting with "VisioForge" (a case-sensitive
        ' test), only the what-you-hear source is kept, flagged as system audio, and every other
        ' name is kept as a normal device.
        For Each ad In audioDevices
            If _excludeAudioDevices Is Nothing OrElse Not _excludeAudioDevices.Contains(ad) Then
                If ad.StartsWith("VisioForge") Then
                    If ad.ToLower() = "visioforge what you hear source" Then
                        _audioDevices.Add(New AudioDevice() With {.DeviceName = ad, .IsSystemAudio = True})
                    End If
                Else
                    _audioDevices.Add(New AudioDevice() With {.DeviceName = ad, .IsSystemAudio = False})
                End If
            End If
        Next

        cboAudioInputDevice.ItemsSource = _audioDevices

        If _audioDevices.Count > 0 Then
            ' The stored device name is matched case-insensitively. If it is not found, the first
            ' device not flagged by IsNonpreferredAudioDevice is chosen, or index 0 when every
            ' device is flagged.
            If _lastAudioDeviceInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastAudioDeviceInfo.AudioDeviceName) Then
                Dim itm As AudioDevice = (From itm1 As AudioDevice In cboAudioInputDevice.Items.Cast(Of Object)()
                                          Where itm1.DeviceName.ToLower() = _lastAudioDeviceInfo.AudioDeviceName.ToLower()
                                          Select itm1).FirstOrDefault()
                If itm IsNot Nothing Then
                    cboAudioInputDevice.SelectedItem = itm
                Else
                    cboAudioInputDevice.SelectedIndex = 0
                    ' The selection can change twice, first to index 0 and then to i, so the
                    ' SelectionChanged handler may refill formats twice.
                    For i As Integer = 0 To cboAudioInputDevice.Items.Count - 1
                        If IsNonpreferredAudioDevice(CType(cboAudioInputDevice.Items(i), AudioDevice)) = False Then
                            cboAudioInputDevice.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            Else
                cboAudioInputDevice.SelectedIndex = 0
                For i As Integer = 0 To cboAudioInputDevice.Items.Count - 1
                    If IsNonpreferredAudioDevice(CType(cboAudioInputDevice.Items(i), AudioDevice)) = False Then
                        cboAudioInputDevice.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

            ' Idle is queued on the dispatcher, so it applies after this timer callback returns.
            Dispatcher.BeginInvoke(New Action(
                    Sub()
                        VisualStateManager.GoToElementState(LayoutRoot, "Idle", True)
                    End Sub)
            )
            Return True
        Else
            ' With no usable device the user is told, the control is stopped and the result is
            ' cleared; returning False makes the Loaded timer close the dialog.
            MessageBox.Show(StringLocalizationResource.Msg_NoAvailableDevices, StringLocalizationResource.TEXT_Notice)
            StopAudioCaptureControl()
            _audioInputDevice = Nothing

            Dispatcher.BeginInvoke(New Action(
                        Sub()
                            VisualStateManager.GoToElementState(LayoutRoot, "Idle", True)
                        End Sub)
            )

            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True for devices to skip when choosing a default: Nothing, names containing
    ''' "virtual", names with both "monster" and "live", names starting with "manycam", names with
    ''' both "audio" and "capture", the what-you-hear source, and any system-audio entry.
    ''' "cloudpoint" is tested first and wins, so "cloudpoint virtual mic" returns False despite
    ''' containing "virtual".
    ''' </summary>
    Private Function IsNonpreferredAudioDevice(ByVal device As AudioDevice) As Boolean
        If device Is Nothing Then
            Return True
        End If
        Dim ad = device.DeviceName.ToLower()
        If ad.Contains("cloudpoint") Then
            Return False
        ElseIf ad.Contains("virtual") Then
            Return True
        ElseIf ad.Contains("monster") AndAlso ad.Contains("live") Then
            Return True
        ElseIf ad.StartsWith("manycam") Then
            Return True
        ElseIf ad.ToLower().Contains("audio") AndAlso ad.ToLower().Contains("capture") Then
            Return True
        ElseIf ad = "visioforge what you hear source" Then
            Return True
        ElseIf device.IsSystemAudio Then
            Return True
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Validation shared by OK and Start Preview.
    ''' </summary>
    Private Function CheckUI() As Boolean
        Return CheckUI_LocalAudioDevice()
    End Function

    Private Function CheckUI_LocalAudioDevice() As Boolean
        If cboAudioInputDevice.SelectedItem Is Nothing Then
            MessageBox.Show(StringLocalizationResource.Msg_DeviceNotSelected, StringLocalizationResource.TEXT_Notice)
            Return False
        End If

        ' Tests the combo box Text, so an empty format list fails here.
        If String.IsNullOrWhiteSpace(cboAudioInputFormat.Text) Then
            MessageBox.Show(StringLocalizationResource.Msg_AudioInputFormatNotSelected, StringLocalizationResource.TEXT_Notice)
            Return False
        End If
        ' Rejected when one side is system audio and the other side has a non-empty device name,
        ' unless SystemAudioMixingEnabled is set.
        If cboAudioInputDevice.SelectedItem IsNot Nothing AndAlso cboAdditionalAudioInput.SelectedItem IsNot Nothing AndAlso Not SystemAudioMixingEnabled Then
            'cannot mix system audio (audio loop back) with local audio sources
            If (CType(cboAudioInputDevice.SelectedItem, AudioDevice).IsSystemAudio AndAlso Not String.IsNullOrEmpty(CType(cboAdditionalAudioInput.SelectedItem, AudioDevice).DeviceName)) OrElse
                (Not String.IsNullOrEmpty(CType(cboAudioInputDevice.SelectedItem, AudioDevice).DeviceName) AndAlso CType(cboAdditionalAudioInput.SelectedItem, AudioDevice).IsSystemAudio) Then
                MessageBox.Show(StringLocalizationResource.Msg_AudioMixingNotice, StringLocalizationResource.TEXT_Notice)
                Return False
            End If
        End If

        Return True
    End Function

#Region "UI Control Events"
    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        If CheckUI() Then

            ' Built fresh on each OK; its fields mirror the current combo selections.
            _audioInputDevice = New AudioInputDeviceInfo()

            With _audioInputDevice
                If cboAudioInputDevice.SelectedItem IsNot Nothing Then
                    .AudioDeviceName = CType(cboAudioInputDevice.SelectedItem, AudioDevice).DeviceName
                Else
                    .AudioDeviceName = ""
                End If

                If cboAudioInputFormat.SelectedItem IsNot Nothing Then
                    .AudioInputFormat = CType(cboAudioInputFormat.SelectedItem, String)
                Else
                    .AudioInputFormat = Nothing
                End If
                .UseBestAudioInputFormat = chkUseBestAudio.IsChecked.Value

                ' When additional input is not allowed, the name is blanked even if the hidden
                ' combo still has a selection.
                If _additionalAudioInputAllowed Then
                    If cboAdditionalAudioInput.SelectedItem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(CType(cboAdditionalAudioInput.SelectedItem, AudioDevice).DeviceName) Then
                        .AdditionalAudioDeviceName = CType(cboAdditionalAudioInput.SelectedItem, AudioDevice).DeviceName
                    Else
                        .AdditionalAudioDeviceName = ""
                    End If
                Else
                    .AdditionalAudioDeviceName = ""
                End If
            End With

            ' Stopped before returning so that no preview keeps playing after the dialog closes.
            StopAudioCaptureControl()

            ' Saved only after validation; its Boolean result is ignored because the returned
            ' selection does not depend on it.
            SaveLastLocalAudioInputDeviceInfo(_audioInputDevice)

            ' Setting DialogResult closes a window shown with ShowDialog.
            DialogResult = True
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        StopAudioCaptureControl()

        _audioInputDevice = Nothing
        DialogResult = False
    End Sub

#End Region

    Private Sub StopAudioCaptureControl()
        ' Stops only while the status is Playing, so calling it again, or before the control
        ' exists, does nothing.
        If localAudioCapture IsNot Nothing AndAlso localAudioCapture.Status = VFVideoCaptureStatus.Playing Then
            localAudioCapture.Stop()
        End If
    End Sub


    Private Sub btnStartPreview_Click(sender As Object, e As RoutedEventArgs) Handles btnStartPreview.Click
        If CheckUI() Then
            ' Playback is turned on so that the selected device can be heard during preview.
            localAudioCapture.Audio_PlayAudio = True
            Try
                localAudioCapture.Start()
                _isAudioPreviewStarted = True
                VisualStateManager.GoToElementState(LayoutRoot, "AudioPreviewPlaying", True)
            Catch ex As Exception
                MessageBox.Show(ex.Message, StringLocalizationResource.TEXT_Warning, MessageBoxButton.OK, MessageBoxImage.Error)
                _isAudioPreviewStarted = False
            End Try


        End If
    End Sub

    Private Sub btnStopPreview_Click(sender As Object, e As RoutedEventArgs) Handles btnStopPreview.Click
        localAudioCapture.Stop()
        _isAudioPreviewStarted = False
        VisualStateManager.GoToElementState(LayoutRoot, "AudioPreviewStopped", True)
    End Sub

    ''' <summary>
    ''' Pushes the chosen device into the control, reloads the formats the control reports for it,
    ''' rebuilds the additional list without it, and restores stored choices where they still match.
    ''' </summary>
    Private Sub cboAudioInputDevice_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAudioInputDevice.SelectionChanged
        If cboAudioInputDevice.SelectedIndex < 0 AndAlso e.AddedItems.Count <= 0 Then
            Return
        End If

        ' The device must be set before GetCurrentAudioFormats, because formats are queried for
        ' the current capture device.
        localAudioCapture.Audio_CaptureDevice = CType(e.AddedItems(0), AudioDevice).DeviceName

        cboAudioInputFormat.Items.Clear()

        For Each s In localAudioCapture.GetCurrentAudioFormats()
            cboAudioInputFormat.Items.Add(s)
        Next

        If cboAudioInputFormat.Items.Count > 0 Then
            ' The stored format is matched case-insensitively; otherwise the preferred-format
            ' order with _preferAudioChannels decides.
            If _lastAudioDeviceInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastAudioDeviceInfo.AudioInputFormat) Then
                Dim itm As String = (From itm1 As String In cboAudioInputFormat.Items.Cast(Of Object)()
                                     Where itm1.ToLower() = _lastAudioDeviceInfo.AudioInputFormat.ToLower()
                                     Select itm1).FirstOrDefault()
                If Not String.IsNullOrWhiteSpace(itm) Then
                    cboAudioInputFormat.SelectedItem = itm
                Else
                    SelectPreferredAudioFormat(cboAudioInputFormat, _preferAudioChannels)
                End If
            Else
                SelectPreferredAudioFormat(cboAudioInputFormat, _preferAudioChannels)
            End If
        End If

        ' The additional list starts with an empty AudioDevice that serves as the "none" choice.
        ' It leaves out the main device by name, so the same device cannot be picked twice.
        Dim filteredItems As New ObservableCollection(Of AudioDevice)()
        filteredItems.Add(New AudioDevice())

        For Each ad In _audioDevices
            If ad.DeviceName <> CType(e.AddedItems(0), AudioDevice).DeviceName Then
                filteredItems.Add(ad)
            End If
        Next

        cboAdditionalAudioInput.ItemsSource = filteredItems

        ' The blank entry guarantees at least one item, so this branch always runs, and index 0
        ' means no additional device.
        If cboAdditionalAudioInput.Items.Count > 0 Then
            If _lastAudioDeviceInfo IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_lastAudioDeviceInfo.AdditionalAudioDeviceName) Then
                Dim itm As AudioDevice = (From itm1 As AudioDevice In cboAdditionalAudioInput.Items.Cast(Of Object)()
                                          Where itm1.DeviceName.ToLower() = _lastAudioDeviceInfo.AdditionalAudioDeviceName.ToLower()
                                          Select itm1).FirstOrDefault()
                If itm IsNot Nothing Then
                    cboAdditionalAudioInput.SelectedItem = itm
                Else
                    cboAdditionalAudioInput.SelectedIndex = 0
                End If
            Else
                cboAdditionalAudioInput.SelectedIndex = 0
            End If
        End If

        ' The settings button is enabled only when the current device info reports a default
        ' dialog.
        btnShowAudioSettingDialog.IsEnabled = localAudioCapture.GetCurrentAudioCaptureDeviceInfo().DialogDefault
    End Sub

    Private Sub cboAudioInputFormat_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAudioInputFormat.SelectionChanged
        If e.AddedItems.Count > 0 Then
            ' Each format choice goes straight to the control, so the preview uses it.
            localAudioCapture.Audio_CaptureDevice_Format = e.AddedItems(0).ToString()
        End If
    End Sub

    Private Sub cboAdditionalAudioInput_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAdditionalAudioInput.SelectionChanged
        If e.AddedItems.Count > 0 Then
            ' The control is left with at most one additional device: the list is cleared, then
            ' the new device is added unless the blank entry was chosen.
            localAudioCapture.Additional_Audio_CaptureDevice_Clear()
            If Not String.IsNullOrWhiteSpace(CType(e.AddedItems(0), AudioDevice).DeviceName) Then
                localAudioCapture.Additional_Audio_CaptureDevice_Add((CType(e.AddedItems(0), AudioDevice).DeviceName))
            End If
        End If
    End Sub

    Private Sub btnShowAudioSettingDialog_Click(sender As Object, e As RoutedEventArgs) Handles btnShowAudioSettingDialog.Click
        ' The owner window handle is passed so the device's settings dialog opens over this one,
        ' for the selected main device.
        localAudioCapture.Audio_CaptureDevice_SettingsDialog_Show(New Interop.WindowInteropHelper(Me).Handle, CType(cboAudioInputDevice.SelectedItem, AudioDevice).DeviceName)
    End Sub

#Region "Save or load recent settings from last use."

    ''' <summary>
    ''' Serializes the info to XML and writes it under ParentAppID in the current user's hive. It
    ''' returns False without writing when the info or its device name is blank, and also when any
    ''' step throws.
    ''' </summary>
    Private Function SaveLastLocalAudioInputDeviceInfo(info As AudioInputDeviceInfo) As Boolean
        Try
            If info Is Nothing OrElse String.IsNullOrWhiteSpace(info.AudioDeviceName) Then
                Return False
            End If

            Dim xmlString As String = ""
            Try

                xmlString = XmlSerializationHelper.SerializeToXmlString(Of AudioInputDeviceInfo)(info)

            Catch ex As Exception
                Return False
            End Try

            ' Must match the key used in LoadLastLocalAudioDeviceInfo, or stored choices will not
            ' be found.
            Dim regKey As String = "Software\aldaLor\MelreRix\SharedData\RecentAudioInputDevice"
            RegistryHelper.SetValue(Registry.CurrentUser, regKey, ParentAppID, xmlString)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the XML stored for ParentAppID, defaulting to an empty string when absent, and
    ''' deserializes it; any exception yields Nothing, which the callers treat as no stored choice.
    ''' </summary>
    Private Function LoadLastLocalAudioDeviceInfo() As AudioInputDeviceInfo
        Try
            Dim regKey As String = "Software\aldaLor\MelreRix\SharedData\RecentAudioInputDevice"
            Dim xmlString As String = CStr(RegistryHelper.GetValue(Registry.CurrentUser, regKey, ParentAppID, ""))

            Dim info As AudioInputDeviceInfo = XmlSerializationHelper.DeserializeFromXmlString(Of AudioInputDeviceInfo)(xmlString)

            Return info
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Class
