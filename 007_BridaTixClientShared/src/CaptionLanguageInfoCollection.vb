''' <summary>
''' Lists caption languages and adds an exact, case-sensitive lookup by LangString, returning False
''' for blank tags.
''' </summary>
Public Class CaptionLanguageInfoCollection
    Inherits List(Of CaptionLanguageInfo)

    Public Overloads Function Contains(langString As String) As Boolean
        If String.IsNullOrWhiteSpace(langString) Then Return False

        Return Me.Where(Function(x) x.LangString = langString).Any
    End Function
End Class
