Imports System.IO
Imports System.Text
Imports MelreRix.Windows.Editors.Webcam
Imports MelreRix.Windows.Editors.Webcam.DarkCryptoLib.AES
Imports Microsoft.Win32
Imports Xunit

Public Class WebcamTests

    <Fact>
    Public Sub AudioInputFormatIsParsedIntoItsParts()
        ' The format is read part by part, and a KHz rate is scaled by 1000: "48 KHz" gives 48000
        ' and "44.1 KHz" gives 44100, while "22050 Hz" is used unscaled.
        Dim info As New AudioInputDeviceInfo With {.AudioInputFormat = "PCM, 48 KHz, 16 Bits, 2 Channels"}
        Assert.Equal(2, info.ChannelCount)
        Assert.Equal(48000, info.SampleRate)
        Assert.Equal(16, info.SampleBits)
        Assert.Equal("PCM", info.AudioDataType)

        ' A singular "Channel" is accepted as well as "Channels".
        info.AudioInputFormat = "PCM, 22050 Hz, 8 Bits, 1 Channel"
        Assert.Equal(22050, info.SampleRate)
        Assert.Equal(1, info.ChannelCount)
        Assert.Equal(8, info.SampleBits)

        ' Parts may come in any order and in lower case and are still recognised.
        info.AudioInputFormat = "2 channels, 16 bits, 44.1 KHz, PCM"
        Assert.Equal(44100, info.SampleRate)
        Assert.Equal("PCM", info.AudioDataType)

        ' A blank format yields 44100, which is also what a fresh instance reports.
        info.AudioInputFormat = " "
        Assert.Equal(44100, info.SampleRate)
        Assert.Equal(44100, New AudioInputDeviceInfo().SampleRate)
    End Sub

    <Fact>
    Public Sub AudioInputNamesEqualityAndSafeLog()
        ' The system-audio source is recognised by its device name, and its display name is
        ' "System audio" until one is assigned; IsDisplayNameAssigned tracks that assignment.
        Dim system As New AudioInputDeviceInfo With {.AudioDeviceName = "VisioForge What You Hear Source", .AudioInputFormat = "PCM, 44100 Hz, 16 Bits, 2 Channels", .AdditionalAudioDeviceName = "Mic"}
        Dim same As New AudioInputDeviceInfo With {.AudioDeviceName = "VisioForge What You Hear Source", .AudioInputFormat = "pcm, 44100 hz, 16 bits, 2 channels"}

        Assert.True(system.IsSystemAudioDevice)
        Assert.Equal("System audio", system.DisplayName)
        Assert.Equal("Mic", system.AdditionalAudioDisplayName)
        Assert.False(system.IsDisplayNameAssigned)
        system.DisplayName = "Desktop sound"
        Assert.True(system.IsDisplayNameAssigned)
        Assert.Equal("Desktop sound", system.DisplayName)
        ' Equality ignores case in the format string and ignores the additional device name, but a
        ' different device name makes the objects unequal.
        Assert.True(system.Equals(same))
        Assert.False(system.Equals(New AudioInputDeviceInfo With {.AudioDeviceName = "Mic", .AudioInputFormat = same.AudioInputFormat}))
        ' The safe log text replaces the system-audio device name with SystemAudio and then lists
        ' the format and the additional device name.
        Assert.Equal("AudioDeviceName=SystemAudio, AudioInputFormat=PCM, 44100 Hz, 16 Bits, 2 Channels, AdditionalAudioDeviceName=Mic", system.GetSafeLogData())
    End Sub

    <Fact>
    Public Sub CaptureSizeIsParsedFromInputFormat()
        ' Width and height come from a WxH pattern, and spaces around the separator or the × sign
        ' are allowed.
        Assert.Equal(New Windows.Size(1280, 720), LocalCameraDeviceInfo.GetVideoCaptureSizeFromInputFormatString("1280x720, 30 fps"))
        Assert.Equal(New Drawing.Size(640, 480), LocalCameraDeviceInfo.GetVideoCaptureDrawingSizeFromInputFormatString("640x480 MJPG"))
        ' Without dimensions, the static helper returns Size.Empty, but the VideoCaptureSize
        ' property falls back to 1280x720, also when InputFormat is unset.
        Assert.Equal(Drawing.Size.Empty, LocalCameraDeviceInfo.GetVideoCaptureDrawingSizeFromInputFormatString("VGA"))
        Assert.Equal(New Windows.Size(1920, 1080), New LocalCameraDeviceInfo With {.InputFormat = "1920x1080 YUY2"}.VideoCaptureSize)
        Assert.Equal(New Windows.Size(640, 480), New LocalCameraDeviceInfo With {.InputFormat = "640 x 480 24-bit Bitmap"}.VideoCaptureSize)
        Assert.Equal(New Drawing.Size(1280, 720), LocalCameraDeviceInfo.GetVideoCaptureDrawingSizeFromInputFormatString("1280 × 720, 30 fps"))
        Assert.Equal(New Windows.Size(1280, 720), New LocalCameraDeviceInfo With {.InputFormat = "VGA"}.VideoCaptureSize)
        Assert.Equal(New Windows.Size(1280, 720), New LocalCameraDeviceInfo().VideoCaptureSize)
    End Sub

    <Fact>
    Public Sub CameraInfosCompareAndLogSafely()
        ' Camera equality compares the device name, the input format regardless of case and the
        ' frame rate within a small tolerance: 29.97 matches 29.970001 but not 30. The differing
        ' AudioDeviceName does not affect equality.
        Dim camera As New LocalCameraDeviceInfo With {.DeviceName = "HD Webcam", .InputFormat = "1280x720 MJPG", .FrameRate = 29.97, .AudioDeviceName = "VisioForge What You Hear Source"}
        Assert.True(camera.Equals(New LocalCameraDeviceInfo With {.DeviceName = "HD Webcam", .InputFormat = "1280X720 mjpg", .FrameRate = 29.970001}))
        Assert.False(camera.Equals(New LocalCameraDeviceInfo With {.DeviceName = "HD Webcam", .InputFormat = "1280x720 MJPG", .FrameRate = 30}))
        Assert.Contains("AudioDeviceName=SystemAudio,", camera.GetSafeLogData())
        ' The screen-capture device name maps to a fixed display label.
        Assert.Equal("Screen Recording", New LocalCameraDeviceInfo With {.DeviceName = "screen-capture-recorder"}.DisplayName)

        ' A network camera shows its streaming URL as its display name and logs only its engine
        ' type, which keeps the user ID and password out of the log. The password still counts in
        ' equality.
        Dim network As New NetworkCameraDeviceInfo With {.StreamingURL = "rtsp://cam/1", .UserID = "admin", .Password = "secret", .EngineType = 2}
        Assert.Equal(EnumCameraSourceType.Network, network.CameraSourceType)
        Assert.Equal("rtsp://cam/1", network.DisplayName)
        Assert.Equal("StreamingEngineType=2", network.GetSafeLogData())
        Assert.False(network.Equals(New NetworkCameraDeviceInfo With {.StreamingURL = "rtsp://cam/1", .UserID = "admin", .Password = "other", .EngineType = 2}))

        ' Plain device records show "(None)" when no name is set, and IsSystemAudio overrides the
        ' device name in the display.
        Assert.Equal("Screen", New VideoDevice With {.DeviceName = "screen-capture-recorder"}.DisplayName)
        Assert.Equal("(None)", New VideoDevice().DisplayName)
        Assert.Equal("System audio", New AudioDevice With {.DeviceName = "x", .IsSystemAudio = True}.DisplayName)
        Assert.Equal("(None)", New AudioDevice().DisplayName)
    End Sub

    <Fact>
    Public Sub SortableCollectionSortsAndAddsRanges()
        Dim devices As New VideoDeviceCollection()
        devices.AddRange(New List(Of VideoDevice) From {New VideoDevice With {.DeviceName = "b"}, New VideoDevice With {.DeviceName = "c"}, New VideoDevice With {.DeviceName = "a"}})
        Dim added As Integer = 0
        AddHandler devices.CollectionChanged, Sub(s, e) added += 1

        ' Sort orders the items by a key selector, ascending when the flag is True; an explicit
        ' comparer may also be passed.
        devices.Sort(Function(d) d.DisplayName, True)
        Assert.Equal({"a", "b", "c"}, devices.Select(Function(d) d.DeviceName))
        devices.Sort(Function(d) d.DisplayName, StringComparer.Ordinal, False)
        Assert.Equal({"c", "b", "a"}, devices.Select(Function(d) d.DeviceName))
        ' Sorting must raise CollectionChanged at least once so that bound views refresh.
        Assert.True(added > 0)
        Assert.Throws(Of ArgumentNullException)(Sub() devices.AddRange(Nothing))

        ' Duplicate keys end up next to each other whether the sort is ascending or descending.
        Dim withEqualItems As New SortableObservableCollection(Of Integer)({3, 1, 3, 1, 2})
        withEqualItems.Sort(Function(n) n, True)
        Assert.Equal({1, 1, 2, 3, 3}, withEqualItems)
        withEqualItems.Sort(Function(n) n, False)
        Assert.Equal({3, 3, 2, 1, 1}, withEqualItems)

        Dim actions As New List(Of Specialized.NotifyCollectionChangedAction)
        Dim changedProperties As New List(Of String)
        AddHandler withEqualItems.CollectionChanged, Sub(s, e) actions.Add(e.Action)
        AddHandler DirectCast(withEqualItems, ComponentModel.INotifyPropertyChanged).PropertyChanged, Sub(s, e) changedProperties.Add(e.PropertyName)
        ' AddRange inserts several items but raises a single Reset event and one PropertyChanged
        ' each for Count and Item[], rather than one notification per item.
        withEqualItems.AddRange({4, 5})
        Assert.Equal(Specialized.NotifyCollectionChangedAction.Reset, Assert.Single(actions))
        Assert.Equal({"Count", "Item[]"}, changedProperties)
    End Sub

    <Fact>
    Public Sub RememberedDevicesRoundTripThroughRegistry()
        ' A fresh GUID-named subkey under the current user keeps test runs apart, and the Finally
        ' block deletes it even when an assertion fails.
        Dim subKey As String = "Software\ClientSuiteTests\" & Guid.NewGuid().ToString("N")
        Dim camera As New LocalCameraDeviceInfo With {.DeviceName = "HD Webcam", .InputFormat = "1280x720 MJPG", .FrameRate = 30}
        Dim audio As New AudioInputDeviceInfo With {.AudioDeviceName = "Mic", .AudioInputFormat = "PCM, 48 KHz, 16 Bits, 2 Channels"}
        Try
            ' Devices are stored as XML strings. Both the explicit SetValue(Of String) call and
            ' the inferred overload must report success with True.
            Assert.True(RegistryHelper.SetValue(Of String)(Registry.CurrentUser, subKey, "CameraApp", XmlSerializationHelper.SerializeToXmlString(camera)))
            Assert.True(RegistryHelper.SetValue(Registry.CurrentUser, subKey, "AudioApp", XmlSerializationHelper.SerializeToXmlString(audio)))

            Dim cameraBack = XmlSerializationHelper.DeserializeFromXmlString(Of LocalCameraDeviceInfo)(RegistryHelper.GetValue(Registry.CurrentUser, subKey, "CameraApp", ""))
            Dim audioBack = XmlSerializationHelper.DeserializeFromXmlString(Of AudioInputDeviceInfo)(CStr(RegistryHelper.GetValue(Registry.CurrentUser, subKey, "AudioApp", "")))
            Assert.True(camera.Equals(cameraBack))
            Assert.True(audio.Equals(audioBack))
            Assert.Equal(48000, audioBack.SampleRate)
            ' A value name that was never written returns the supplied default.
            Assert.Equal("", RegistryHelper.GetValue(Registry.CurrentUser, subKey, "OtherApp", ""))
        Finally
            RegistryHelper.DeleteSubKey(Registry.CurrentUser, subKey)
        End Try
        ' DeleteSubKey removes the whole test key, so KeyExists must be False afterwards.
        Assert.False(RegistryHelper.KeyExists(Registry.CurrentUser, subKey))
    End Sub

    <Fact>
    Public Sub PresetFileContentIsEncryptedAndReadBack()
        Dim camera As New NetworkCameraDeviceInfo With {.StreamingURL = "http://10.0.0.5:8080/video", .UserID = "admin", .Password = "secret", .AudioInputEnabled = True}
        ' The preset is serialized to XML, encoded as UTF-16 bytes and encrypted with a password
        ' and salt, so the plain password must not appear in the result.
        Dim encrypted As Byte() = DarkCryptoLib.EncryptToBytes(Encoding.Unicode.GetBytes(XmlSerializationHelper.SerializeToXmlString(camera)), "ENCRYPTION-PASSWORD-PLACEHOLDER", "ENCRYPTION-SALT-PLACEHOLDER")

        Assert.DoesNotContain("secret", Encoding.Unicode.GetString(encrypted))
        Dim back = XmlSerializationHelper.DeserializeFromXmlString(Of NetworkCameraDeviceInfo)(Encoding.Unicode.GetString(DarkCryptoLib.Decrypt(encrypted, "ENCRYPTION-PASSWORD-PLACEHOLDER", "ENCRYPTION-SALT-PLACEHOLDER")))
        Assert.True(camera.Equals(back))
        Assert.True(back.AudioInputEnabled)
        ' With the wrong password, the chain must fail either in Decrypt or when the output is
        ' parsed as XML.
        Assert.ThrowsAny(Of Exception)(Function() XmlSerializationHelper.DeserializeFromXmlString(Of NetworkCameraDeviceInfo)(Encoding.Unicode.GetString(DarkCryptoLib.Decrypt(encrypted, "WRONG-PASSWORD", "ENCRYPTION-SALT-PLACEHOLDER"))))
        ' The string overloads of Encrypt and Decrypt round-trip text using only a password.
        Assert.Equal("text", DarkCryptoLib.Decrypt(DarkCryptoLib.Encrypt("text", "password"), "password"))
    End Sub

    <Fact>
    Public Sub PhoneAppUrlAndPresetNameRules()
        ' FullStreamingUrl joins the base and the suffix with exactly one slash, whether or not
        ' the base ends in one.
        Dim app As New SmartPhoneIPCamAppInfo With {.StreamingAddressBase = "http://192.168.0.2:8080/", .StreamingAddressSuffix = "/video"}
        Assert.Equal("http://192.168.0.2:8080/video", app.FullStreamingUrl)
        app.StreamingAddressBase = "http://192.168.0.2:8080"
        Assert.Equal("http://192.168.0.2:8080/video", app.FullStreamingUrl)

        ' A name containing a path separator is not a valid file name.
        Assert.True(Common.IsValidFileName("Front door"))
        Assert.False(Common.IsValidFileName("a/b"))
        ' For this name and an .IPCamInfo file, GetNameWithoutExtension must return the bare name.
        Assert.Equal("night", New PresetInfo("night", New FileInfo("night.IPCamInfo")).GetNameWithoutExtension())
    End Sub

End Class
