' Defines an XML-serializable encoding rule and turns its limits into an encoder preset string.
' The rule's settings are stored as XML attributes, each with a default.
' GenerateEncodingPresetString copies the encoder type and H.264 profile from
' OutputEncodingSettings and forces CBR rate control. It then derives a custom quality level from
' QualityLimit, picks the output resolution by comparing the source height with VideoHeightLimit,
' and applies the bitrate and frame-rate limits.
Imports System.Xml.Serialization
Namespace EncodingRule
Public Class QualityEncodingRule
    Inherits EncodingRuleBase

    Public Sub New()
    End Sub

    <XmlAttribute()> _
    Public Property QualityDiffThreshold As Double = 0.01

    <XmlAttribute()> _
    Public Property AllowCBRSourceOnly As Boolean = True

    <XmlAttribute()> _
    Public Property QualityLimit As Double = 0.07

    <XmlAttribute()> _
    Public Property BitrateLimit As Integer = 3500

    <XmlAttribute()> _
    Public Property FpsLimit As Double = 30

    <XmlAttribute()> _
    Public Property VideoWidthLimit As Integer = 3000

    <XmlAttribute()> _
    Public Property VideoHeightLimit As Integer = 1080

    <XmlAttribute()> _
    Public Property FileSizeLimit As Long = -1

    <XmlAttribute()> _
    Public Property SkipBitrateLimit As Integer = 1500

    ''' <summary>
    ''' Has no XmlAttribute, so XmlSerializer writes it as a child element; it supplies the encoder
    ''' type and profile.
    ''' </summary>
    Public Property OutputEncodingSettings As New QualityEncodingRuleEncodingSettings

    Public Overrides Function GenerateEncodingPresetString(sourceVideoHeight As Integer) As String
        Dim encodingSettings = New VF_SimpleEncodingSettings()
        With encodingSettings
            .EncoderType = OutputEncodingSettings.EncoderType
            .H264_Profile = OutputEncodingSettings.H264_Profile
            .H264_BitRateControl = VF.VF_H264Profile.VFH264RateControl.CBR

            ' QualityLimit is offset by 0.04 and scaled by 1000, so the default 0.07 gives 30, and
            ' limits below 0.04 give a negative level.
            .CustomQualityLevel = CInt((QualityLimit - 0.04) * 1000.0)
            .Quality = VF.EnumAutoQualityLevel.Custom

            ' Strictly greater: a 1080 source under the default 1080 limit keeps Source, while a
            ' 2160 source gets FullHD.
            If sourceVideoHeight > VideoHeightLimit Then
                ' For limits of 480 and up, this picks the largest preset not above the limit, so
                ' 900 gives HD. Lower limits get the smallest preset, SD.
                If VideoHeightLimit >= 1080 Then
                    .OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.FullHD
                ElseIf VideoHeightLimit >= 720 Then
                    .OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.HD
                ElseIf VideoHeightLimit >= 480 Then
                    .OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.SD
                Else
                    .OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.SD
                End If
            Else
                .OutputResolution = VF_SimpleEncodingSettings.EnumOutputResolution.Source
            End If

            .Video_AutoBitrateLimit = BitrateLimit
            .Video_AutoFrameRateLimit = FpsLimit

        End With
        ' Two fixed fields, codec type and output format, follow the serialized settings after the
        ' common prefix.
        Return Common.CONST_SimpleEncodingSettingDataPrefix + encodingSettings.ToSerializedString() + ",H264_CodecType=1,OutputFormat=0"
    End Function

End Class
End Namespace
