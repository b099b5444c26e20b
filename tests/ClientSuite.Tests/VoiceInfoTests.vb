Imports MelreRix.Universal.Voice.Shared
Imports Xunit

Public Class VoiceInfoTests

    <Fact>
    Public Sub NamesDeriveFromVoiceNameAndLocale()
        ' The prefix and the Desktop suffix are stripped, so both names become "David", and the
        ' short culture form uses the neutral "en" culture instead of "en-US".
        Dim voice As New VoiceInfo With {.Name = "Microsoft David Desktop", .Locale = "en-US"}
        Dim english As String = New Globalization.CultureInfo("en-US").DisplayName

        Assert.Equal("David", voice.DisplayName)
        Assert.Equal("David", voice.LocalName)
        Assert.Equal("David - " & english, voice.DisplayNameWithCulture)
        Assert.Equal("David (" & New Globalization.CultureInfo("en").DisplayName & ")", voice.ShortDisplayNameWithCulture)
    End Sub

    <Fact>
    Public Sub SetNamesWinUntilResetAndBadLocaleShowsRawText()
        ' Names set explicitly override the derived ones, and a locale that cannot be parsed is
        ' shown as its raw text in both culture forms.
        Dim voice As New VoiceInfo With {.Name = "Microsoft Heami Desktop", .Locale = "no-such-locale-x",
                                         .DisplayName = "Heami KR", .LocalName = "해미"}
        Assert.Equal("해미", voice.LocalName)
        Assert.Equal("Heami KR - no-such-locale-x", voice.DisplayNameWithCulture)
        Assert.Equal("Heami KR (no-such-locale-x)", voice.ShortDisplayNameWithCulture)

        ' ResetInternalNames drops the assigned LocalName, so it is derived again from Name.
        voice.ResetInternalNames()
        Assert.Equal("Heami", voice.LocalName)
    End Sub

End Class
