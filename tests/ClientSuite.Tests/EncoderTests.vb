Imports System.IO
Imports MelreRix.Windows.Editors.Encoder
Imports MelreRix.Windows.Editors.Encoder.Data
Imports MelreRix.Windows.Editors.Encoder.EE
Imports MelreRix.Windows.Editors.Encoder.EncodingRule
Imports MelreRix.Windows.Editors.Encoder.VF
Imports Xunit

''' <summary>
''' Covers the quality-rule preset strings, the simple settings and the profiles built from them,
''' job XML files and validation, project XML and camera-effect lookup.
''' </summary>
Public Class EncoderTests

    <Fact>
    Public Sub QualityRuleWritesPresetString()
        ' A 1080-line source with a 720 limit gives OutputResolution=2 in the full preset string.
        Dim preset As String = New QualityEncodingRule() With {.VideoHeightLimit = 720}.GenerateEncodingPresetString(1080)

        ' The expected string fixes the key order and every default value, so adding or reordering
        ' a key breaks this test.
        Assert.Equal(Common.CONST_SimpleEncodingSettingDataPrefix &
                     "Quality=-1,OutputResolution=2,H264_BitRateControl=0,H264_TargetUsage=0,H264_EncoderType=0," &
                     "CustomQualityLevel=30,H264_Profile=0,Video_AutoBitrateLimit=3500,Video_AutoFrameRateLimit=30,OutputFrameRate=0" &
                     ",H264_CodecType=1,OutputFormat=0", preset)
    End Sub

    ''' <summary>
    ''' The rows show that a limit at or above the source height gives 0. Otherwise the code rises
    ''' with the limit: 360 and 480 give 1, 720 and 900 give 2, and 1080 gives 3.
    ''' </summary>
    <Theory>
    <InlineData(2000, 1080, 3)>
    <InlineData(1080, 900, 2)>
    <InlineData(720, 480, 1)>
    <InlineData(480, 360, 1)>
    <InlineData(720, 720, 0)>
    <InlineData(360, 720, 0)>
    Public Sub QualityRulePicksResolutionByHeightLimit(sourceHeight As Integer, heightLimit As Integer, expected As Integer)
        Dim preset As String = New QualityEncodingRule() With {.VideoHeightLimit = heightLimit}.GenerateEncodingPresetString(sourceHeight)
        ' The commas around the key keep "=2" from also matching a longer number such as "=20".
        Assert.Contains(",OutputResolution=" & expected & ",", preset)
    End Sub

    <Fact>
    Public Sub SimpleSettingsExpandIntoProfiles()
        Dim settings As New VF_SimpleEncodingSettings With {.OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.HD,
            .Quality = EnumAutoQualityLevel.Custom, .CustomQualityLevel = 150, .Video_AutoFrameRateLimit = 29.97003}
        ' A custom quality of 150 is serialized as 100, the upper clamp.
        Assert.Contains("CustomQualityLevel=100,", settings.ToSerializedString())
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE the decimal separator is a comma. The expected "29.97" therefore shows that
        ' serialization ignores the thread culture and keeps two decimals.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Contains("Video_AutoFrameRateLimit=29.97,", settings.ToSerializedString())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        ' HD expands to a 720-line resize with 128 kbps AAC, and the custom quality carries over
        ' as the clamped 100.
        Dim h264 As VF_H264Profile = settings.GenerateSystemH264Profile()
        Assert.True(h264.Video_ResizeEnabled)
        Assert.Equal(720, h264.Video_ResizeHeight)
        Assert.Equal(128, h264.Audio_AAC_Bitrate)
        Assert.Equal(100, h264.Video_CustomAutoQualityLevel)
        ' The profile keeps the unrounded 29.97003 even though the serialized string shows 29.97.
        Assert.Equal(29.97003, h264.GetAutoFpsLimit())

        settings.OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.FullHD
        ' FullHD raises AAC to 160 kbps; the WMV profile resizes to 1080 lines, reports 192 kbps
        ' and has no automatic frame-rate limit.
        Assert.Equal(160, settings.GenerateSystemH264Profile().Audio_AAC_Bitrate)
        Dim wmv As VF_WMVProfile = settings.GenerateSystemWMVProfile()
        Assert.Equal(1080, wmv.Video_ResizeHeight)
        Assert.Equal("192 kbps", wmv.GetAudioBitrateString2())
        Assert.False(wmv.HasAutoFpsLimit)

        settings.OutputResolution = CType(7, VF_SimpleEncodingSettings.EnumOutputResolution)
        ' With the raw value 7 as the resolution, the H.264 profile has resizing turned off.
        Assert.False(settings.GenerateSystemH264Profile().Video_ResizeEnabled)
    End Sub

    <Fact>
    Public Sub ProfilesClampQualityAndReportFpsLimits()
        Dim wmv As New VF_WMVProfile With {.Video_CustomAutoQualityLevel = -5, .Audio_Bitrate = VF_WMVProfile.WMA_Bitrate.BR_96kbps}

        ' Setting -5 as the quality reads back as 0, so the lower bound is clamped on assignment.
        Assert.Equal(0, wmv.Video_CustomAutoQualityLevel)
        Assert.Equal("96024 kbps", wmv.GetAudioBitrateString1())
        Assert.Equal("96 kbps", wmv.GetAudioBitrateString2())
        ' A fresh WMV profile reports -1 as its frame-rate limit.
        Assert.Equal(-1, wmv.GetAutoFpsLimit())
    End Sub

    <Fact>
    Public Sub JobSavesToXmlFileAndLoadsBack()
        Dim file As String = Path.GetTempFileName()
        Try
            Dim job As New VF_SingleVideoEncodingJob With {.SourceVideoFile = "in.mp4", .OutputFile = "out.mp4", .IntroVideoFile = "intro.mp4"}
            job.SaveToXmlFile(file)

            Dim back As VF_SingleVideoEncodingJob = VF_SingleVideoEncodingJob.CreateFromXmlFile(file)
            ' Comparing the two ToXml outputs checks that every serialized field survives the file
            ' round trip.
            Assert.Equal(job.ToXml(), back.ToXml())
            Assert.Equal("in.mp4", back.MainInputVideoFilePath)
            ' LogoInfo is expected to be non-null after loading even though the test never set it.
            Assert.NotNull(back.LogoInfo)
            Assert.Equal("out.mp4", VF_SingleVideoEncodingJob.CreateFromXml(job.ToXml()).OutputFile)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ValidateJobChecksPathExistenceAndSize()
        Dim file As String = Path.GetTempFileName()
        Try
            Dim job As New VF_SingleVideoEncodingJob()
            ' An empty job fails with -1; a source path that does not exist fails with -2.
            Assert.Equal(-1, job.ValidateJob().ResultCode)
            job.SourceVideoFile = file & ".missing"
            Assert.Equal(-2, job.ValidateJob().ResultCode)
            Assert.False(job.InputVideoFileExists())

            job.SourceVideoFile = file
            ' VB array bounds are upper indexes, so this writes 204799 bytes, one short of 200
            ' KiB, which is reported as too small.
            IO.File.WriteAllBytes(file, New Byte(200 * 1024 - 2) {})
            Dim tooSmall As VF_BooleanResult = job.ValidateJob()
            Assert.False(tooSmall.Result)
            Assert.Equal(CInt(EnumVFResultCode.InputMediaFileTooSmall), tooSmall.ResultCode)

            ' Exactly 204800 bytes passes, so 200 KiB is the inclusive minimum.
            IO.File.WriteAllBytes(file, New Byte(200 * 1024 - 1) {})
            Assert.True(job.ValidateJob().Result)

            job.IntroVideoFile = file
            job.OutroVideoFile = file & ".missing"
            ' The "Assigned" checks depend on the file existing: the existing temp file counts,
            ' the missing outro path does not.
            Assert.True(job.IsIntroVideoFileAssigned)
            Assert.False(job.IsOutroVideoFileAssigned)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ProjectAndRuleSetRoundTripThroughXml()
        Dim project As New Project()
        project.JobFile.Job.MediaFiles.Add(New MediaFile())
        Dim source As New Source With {.MediaFile = "a.mp4", .ApplyCrop = True,
            .Clips = New ClipCollection From {New Clip(TimeSpan.FromSeconds(90), TimeSpan.FromMinutes(3))},
            .CaptionFiles = New CaptionFileCollection From {New CaptionFile()}}
        Dim rules As New EncodingRuleSet()
        rules.QualityEncodingRules.Add(New QualityEncodingRule With {.Enabled = False, .VideoHeightLimit = 720})

        Dim sourceXml As String = XmlSerializationHelper.SerializeToXmlString(source)
        ' The clip start of 90 s is written as the attribute StartTime="00:01:30", and ApplyCrop
        ' as the text "True".
        Assert.Contains("StartTime=""00:01:30""", sourceXml)
        Assert.Contains("ApplyCrop=""True""", sourceXml)

        Dim sourceBack = XmlSerializationHelper.DeserializeFromXmlString(Of Source)(sourceXml)
        Dim projectBack = XmlSerializationHelper.DeserializeFromXmlString(Of Project)(XmlSerializationHelper.SerializeToXmlString(project))
        Dim rulesBack = XmlSerializationHelper.DeserializeFromXmlString(Of EncodingRuleSet)(XmlSerializationHelper.SerializeToXmlString(rules))

        Assert.True(sourceBack.ApplyCrop)
        Assert.Equal(TimeSpan.FromMinutes(3), sourceBack.Clips(0).EndTime)
        Assert.Single(sourceBack.CaptionFiles)
        Assert.Single(projectBack.JobFile.Job.MediaFiles)
        Assert.False(rulesBack.QualityEncodingRules(0).Enabled)
        Assert.Equal(720, rulesBack.QualityEncodingRules(0).VideoHeightLimit)

        ' Only "True"/"False" text is understood; "yes" leaves ApplyCrop False, and a bad time
        ' string gives zero.
        sourceBack.ApplyCropString = "yes"
        Assert.False(sourceBack.ApplyCrop)
        sourceBack.Clips(0).StartTimeString = "bad"
        Assert.Equal(TimeSpan.Zero, sourceBack.Clips(0).StartTime)
    End Sub

    <Fact>
    Public Sub CameraEffectSettingsMatchDeviceNamesIgnoringCase()
        Dim webcam As New CommonCameraEffectSettings With {.DeviceName = "HD Webcam"}
        Dim settings As New CommonCameraEffectSettingsCollection From {webcam}

        ' DeviceName matching ignores case, and Find returns the same instance or Nothing.
        Assert.True(settings.Contains("hd webcam"))
        Assert.False(settings.Contains("Other"))
        Assert.Same(webcam, settings.Find("HD WEBCAM"))
        Assert.Null(settings.Find("Other"))
    End Sub

End Class
