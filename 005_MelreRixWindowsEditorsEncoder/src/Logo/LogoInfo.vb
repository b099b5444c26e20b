Namespace Logo

    ''' <summary>
    ''' Logo and watermark of an encoding job.
    ''' </summary>
    Public Class LogoInfo
    End Class

End Namespace
