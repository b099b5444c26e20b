' Holds one caption segment with its text, timing, source channel, confidence and translations,
' shaped for XML serialization. The TimeSpan times are hidden from the serializer and written
' instead through string properties in hours:minutes:seconds.milliseconds form.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports MelreRix.Universal.Shared
Public Class CaptionData
    Public Property ID As Long = 0
    Public Property Text As String = ""
    <XmlIgnore>
    Public Property StartTime As TimeSpan
    <XmlIgnore>
    Public Property EndTime As TimeSpan

    <XmlElement("StartTime")>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Property StartTimeString As String
        Get
            ' The format drops whole days, so a span of 25 hours serializes as 01:00:00.000.
            Return StartTime.ToString("hh\:mm\:ss\.fff")
        End Get
        Set(value As String)
            ' A string TryParse rejects resets StartTime to zero, because the out argument becomes
            ' TimeSpan.Zero on failure; the same holds for EndTime below.
            TimeSpan.TryParse(value, StartTime)
        End Set
    End Property

    <XmlElement("EndTime")>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Property EndTimeString As String
        Get
            Return EndTime.ToString("hh\:mm\:ss\.fff")
        End Get
        Set(value As String)
            TimeSpan.TryParse(value, EndTime)
        End Set
    End Property
    Public Property IsPatial As Boolean = False
    Public Property ChannelAlias As String = ""
    Public Property Confidence As Double = 0
    Public Property TranslatedTexts As List(Of TranslatedTextData) = New List(Of TranslatedTextData)
    Public Property IsFromMainAudioInput As Boolean = True
    Public Property IsFromSubChannelService As Boolean = False
End Class
