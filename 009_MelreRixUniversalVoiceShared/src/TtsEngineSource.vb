''' <summary>
''' Where a voice's engine runs; Device is zero, so an unset VoiceInfo reports Device.
''' </summary>
Public Enum TtsEngineSource As Integer
    Device
    Cloud
End Enum
