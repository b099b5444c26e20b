Namespace EE

    ''' <summary>
    ''' One media file of a job; written as a child element of MediaFiles.
    ''' </summary>
    Public Class MediaFile
    End Class

    ''' <summary>
    ''' One caption file of a source; written as a child element of CaptionFiles.
    ''' </summary>
    Public Class CaptionFile
    End Class

End Namespace
