''' <summary>
''' Where a voice comes from; Local is zero and is the VoiceInfo default.
''' </summary>
Public Enum VoiceSource As Integer
    Local
    Network
End Enum
