''' <summary>
''' Voice gender values; Unknown is zero and is the default for each new VoiceInfo.
''' </summary>
Public Enum Gender As Integer
    Unknown
    Male
    Female
End Enum
