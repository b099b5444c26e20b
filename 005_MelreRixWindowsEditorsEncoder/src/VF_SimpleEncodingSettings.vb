''' <summary>
''' Simple user settings that expand into a full H.264 or WMV encoder profile and serialize to a
''' key=value line.
''' </summary>
Public Class VF_SimpleEncodingSettings

  Public Enum EnumOutputResolution
    Source = 0
    SD = 1
    HD = 2
    FullHD = 3
  End Enum

  ' Private backing store for property with constrain
  Private _customQualityLevel As Integer = 50
  ' Property with constrain
  Public Property CustomQualityLevel() As Integer
    Get
      Return _customQualityLevel
    End Get
    Set(ByVal value As Integer)
      ' Clamped to 0 to 100, so 150 stores 100 and -5 stores 0. The initial 50 bypasses this
      ' setter.
      _customQualityLevel = Math.Min(100, Math.Max(0, value))
    End Set
  End Property

  Public Quality As VF.EnumAutoQualityLevel = VF.EnumAutoQualityLevel.Low
  Public OutputResolution As EnumOutputResolution = EnumOutputResolution.Source 'Also the Client defined profile resolution
  Public H264_BitRateControl As VF.VF_H264Profile.VFH264RateControl = VF.VF_H264Profile.VFH264RateControl.CBR
  Public H264_TargetUsage As VF.VF_H264Profile.EnumH264TargetUsage = VF.VF_H264Profile.EnumH264TargetUsage.BestSpeed
  Public Property H264_Profile() As VF.VF_H264Profile.VFH264Profile = VF.VF_H264Profile.VFH264Profile.ProfileBaseline
  Public Property EncoderType() As VF.VF_H264Profile.EnumH264EncoderType = VF.VF_H264Profile.EnumH264EncoderType.Default
  ''' <summary>
  ''' Only GenerateSystemH264Profile copies these two limits; the WMV profile never receives them.
  ''' </summary>
  Public Property Video_AutoBitrateLimit() As Integer = -1
  Public Property Video_AutoFrameRateLimit() As Double = -1
  Public Property OutputFrameRate() As Double = 0

  Public Function ToSerializedString() As String
    ' Enums are written as their integer values. The frame-rate limit is rounded to two decimals,
    ' e.g. 29.97003 becomes 29.97; OutputFrameRate is not rounded. The key H264_EncoderType holds
    ' EncoderType. Numbers are written in the invariant culture, so a decimal comma never splits a
    ' field.
    Return String.Format(Globalization.CultureInfo.InvariantCulture, "Quality={0},OutputResolution={1},H264_BitRateControl={2},H264_TargetUsage={3},H264_EncoderType={4},CustomQualityLevel={5},H264_Profile={6},Video_AutoBitrateLimit={7},Video_AutoFrameRateLimit={8},OutputFrameRate={9}",
                         CInt(Quality), CInt(OutputResolution), CInt(H264_BitRateControl), CInt(H264_TargetUsage), CInt(EncoderType), CustomQualityLevel, CInt(H264_Profile), Video_AutoBitrateLimit, Math.Round(Video_AutoFrameRateLimit, 2), OutputFrameRate)
  End Function

  Public Function GenerateSystemH264Profile() As VF.VF_H264Profile
    Dim profile As New VF.VF_H264Profile()
    With profile
      .H264Profile = H264_Profile
      .Video_RateControl = H264_BitRateControl
      .Video_AutoQualityEnabled = True
      .Video_AutoQualityLevel = Quality
      .Video_CustomAutoQualityLevel = CustomQualityLevel
      .H264TargetUsage = H264_TargetUsage
      .EncoderType = EncoderType
      .Video_AutoBitrateLimit = Video_AutoBitrateLimit
      .Video_AutoFrameRateLimit = Video_AutoFrameRateLimit
      ' Audio rises with size: 96 kbps at 480, 128 at 720 and for source, 160 at 1080.
      Select Case OutputResolution
        Case EnumOutputResolution.Source
          .Video_ResizeEnabled = False
          .Video_ResizeWidth = 0 'original
          .Video_ResizeHeight = 0 'original
          .Audio_AAC_Bitrate = 128

        Case EnumOutputResolution.SD
          .Video_ResizeEnabled = True
          .Video_ResizeWidth = 0 'automatic => The other is calculated according to the AR
          .Video_ResizeHeight = 480
          .Audio_AAC_Bitrate = 96

        Case EnumOutputResolution.HD
          .Video_ResizeEnabled = True
          .Video_ResizeWidth = 0 'automatic => The other is calculated according to the AR
          .Video_ResizeHeight = 720
          .Audio_AAC_Bitrate = 128

        Case EnumOutputResolution.FullHD
          .Video_ResizeEnabled = True
          .Video_ResizeWidth = 0 'automatic => The other is calculated according to the AR
          .Video_ResizeHeight = 1080
          .Audio_AAC_Bitrate = 160

        ' Catches integers outside the enum, e.g. a cast value of 7, and treats them like Source.
        Case Else 'default/original
          .Video_ResizeEnabled = False
          .Video_ResizeWidth = 0 'original
          .Video_ResizeHeight = 0 'original
          .Audio_AAC_Bitrate = 128

      End Select
    End With

    Return profile

  End Function

  Public Function GenerateSystemWMVProfile() As VF.VF_WMVProfile
    Dim profile As New VF.VF_WMVProfile()
    With profile
      ' Rate control is always CBR here; H264_BitRateControl, H264_Profile, H264_TargetUsage and
      ' EncoderType do not apply to WMV.
      .Video_RateControl = VF.VF_WMVProfile.VFWMVRateControl.CBR
      .Video_AutoQualityEnabled = True
      .Video_AutoQualityLevel = Quality
      .Video_CustomAutoQualityLevel = CustomQualityLevel
      Select Case OutputResolution
        Case EnumOutputResolution.Source
          .Video_ResizeEnabled = False
          .Video_ResizeWidth = 0 'original
          .Video_ResizeHeight = 0 'original
          .Audio_Bitrate = VF.VF_WMVProfile.WMA_Bitrate.BR_128kbps

        Case EnumOutputResolution.SD
          .Video_ResizeEnabled = True
          .Video_ResizeWidth = 0 'automatic => The other is calculated according to the AR
          .Video_ResizeHeight = 480
          .Audio_Bitrate = VF.VF_WMVProfile.WMA_Bitrate.BR_96kbps

        Case EnumOutputResolution.HD
          .Video_ResizeEnabled = True
          .Video_ResizeWidth = 0 'automatic => The other is calculated according to the AR
          .Video_ResizeHeight = 720
          .Audio_Bitrate = VF.VF_WMVProfile.WMA_Bitrate.BR_128kbps

        Case EnumOutputResolution.FullHD
          .Video_ResizeEnabled = True
          .Video_ResizeWidth = 0 'automatic => The other is calculated according to the AR
          .Video_ResizeHeight = 1080
          ' FullHD gets 192 kbps WMA here, against 160 kbps AAC in the H.264 profile.
          .Audio_Bitrate = VF.VF_WMVProfile.WMA_Bitrate.BR_192kbps

        Case Else 'default/original
          .Video_ResizeEnabled = False
          .Video_ResizeWidth = 0 'original
          .Video_ResizeHeight = 0 'original
          .Audio_Bitrate = VF.VF_WMVProfile.WMA_Bitrate.BR_128kbps

      End Select
    End With

    Return profile

  End Function

End Class
