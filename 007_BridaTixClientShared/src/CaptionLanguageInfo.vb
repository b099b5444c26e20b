''' <summary>
''' Describes a caption language as a culture name plus a temporary flag, and renders it as a tag
''' string or display labels. The string constructor splits tags like "en_tmp" into name and flag
''' and fills the names from CultureInfo, while LangString rebuilds the tag, so well-formed tags
''' round-trip.
''' </summary>
Public Class CaptionLanguageInfo
    Public Property Name As String = ""
    Public Property NativeName As String = ""
    Public Property EnglishName As String = ""
    Public Property DisplayName As String = ""
    Public Property IsTemporary As Boolean = False

    Public ReadOnly Property LangString As String
        Get
            If IsTemporary Then
                Return Name & "_tmp"
            Else
                Return Name
            End If
        End Get
    End Property

    Public ReadOnly Property FullDisplayName As String
        Get
            Return String.Format("{0} ({1}){2}",
                 Name, DisplayName, If(IsTemporary, " - 임시", ""))
        End Get
    End Property

    Public ReadOnly Property FullNativeName As String
        Get
            Return String.Format("{0} ({1}){2}",
                 NativeName, EnglishName, If(IsTemporary, " - 임시", ""))
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(langString As String)
        ' Null or blank input leaves every field at its empty default.
        If Not String.IsNullOrWhiteSpace(langString) Then
            Dim parts = langString.Trim.Split("_")
            Me.Name = parts.First.Trim
            Me.IsTemporary = False
            ' Only a two-part tag whose second part is "tmp" in any case sets the flag; "en_tmp_x"
            ' keeps Name "en" and stays non-temporary.
            If parts.Length = 2 AndAlso parts(1).Trim.ToLower = "tmp" Then
                Me.IsTemporary = True
            End If

            Try
                Dim cultureInfo = New System.Globalization.CultureInfo(Me.Name)
                Me.DisplayName = cultureInfo.DisplayName
                Me.NativeName = cultureInfo.NativeName
                Me.EnglishName = cultureInfo.EnglishName
            Catch ex As Exception
                Me.DisplayName = Me.Name
                Me.NativeName = Me.Name
                Me.EnglishName = Me.Name
            End Try

        End If

    End Sub

End Class
