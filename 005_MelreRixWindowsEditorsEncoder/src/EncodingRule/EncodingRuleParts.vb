Namespace EncodingRule

    Public Class ResolutionEncodingRuleCollection
        Inherits List(Of ResolutionEncodingRule)

    End Class

    ''' <summary>
    ''' The range of input videos a rule applies to.
    ''' </summary>
    Public Class VideoSourceRange
    End Class

    ''' <summary>
    ''' Encoder and H.264 profile that QualityEncodingRule writes into its preset string; defaults as in
    ''' VF_SimpleEncodingSettings.
    ''' </summary>
    Public Class QualityEncodingRuleEncodingSettings

        Public Property EncoderType As VF.VF_H264Profile.EnumH264EncoderType = VF.VF_H264Profile.EnumH264EncoderType.Default

        Public Property H264_Profile As VF.VF_H264Profile.VFH264Profile = VF.VF_H264Profile.VFH264Profile.ProfileBaseline

    End Class

End Namespace
