''' <summary>
''' Engine kinds with fixed, spaced integer values; System is zero, so it is the default when
''' VoiceInfo leaves this unset.
''' </summary>
Public Enum TtsEngineType As Integer
    [System] = 0
    Azure = 10
    Google = 11
    Other = 99
End Enum
