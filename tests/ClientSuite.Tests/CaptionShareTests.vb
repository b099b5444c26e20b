Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization
Imports BridaTix.Client.Shared
Imports MelreRix.Universal.Shared
Imports Xunit

''' <summary>
''' Checks the caption-share request rules, the language-string parsing, the localized result
''' messages and the XML round trips of caption and room data, using only the public members of
''' those types.
''' </summary>
Public Class CaptionShareTests

    <Fact>
    Public Sub GuestLoginRejectsMissingLongAndSpecialCharacterNames()
        ' A Hangul name with a space, a digit and a hyphen is accepted, while "&", a double quote
        ' and a blank RoomId are each rejected on their own.
        Assert.True(New CaptionShareGuestLoginRequest With {.RoomId = "r1", .UserName = "김 철수-1"}.IsValid())
        Assert.False(New CaptionShareGuestLoginRequest With {.RoomId = "r1", .UserName = "a&b"}.IsValid())
        Assert.False(New CaptionShareGuestLoginRequest With {.RoomId = "r1", .UserName = "a""b"}.IsValid())
        Assert.False(New CaptionShareGuestLoginRequest With {.RoomId = " ", .UserName = "kim"}.IsValid())
        ' The length limit sits exactly at 30: thirty "k" characters pass and thirty-one fail.
        Assert.True(New CaptionShareGuestLoginRequest With {.RoomId = "r1", .UserName = New String("k"c, 30)}.IsValid())
        Assert.False(New CaptionShareGuestLoginRequest With {.RoomId = "r1", .UserName = New String("k"c, 31)}.IsValid())
    End Sub

    <Fact>
    Public Sub SessionLoginNeedsEveryFieldAndShowsIdWithoutName()
        ' UserName is left unset, so IsValid fails, and DisplayUserName falls back to UserId until
        ' a name is assigned.
        Dim request As New LoginBySharedSessionIdRequest With {.SessionId = "s", .UserId = "kim01", .ActionName = "join"}
        Assert.False(request.IsValid())
        Assert.Equal("kim01", request.DisplayUserName)

        request.UserName = "Kim"
        Assert.True(request.IsValid())
        Assert.Equal("Kim", request.DisplayUserName)
    End Sub

    <Fact>
    Public Sub CreateRoomValidatesTitleAndCaptionLanguage()
        Dim request As New CreateCaptionShareRoomRequest With {.Title = " "}
        Dim noTitle As BooleanResult = request.Validate()
        Assert.False(noTitle.Result)
        ' A blank title fails with the specific code -10002, so callers can tell it apart from
        ' other validation failures.
        Assert.Equal(-10002, noTitle.ResultCode)

        request.Title = "Lecture"
        request.CaptionLangString = ""
        Assert.Equal("CaptionLangString is empty.", request.Validate().Message)

        request.CaptionLangString = "en"
        Assert.True(request.Validate().Result)
    End Sub

    <Fact>
    Public Sub LanguageStringsKeepTheTemporaryMark()
        ' The "_tmp" suffix is split off: Name becomes "en", IsTemporary is set, and LangString
        ' puts the suffix back, while both display names gain the Korean temporary mark.
        Dim english As New CaptionLanguageInfo("en_tmp")
        Assert.Equal("en", english.Name)
        Assert.True(english.IsTemporary)
        Assert.Equal("en_tmp", english.LangString)
        Assert.Equal("en (" & New CultureInfo("en").DisplayName & ") - 임시", english.FullDisplayName)
        Assert.Equal(New CultureInfo("en").NativeName & " (English) - 임시", english.FullNativeName)

        ' For "zh_Hant_tmp" the test expects neither the mark nor the script part to survive, so
        ' LangString comes back as plain "zh".
        Dim traditional As New CaptionLanguageInfo("zh_Hant_tmp")
        Assert.False(traditional.IsTemporary)
        Assert.Equal("zh", traditional.LangString)

        ' An unknown code such as "qqq" still yields a display name, the code repeated in
        ' parentheses, rather than an exception.
        Dim unknown As New CaptionLanguageInfo("qqq")
        Assert.Equal("qqq (qqq)", unknown.FullDisplayName)

        Dim languages As New CaptionLanguageInfoCollection From {english, New CaptionLanguageInfo("ko")}
        ' Contains compares whole LangStrings, so "en_tmp" matches but the bare "en" and a blank
        ' string do not.
        Assert.True(languages.Contains("en_tmp"))
        Assert.True(languages.Contains("ko"))
        Assert.False(languages.Contains("en"))
        Assert.False(languages.Contains(" "))
    End Sub

    <Fact>
    Public Sub RequestsRecordNeutralUICulture()
        ' The UI culture is saved and restored in Finally so that later tests on the same thread
        ' see the original culture.
        Dim saved = Thread.CurrentThread.CurrentUICulture
        Try
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("ko-KR")
            ' ClientLocale keeps only the neutral language of the current UI culture, so ko-KR
            ' gives "ko" and en-US gives "en".
            Assert.Equal("ko", New GetCaptionShareRoomsRequest().ClientLocale)
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
            Assert.Equal("en", New CaptionShareGuestLoginRequest().ClientLocale)
        Finally
            Thread.CurrentThread.CurrentUICulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub ResultTextComesFromResourcesWithOptionalDetailLine()
        Dim ko As New CultureInfo("ko")
        ' The detail block is Environment.NewLine, then a bare LF, the label "Detailed Message:",
        ' another LF and the raw message.
        Dim detail As String = Environment.NewLine & vbLf & "Detailed Message:" & vbLf & "x"

        ' Code 0 is replaced by its resource text; the last Boolean before the culture decides
        ' whether the detail block is appended.
        Assert.Equal("성공" & detail, ResultMessageHelper.GetLocalizedResultText(0, "x", True, True, ko))
        Assert.Equal("성공", ResultMessageHelper.GetLocalizedResultText(0, "x", True, False, ko))
        ' An unparsable culture name falls back to the same text the Korean culture gives.
        Assert.Equal("성공", ResultMessageHelper.GetLocalizedResultText(0, "no-such-culture-x"))
        ' Codes with no resource entry, here -12345 and -900, return the raw message without the
        ' detail block.
        Assert.Equal("raw", ResultMessageHelper.GetLocalizedResultText(-12345, "raw", True, True, ko))
        Assert.Equal("shared", ResultMessageHelper.GetLocalizedResultText(-900, "shared", True, True, ko))
    End Sub

    <Fact>
    Public Sub OnlyFailedResultsAreRewrittenAndUnknownCulturesFallBack()
        ' A successful result keeps its message untouched; only a failed one has its message
        ' replaced.
        Assert.Equal("raw", ResultMessageHelper.SetLocalizedSafeResultMessage(New BooleanResult(True, "raw", 0), "ko").Message)
        Assert.Equal("성공", ResultMessageHelper.SetLocalizedSafeResultMessage(New BooleanResult(False, "raw", 0), "ko").Message)
        Assert.Equal("성공", ResultMessageHelper.CreateLocalizedBooleanResult(True, "raw", 0, "zz-ZZ").Message)

        ' The generic query result keeps Result False and the raw message when the code has no
        ' resource text.
        Dim query = ResultMessageHelper.CreateLocalizedGenericQueryResult(Of String)(New BooleanResult(False, "raw", -12345), "en")
        Assert.False(query.Result)
        Assert.Equal("raw", query.Message)
    End Sub

    <Fact>
    Public Sub CaptionAndRoomDataRoundTripThroughXml()
        ' TimeSpan(0,1,2,3,400) is 1 h 2 min 3 s 400 ms, so StartTimeString is expected as
        ' "01:02:03.400"; EndTime is 3725 s, which is 1:02:05.
        Dim caption As New CaptionData With {.ID = 7, .Text = "안녕", .StartTime = New TimeSpan(0, 1, 2, 3, 400), .EndTime = TimeSpan.FromSeconds(3725)}
        caption.TranslatedTexts.Add(New TranslatedTextData())
        Dim room As New CaptionShareRoomData With {.Id = "r1", .Title = "Lecture"}
        room.Guests.Add(New CaptionShareRoomGuestData())

        Dim captionBack = RoundTrip(caption)
        Dim roomBack = RoundTrip(room)

        Assert.Equal("01:02:03.400", captionBack.StartTimeString)
        Assert.Equal(caption.StartTime, captionBack.StartTime)
        Assert.Equal(caption.EndTime, captionBack.EndTime)
        Assert.Single(captionBack.TranslatedTexts)
        Assert.Equal("Lecture", roomBack.Title)
        Assert.Single(roomBack.Guests)

        ' A string that cannot be parsed sets StartTime to zero instead of throwing.
        caption.StartTimeString = "not a time"
        Assert.Equal(TimeSpan.Zero, caption.StartTime)
    End Sub

    ''' <summary>
    ''' Serializes to an in-memory string and reads a new instance back, so T must be something
    ''' XmlSerializer can construct and write.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(value As T) As T
        Dim serializer As New XmlSerializer(GetType(T))
        Using writer As New StringWriter()
            serializer.Serialize(writer, value)
            Using reader As New StringReader(writer.ToString())
                Return CType(serializer.Deserialize(reader), T)
            End Using
        End Using
    End Function

End Class
