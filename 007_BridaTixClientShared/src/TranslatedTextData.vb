' Pairs a translated text with the language tag it is in.
Imports MelreRix.Universal.Shared

Public Class TranslatedTextData
    Public Property LangString As String
    Public Property Text As String
End Class
