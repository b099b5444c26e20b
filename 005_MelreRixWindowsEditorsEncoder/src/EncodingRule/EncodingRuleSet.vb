' Describes when and how video is encoded: a rule set picks an encoding mode and a rule type and
' holds separate quality and resolution rule lists. Every rule derives from EncodingRuleBase, so
' it carries an enabled flag and an input range and builds a preset string from the source video
' height.
Namespace EncodingRule

    Public Class EncodingRuleSet

        Public Enum EnumEncodingMode As Integer
            AlwaysEncode = 0
            EncodeOnlyRuleViolated = 1
        End Enum

        Public Enum EnumEncodingRuleType As Integer
            QualityRule = 0
            ResolutionRule = 1
        End Enum

        ''' <summary>
        ''' New rule sets default to encoding only when a rule is violated, using quality rules.
        ''' </summary>
        Public Property EncodingMode As EnumEncodingMode = EnumEncodingMode.EncodeOnlyRuleViolated

        Public Property EncodingRuleType As EnumEncodingRuleType = EnumEncodingRuleType.QualityRule

        Public Property QualityEncodingRules As New QualityEncodingRuleCollection

        Public Property ResolutionEncodingRules As New ResolutionEncodingRuleCollection

    End Class

    Public Class QualityEncodingRuleCollection
        Inherits List(Of QualityEncodingRule)

    End Class

    Public MustInherit Class EncodingRuleBase

        ''' <summary>
        ''' Serialized as an XML attribute; new rules start enabled.
        ''' </summary>
        <Xml.Serialization.XmlAttribute()> _
        Public Property Enabled As Boolean = True

        Public Property TargetInputVideoRange As New VideoSourceRange

        ''' <summary>
        ''' Each concrete rule maps the source video height to its preset string.
        ''' </summary>
        Public MustOverride Function GenerateEncodingPresetString(sourceVideoHeight As Integer) As String

    End Class

    Public Class ResolutionEncodingRule
        Inherits EncodingRuleBase

        Public Overrides Function GenerateEncodingPresetString(sourceVideoHeight As Integer) As String
            Return ""
        End Function

    End Class

End Namespace
