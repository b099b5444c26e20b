Namespace VF

    ''' <summary>
    ''' Audio/video output profile of an encoding job.
    ''' </summary>
    Public Class VF_EncodingPreset
    End Class

    ''' <summary>
    ''' Placement of the overlay video of an encoding job.
    ''' </summary>
    Public Class VF_VideoOverlaySettings
    End Class

    ''' <summary>
    ''' Mixing of the overlay audio of an encoding job.
    ''' </summary>
    Public Class VF_AudioOverlaySettings
    End Class

End Namespace
