' Defines the settings shared by every encoding job: the output path, an audio/video preset,
' optional video and audio overlay files with their settings, optional intro and outro clips, and
' logo information. Derived job types supply the input side by implementing XML output, an
' input-existence check, validation and the main input path, as the single-video job in this
' program does. The protected constructor fills every string with an empty string and every
' settings object with a new default instance, so a newly built job holds no Nothing values until
' a caller assigns one.
Imports MelreRix.Windows.Editors.Encoder.Logo
Imports System.IO


Namespace VF


    ''' <summary>
    ''' Abstract, so only derived types that define an input source can be created; the properties
    ''' here are plain get/set storage with no checks on what is assigned.
    ''' </summary>
    Public MustInherit Class VF_EncodingJobBase

        Private _OutputFile As String

        Public Property OutputFile() As String
            Get
                Return _OutputFile
            End Get
            Set(ByVal value As String)
                _OutputFile = value
            End Set
        End Property

        Private _Preset As VF_EncodingPreset

        'Audio/Video Output Profile
        Public Property Preset() As VF_EncodingPreset
            Get
                Return _Preset
            End Get
            Set(ByVal value As VF_EncodingPreset)
                _Preset = value
            End Set
        End Property

        'Audio/Video Overlay

        Private _VideoOverlayFile As String
        Public Property VideoOverlayFile() As String
            Get
                Return _VideoOverlayFile
            End Get
            Set(ByVal value As String)
                _VideoOverlayFile = value
            End Set
        End Property

        Private _VideoOverlaySettings As VF_VideoOverlaySettings
        Public Property VideoOverlaySettings() As VF_VideoOverlaySettings
            Get
                Return _VideoOverlaySettings
            End Get
            Set(ByVal value As VF_VideoOverlaySettings)
                _VideoOverlaySettings = value
            End Set
        End Property

        Private _AudioOverlayFile As String

        Public Property AudioOverlayFile() As String
            Get
                Return _AudioOverlayFile
            End Get
            Set(ByVal value As String)
                _AudioOverlayFile = value
            End Set
        End Property

        Private _AudioOverlayFileSettings As VF_AudioOverlaySettings

        Public Property AudioOverlayFileSettings() As VF_AudioOverlaySettings
            Get
                Return _AudioOverlayFileSettings
            End Get
            Set(ByVal value As VF_AudioOverlaySettings)
                _AudioOverlayFileSettings = value
            End Set
        End Property

        Private _IntroVideoFile As String

        Public Property IntroVideoFile() As String
            Get
                Return _IntroVideoFile
            End Get
            Set(ByVal value As String)
                _IntroVideoFile = value
            End Set
        End Property

        Private _OutroVideoFile As String

        Public Property OutroVideoFile() As String
            Get
                Return _OutroVideoFile
            End Get
            Set(ByVal value As String)
                _OutroVideoFile = value
            End Set
        End Property

        ''' <summary>
        ''' True only when a path is set and a file exists there at the moment of the call, so the
        ''' answer can change between reads if the file is moved or deleted; the default empty
        ''' string gives False.
        ''' </summary>
        Public ReadOnly Property IsIntroVideoFileAssigned() As Boolean
            Get
                If Not String.IsNullOrEmpty(IntroVideoFile) AndAlso File.Exists(_IntroVideoFile) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same rule as the intro check, applied to the outro path.
        ''' </summary>
        Public ReadOnly Property IsOutroVideoFileAssigned() As Boolean
            Get
                If Not String.IsNullOrEmpty(OutroVideoFile) AndAlso File.Exists(_OutroVideoFile) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property


        Private _LogoInfo As LogoInfo

        Public Property LogoInfo() As LogoInfo
            Get
                Return _LogoInfo
            End Get
            Set(ByVal value As LogoInfo)
                _LogoInfo = value
            End Set
        End Property


        Public MustOverride Function ToXml() As String

        Public MustOverride Sub SaveToXmlFile(ByVal xmlFile As String)


        'Note: 該項檢查在CreateEncodingJob時會做, 所以不要再次檢查輸入檔案存在不存在.
        Public MustOverride Function InputVideoFileExists() As Boolean

        Public MustOverride Function ValidateJob() As VF_BooleanResult

        ''' <summary>
        ''' Lets shared code get the primary input path without knowing the derived type; the
        ''' single-video job returns its source file.
        ''' </summary>
        Public MustOverride ReadOnly Property MainInputVideoFilePath As String

        ''' <summary>
        ''' Runs before any derived constructor body, so derived classes can rely on these defaults
        ''' being in place and may overwrite them.
        ''' </summary>
        Protected Sub New()

            'Output File
            Me.OutputFile = ""

            'Audio/Video Output Profile
            Me.Preset = New VF_EncodingPreset()

            'Audio/Video Overlay
            Me.VideoOverlayFile = ""
            Me.VideoOverlaySettings = New VF_VideoOverlaySettings()

            Me.AudioOverlayFile = ""
            Me.AudioOverlayFileSettings = New VF_AudioOverlaySettings()

            Me.IntroVideoFile = ""
            Me.OutroVideoFile = ""

            'Logo and Watermarks
            Me.LogoInfo = New LogoInfo

        End Sub

    End Class

End Namespace
