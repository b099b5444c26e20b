''' <summary>
''' A list of VoiceInfo items; the second constructor copies the items from any enumerable.
''' </summary>
Public Class VoiceInfoCollection
    Inherits List(Of VoiceInfo)
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal collection As System.Collections.Generic.IEnumerable(Of VoiceInfo))
        MyBase.New(collection)
    End Sub
End Class
