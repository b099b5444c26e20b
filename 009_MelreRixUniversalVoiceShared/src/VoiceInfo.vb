' Holds one speech voice's details and builds the names used to show it. DisplayName falls back to
' a cleaned Name, and LocalName falls back to DisplayName. A stored override at either level wins,
' and ResetInternalNames clears both so the derived chain applies again. The culture variants
' append a culture's display name built from Locale, or the raw Locale text when building the
' CultureInfo throws.
Imports MelreRix.Universal.Voice.[Shared]
Imports System.Globalization

Public Class VoiceInfo
    Public Property Name As String = ""
    Public Property ID As String = ""
    Public Property Locale As String
    Public Property Gender As Gender = Gender.Unknown
    Public Property TtsEngineSource As TtsEngineSource
    Public Property TtsEngineType As TtsEngineType
    Public Property VoiceSource As VoiceSource = VoiceSource.Local
    Public Property EnglishName As String
    ''' <summary>
    ''' If _displayName is set uses it, else derives it from the Name property.
    ''' </summary>
    Public Property DisplayName() As String
        Get
            If Not String.IsNullOrWhiteSpace(_displayName) Then Return _displayName

            ' Example: "Microsoft Zira Desktop" becomes "Zira Desktop" and then "Zira"; only these
            ' exact substrings, spaces included, are removed.
            Return Name.Replace("Microsoft ", "").Replace(" Desktop", "")

        End Get
        Set(value As String)
            _displayName = value
        End Set
    End Property
    Private _displayName As String = ""

    Public Property LocalName() As String
        Get
            If Not String.IsNullOrWhiteSpace(_localName) Then Return _localName

            Return DisplayName
        End Get
        Set(value As String)
            _localName = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing, which IsNullOrWhiteSpace treats the same as an empty string.
    ''' </summary>
    Private _localName As String


    Public ReadOnly Property DisplayNameWithCulture() As String
        Get
            Try
                Dim cul As New CultureInfo(Locale)
                Return DisplayName & " - " & cul.DisplayName
            Catch ex As Exception
                Return DisplayName & " - " & Locale
            End Try
        End Get
    End Property

    Public ReadOnly Property ShortDisplayNameWithCulture() As String
        Get
            Try
                ' Walks Parent links up to the neutral culture, so "en-US" gives "en" and only the
                ' language appears.
                Dim uiCultureName As String = GetUICultureBaseName(New CultureInfo(Locale)) 'language
                Return DisplayName & " (" & New CultureInfo(uiCultureName).DisplayName & ")"
            Catch ex As Exception
                Return DisplayName & " (" & Locale & ")"
            End Try
        End Get
    End Property

    Public Sub ResetInternalNames()
        _localName = ""
        _displayName = ""
    End Sub

    Private Function GetUICultureBaseName(ByVal cul As CultureInfo) As String
        ' Stops when there is no parent or the parent is the invariant culture, whose Name is
        ' empty.
        If cul.Parent Is Nothing OrElse cul.Parent.Name = "" Then Return cul.Name
        Return GetUICultureBaseName(cul.Parent)
    End Function

End Class
