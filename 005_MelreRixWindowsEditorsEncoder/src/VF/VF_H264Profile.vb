Namespace VF


	''' <summary>
	''' An H.264 video profile: the encoder choices held here plus the auto-quality settings that
	''' IVF_AutoQualitySupportVideoProfile requires, on top of what VF_VideoProfile holds.
	''' </summary>
	Public Class VF_H264Profile
		Inherits VF_VideoProfile
		Implements IVF_AutoQualitySupportVideoProfile

		Public Enum VFH264RateControl
			CBR
		End Enum

		Public Enum VFH264Profile
			ProfileBaseline
		End Enum

		Public Enum EnumH264TargetUsage
			BestSpeed
		End Enum

		Public Enum EnumH264EncoderType
			[Default]
		End Enum

#Region "IVF_AutoQualitySupportVideoProfile "

		Public Property Video_AutoQualityEnabled() As Boolean Implements IVF_AutoQualitySupportVideoProfile.Video_AutoQualityEnabled

		Public Property Video_AutoQualityLevel() As EnumAutoQualityLevel Implements IVF_AutoQualitySupportVideoProfile.Video_AutoQualityLevel

		Public Property Video_AutoBitrateLimit() As Integer Implements IVF_AutoQualitySupportVideoProfile.Video_AutoBitrateLimit

		Public Property Video_AutoFrameRateLimit() As Double Implements IVF_AutoQualitySupportVideoProfile.Video_AutoFrameRateLimit

		Private _customAutoQualityLevel As Integer
		''' <summary>
		''' Setting 150 stores 100 and setting -5 stores 0, so the getter returns a value from 0 to
		''' 100.
		''' </summary>
		Public Property Video_CustomAutoQualityLevel() As Integer Implements IVF_AutoQualitySupportVideoProfile.Video_CustomAutoQualityLevel
			Get
				Return _customAutoQualityLevel
			End Get
			Set(value As Integer)
				' Clamped to 0 to 100, as in VF_WMVProfile.
				_customAutoQualityLevel = Math.Min(100, Math.Max(0, value))
			End Set
		End Property

#End Region

		''' <summary>
		''' These enum properties start at member 0, so a new profile reads as ProfileBaseline, CBR,
		''' BestSpeed and the Default encoder.
		''' </summary>
		Public Property H264Profile() As VFH264Profile

		Public Property Video_RateControl() As VFH264RateControl

		Public Property H264TargetUsage() As EnumH264TargetUsage

		Public Property EncoderType() As EnumH264EncoderType

		Public Property Audio_AAC_Bitrate() As Integer
	End Class

End Namespace
