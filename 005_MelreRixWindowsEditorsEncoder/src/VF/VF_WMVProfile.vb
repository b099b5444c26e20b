' Describes the settings for a Windows Media Video output with Windows Media Audio. Video has a
' rate-control mode, bitrates, quality and key-frame spacing; audio has an on/off switch, rate
' control, a bitrate choice, quality and a peak bitrate. The class implements the auto-quality
' interface, which lets the base profile's GetAutoFpsLimit read Video_AutoFrameRateLimit from it.
' Two functions turn the audio bitrate choice into one of two fixed text forms, and the
' constructor gives every setting a default.
Namespace VF


	Public Class VF_WMVProfile
		Inherits VF_VideoProfile
		Implements IVF_AutoQualitySupportVideoProfile

		''' <summary>
		''' Shared by video and audio rate control; the members have implicit values 0 to 3.
		''' </summary>
		Public Enum VFWMVRateControl
			CBR
			VBRQuality
			VBRBitrate
			VBRPeakBitrate
		End Enum

		''' <summary>
		''' No explicit values, so the members are 0 to 5 in declaration order; the two string
		''' functions map each of them.
		''' </summary>
		Public Enum WMA_Bitrate
			BR_64kbps
			BR_96kbps
			BR_128kbps
			BR_160kbps
			BR_192kbps
			BR_256kbps
		End Enum

		''' <summary>
		''' Unlike the bitrate enum, each member's numeric value equals the quality number in its
		''' name.
		''' </summary>
		Public Enum WMA_Quality
			WMA_Quality_10 = 10
			WMA_Quality_25 = 25
			WMA_Quality_50 = 50
			WMA_Quality_75 = 75
			WMA_Quality_89 = 89
			WMA_Quality_90 = 90
		End Enum

#Region "IVF_AutoQualitySupportVideoProfile "

		''' <summary>
		''' Auto-implemented, so these have no range checks; only the custom level below is clamped.
		''' </summary>
		Public Property Video_AutoQualityEnabled() As Boolean Implements IVF_AutoQualitySupportVideoProfile.Video_AutoQualityEnabled

		Public Property Video_AutoQualityLevel() As EnumAutoQualityLevel Implements IVF_AutoQualitySupportVideoProfile.Video_AutoQualityLevel

		Public Property Video_AutoBitrateLimit() As Integer Implements IVF_AutoQualitySupportVideoProfile.Video_AutoBitrateLimit

		Public Property Video_AutoFrameRateLimit() As Double Implements IVF_AutoQualitySupportVideoProfile.Video_AutoFrameRateLimit

		Private _customAutoQualityLevel As Integer
		Public Property Video_CustomAutoQualityLevel() As Integer Implements IVF_AutoQualitySupportVideoProfile.Video_CustomAutoQualityLevel
			Get
				Return _customAutoQualityLevel
			End Get
			Set(value As Integer)
				' Clamped to 0 to 100, so 150 reads back as 100 and -5 as 0.
				_customAutoQualityLevel = Math.Min(100, Math.Max(0, value))
			End Set
		End Property

#End Region


		'*************************************
#Region "Video Properties"

		Private _Video_RateControl As VFWMVRateControl

		Public Property Video_RateControl() As VFWMVRateControl
			Get
				Return _Video_RateControl
			End Get
			Set(ByVal value As VFWMVRateControl)
				_Video_RateControl = value
			End Set
		End Property

		Private _Video_Bitrate As Integer

		Public Property Video_Bitrate() As Integer
			Get
				Return _Video_Bitrate
			End Get
			Set(ByVal value As Integer)
				_Video_Bitrate = value
			End Set
		End Property


		Private _Video_PeakBitrate As Integer

		Public Property Video_PeakBitrate() As Integer
			Get
				Return _Video_PeakBitrate
			End Get
			Set(ByVal value As Integer)
				_Video_PeakBitrate = value
			End Set
		End Property

		'Video_Quality=0 - 100
		Private _Video_Quality As Byte

		''' <summary>
		''' Stored as a Byte, so it cannot hold more than 255, and the 0 to 100 range named above is
		''' not checked in this setter, unlike the clamped custom auto-quality level.
		''' </summary>
		Public Property Video_Quality() As Byte
			Get
				Return _Video_Quality
			End Get
			Set(ByVal value As Byte)
				_Video_Quality = value
			End Set
		End Property


		'Video_KeyFrameInterval=1,2,3.....(seconds)
		Private _Video_KeyFrameInterval As Byte

		Public Property Video_KeyFrameInterval() As Byte
			Get
				Return _Video_KeyFrameInterval
			End Get
			Set(ByVal value As Byte)
				_Video_KeyFrameInterval = value
			End Set
		End Property

#End Region


		'*************************************
#Region "Audio"


		Private _Audio_Enabled As Boolean

		Public Property Audio_Enabled() As Boolean
			Get
				Return _Audio_Enabled
			End Get
			Set(ByVal value As Boolean)
				_Audio_Enabled = value
			End Set
		End Property

		Private _Audio_RateControl As VFWMVRateControl

		Public Property Audio_RateControl() As VFWMVRateControl
			Get
				Return _Audio_RateControl
			End Get
			Set(ByVal value As VFWMVRateControl)
				_Audio_RateControl = value
			End Set
		End Property


		Private _Audio_Bitrate As WMA_Bitrate

		Public Property Audio_Bitrate() As WMA_Bitrate
			Get
				Return _Audio_Bitrate
			End Get
			Set(ByVal value As WMA_Bitrate)
				_Audio_Bitrate = value
			End Set
		End Property

		Private _Audio_Quality As WMA_Quality

		Public Property Audio_Quality() As WMA_Quality
			Get
				Return _Audio_Quality
			End Get
			Set(ByVal value As WMA_Quality)
				_Audio_Quality = value
			End Set
		End Property

		Private _Audio_PeakBitrate As Integer

		Public Property Audio_PeakBitrate() As Integer
			Get
				Return _Audio_PeakBitrate
			End Get
			Set(ByVal value As Integer)
				_Audio_PeakBitrate = value
			End Set
		End Property


		''' <summary>
		''' Picks a fixed string for each of the six bitrate choices; any other integer held in
		''' Audio_Bitrate falls to Case Else and gets the same string as BR_128kbps.
		''' </summary>
		Public Function GetAudioBitrateString1() As String
			Select Case Audio_Bitrate
				Case WMA_Bitrate.BR_64kbps
					Return "64024 kbps"
					'"08 11 05 00 00 00 00 00 00 00 00 09 F8", WMASP1"64000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_96kbps
					Return "96024 kbps"
					'"08 11 07 00 00 00 00 00 00 00 00 09 F8", WMASP1"96005 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_128kbps
					Return "128016 kbps"
					' 128016 kbps "08 11 0B 10 00 00 00 00 00 00 00 09 F8", WMASP1"128064 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_160kbps
					Return "160040 kbps"
					'"08 11 0B C0 00 00 00 00 00 00 00 09 F8", WMASP1"160000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_192kbps
					Return "192040 kbps"
					'"08 11 0B 80 01 00 00 00 00 00 00 09 F8", WMASP1"192000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_256kbps
					Return "256032 kbps"
					'"08 11 0B 00 02 00 00 00 00 00 00 09 F8", WMASP1"256000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case Else
					Return "128016 kbps"
			End Select
		End Function

		''' <summary>
		''' Same mapping as GetAudioBitrateString1 but with round figures, for example BR_192kbps
		''' gives 192 kbps; unknown values again give the 128 kbps string.
		''' </summary>
		Public Function GetAudioBitrateString2() As String
			Select Case Audio_Bitrate
				Case WMA_Bitrate.BR_64kbps
					Return "64 kbps"
					'"08 11 05 00 00 00 00 00 00 00 00 09 F8", WMASP1"64000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_96kbps
					Return "96 kbps"
					'"08 11 07 00 00 00 00 00 00 00 00 09 F8", WMASP1"96005 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_128kbps
					Return "128 kbps"
					' 128016 kbps "08 11 0B 10 00 00 00 00 00 00 00 09 F8", WMASP1"128064 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_160kbps
					Return "160 kbps"
					'"08 11 0B C0 00 00 00 00 00 00 00 09 F8", WMASP1"160000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_192kbps
					Return "192 kbps"
					'"08 11 0B 80 01 00 00 00 00 00 00 09 F8", WMASP1"192000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case WMA_Bitrate.BR_256kbps
					Return "256 kbps"
					'"08 11 0B 00 02 00 00 00 00 00 00 09 F8", WMASP1"256000 bps|44100 Hz|2 channel 16-bit | CBR | EntryType1"
				Case Else
					Return "128 kbps"
			End Select
		End Function


#End Region


		''' <summary>
		''' Auto-quality starts enabled at the Low level with both auto limits at -1, so
		''' GetAutoFpsLimit reports -1 for a new profile.
		''' </summary>
		Public Sub New()
			'Video
			Video_AutoQualityEnabled = True
			Video_AutoQualityLevel = EnumAutoQualityLevel.Low
			Video_AutoBitrateLimit = -1
			Video_AutoFrameRateLimit = -1.0
			' Writes the backing field directly, skipping the clamp in the setter; 50 lies within
			' 0 to 100, so the result is the same as going through the setter.
			_customAutoQualityLevel = 50

			' Video and audio both start in CBR mode, with audio at the BR_128kbps choice and
			' quality 75.
			Video_RateControl = VFWMVRateControl.CBR
			Video_Bitrate = 1500
			Video_PeakBitrate = 2048
			Video_Quality = 75
			Video_KeyFrameInterval = 1

			'Audio
			Audio_Enabled = True
			Audio_RateControl = VFWMVRateControl.CBR
			Audio_Bitrate = WMA_Bitrate.BR_128kbps
			Audio_Quality = WMA_Quality.WMA_Quality_75
			Audio_PeakBitrate = 192

		End Sub
	End Class

End Namespace
