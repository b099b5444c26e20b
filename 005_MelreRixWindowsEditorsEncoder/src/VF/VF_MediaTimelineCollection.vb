' Describes media clips and a concrete single-file encoding job. A timeline entry names video and
' audio input files, a source time range, an insertion point, a stretch mode and a playback speed,
' all stored as XML attributes, while its duration is excluded from XML. The collection type is a
' plain list of these entries. The single-video job adds one source path to the base job, hands
' XML reading and writing to a serialization helper typed to itself, and validates the source by
' presence, existence and minimum size, in that order.
Imports System.IO
Imports System.Xml.Serialization

Namespace VF


    ''' <summary>
    ''' Every constructor first writes the full set of defaults and then overrides a subset, so
    ''' fields no overload covers, TimelineInsertTime and PlayBackSpeed, come out of construction as
    ''' -1 and 1.0.
    ''' </summary>
    Public Class VF_MediaTimeline
        Private _InputVideoFile As String
        <XmlAttribute()> _
        Public Property InputVideoFile() As String
            Get
                Return _InputVideoFile
            End Get
            Set(ByVal value As String)
                _InputVideoFile = value
            End Set
        End Property

        Private _InputAudioFile As String
        <XmlAttribute()> _
        Public Property InputAudioFile() As String
            Get
                Return _InputAudioFile
            End Get
            Set(ByVal value As String)
                _InputAudioFile = value
            End Set
        End Property

        Private _FileBeginTime As Integer
        <XmlAttribute()> _
        Public Property FileBeginTime() As Integer
            Get
                Return _FileBeginTime
            End Get
            Set(ByVal value As Integer)
                _FileBeginTime = value
            End Set
        End Property


        Private _FileEndTime As Integer
        <XmlAttribute()> _
        Public Property FileEndTime() As Integer
            Get
                Return _FileEndTime
            End Get
            Set(ByVal value As Integer)
                _FileEndTime = value
            End Set
        End Property

        Private _TimelineInsertTime As Integer
        <XmlAttribute()> _
        Public Property TimelineInsertTime() As Integer
            Get
                Return _TimelineInsertTime
            End Get
            Set(ByVal value As Integer)
                _TimelineInsertTime = value
            End Set
        End Property

        Private _StretchMode As EnumStretchMode
        <XmlAttribute()> _
        Public Property StretchMode() As EnumStretchMode
            Get
                Return _StretchMode
            End Get
            Set(ByVal value As EnumStretchMode)
                _StretchMode = value
            End Set
        End Property

        Private _PlayBackSpeed As Double
        <XmlAttribute()> _
        Public Property PlayBackSpeed() As Double
            Get
                Return _PlayBackSpeed
            End Get
            Set(ByVal value As Double)
                _PlayBackSpeed = value
            End Set
        End Property

        Private _Duration As TimeSpan
        ''' <summary>
        ''' Marked XmlIgnore, so it is not written to XML, and after an XmlSerializer round trip it
        ''' holds what the parameterless constructor set, TimeSpan.Zero.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Duration() As TimeSpan
            Get
                Return _Duration
            End Get
            Set(ByVal value As TimeSpan)
                _Duration = value
            End Set
        End Property

        Public Sub New()
            InputVideoFile = ""
            InputAudioFile = ""
            FileBeginTime = -1
            FileEndTime = -1
            TimelineInsertTime = -1
            StretchMode = EnumStretchMode.LetterBox
            PlayBackSpeed = 1.0
            Duration = TimeSpan.Zero
        End Sub

        ''' <summary>
        ''' Uses the one path for both video and audio, so audio comes from the same file unless
        ''' InputAudioFile is changed later; for example New("clip.mp4") sets both fields to
        ''' clip.mp4 and leaves all three times at -1.
        ''' </summary>
        Public Sub New(ByVal inputVideoFile As String)
            ' The parameter has the same name as the property and VB names are case-insensitive,
            ' so Me. is needed to reach the property; the unqualified InputAudioFile below has no
            ' such clash.
            Me.InputVideoFile = ""
            InputAudioFile = ""
            FileBeginTime = -1
            FileEndTime = -1
            TimelineInsertTime = -1
            StretchMode = EnumStretchMode.LetterBox
            PlayBackSpeed = 1.0
            Duration = TimeSpan.Zero

            Me.InputVideoFile = inputVideoFile
            Me.InputAudioFile = inputVideoFile
        End Sub


        Public Sub New(ByVal inputVideoFile As String, ByVal stretchMode As EnumStretchMode)
            Me.InputVideoFile = ""
            InputAudioFile = ""
            FileBeginTime = -1
            FileEndTime = -1
            TimelineInsertTime = -1
            ' Me. again separates the property from the stretchMode parameter of the same name.
            Me.StretchMode = EnumStretchMode.LetterBox
            PlayBackSpeed = 1.0
            Duration = TimeSpan.Zero

            Me.InputVideoFile = inputVideoFile
            Me.InputAudioFile = inputVideoFile
            Me.StretchMode = stretchMode
        End Sub

        ''' <summary>
        ''' Example: New(path, mode, 0, 5000) sets the begin and end times to 0 and 5000, while
        ''' TimelineInsertTime stays -1.
        ''' </summary>
        Public Sub New(ByVal inputVideoFile As String, ByVal stretchMode As EnumStretchMode, ByVal fileBeginTime As Integer, ByVal fileEndTime As Integer)
            Me.InputVideoFile = ""
            InputAudioFile = ""
            ' Me. is needed for FileBeginTime and FileEndTime because parameters of this
            ' constructor share those names.
            Me.FileBeginTime = -1
            Me.FileEndTime = -1
            TimelineInsertTime = -1
            Me.StretchMode = EnumStretchMode.LetterBox
            PlayBackSpeed = 1.0
            Duration = TimeSpan.Zero

            Me.InputVideoFile = inputVideoFile
            Me.InputAudioFile = inputVideoFile
            Me.StretchMode = stretchMode
            Me.FileBeginTime = fileBeginTime
            Me.FileEndTime = fileEndTime
        End Sub

    End Class


    ''' <summary>
    ''' Adds no members; it gives the list of timeline entries its own named type.
    ''' </summary>
    Public Class VF_MediaTimelineCollection
        Inherits List(Of VF_MediaTimeline)

    End Class

    ''' <summary>
    ''' Its parameterless constructor runs the base constructor first, so all inherited defaults are
    ''' set before SourceVideoFile is set to an empty string.
    ''' </summary>
    Public Class VF_SingleVideoEncodingJob
        Inherits VF_EncodingJobBase

        'Input File
        Private _SourceVideoFile As String
        Public Property SourceVideoFile() As String
            Get
                Return _SourceVideoFile
            End Get
            Set(ByVal value As String)
                _SourceVideoFile = value
            End Set
        End Property


        Public Sub New()
            'Input File
            Me.SourceVideoFile = ""
        End Sub

        ''' <summary>
        ''' Each of the four XML methods passes VF_SingleVideoEncodingJob as the type argument, so
        ''' writing and reading work with the same concrete type.
        ''' </summary>
        Public Overrides Function ToXml() As String
            Return XmlSerializationHelper.SerializeToXmlString(Of VF_SingleVideoEncodingJob)(Me)
        End Function

        Public Overrides Sub SaveToXmlFile(ByVal xmlFile As String)
            XmlSerializationHelper.SerializeToXmlFile(Of VF_SingleVideoEncodingJob)(xmlFile, Me)
        End Sub

        Public Shared Function CreateFromXml(ByVal xml As String) As VF_SingleVideoEncodingJob
            Return XmlSerializationHelper.DeserializeFromXmlString(Of VF_SingleVideoEncodingJob)(xml)
        End Function

        Public Shared Function CreateFromXmlFile(ByVal xmlFile As String) As VF_SingleVideoEncodingJob
            Return XmlSerializationHelper.DeserializeFromXmlFile(Of VF_SingleVideoEncodingJob)(xmlFile)
        End Function


        ''' <summary>
        ''' File.Exists returns False rather than throwing for an empty or Nothing path, so the
        ''' default empty source simply yields False.
        ''' </summary>
        Public Overrides Function InputVideoFileExists() As Boolean
            Return File.Exists(SourceVideoFile)
        End Function

        ''' <summary>
        ''' Checks run in order and the first failure returns; the empty check comes first because
        ''' FileInfo throws on an empty path. The size floor is 200 * 1024 = 204,800 bytes: a
        ''' 150,000-byte file yields InputMediaFileTooSmall, while a file of exactly 204,800 bytes
        ''' passes because the test is strictly less-than.
        ''' </summary>
        Public Overrides Function ValidateJob() As VF_BooleanResult

            If String.IsNullOrEmpty(SourceVideoFile) Then
                Return New VF_BooleanResult(False, "Source Video file was not assigned.", EnumVFResultCode.InputMediaFileNotAssigned)
            End If

            If Not File.Exists(SourceVideoFile) Then
                Return New VF_BooleanResult(False, "Source video file does not exist.", EnumVFResultCode.InputMediaFileNotExists)
            End If

            Dim fi As FileInfo = New FileInfo(SourceVideoFile)
            If (fi.Length < (200 * 1024)) Then
                Return New VF_BooleanResult(False, "Source video file size is too small.", EnumVFResultCode.InputMediaFileTooSmall)
            End If

            Return New VF_BooleanResult(True)
        End Function

        Public Overrides ReadOnly Property MainInputVideoFilePath As String
            Get
                Return SourceVideoFile
            End Get
        End Property
    End Class


End Namespace
