' Part of the stand-in for the VisioForge video-capture SDK (see VideoCapture.vb).
Namespace VisioForge.Types

    Public Enum VFVideoRendererWPF
        WPF
        Direct2D
    End Enum

    Public Enum VFVideoRendererStretchMode
        Fit
    End Enum

    Public Enum VFVideoCaptureMode
        SinglePreview
        SingleDecklinkPreview
        IPPreview
        AudioCapture
    End Enum

    Public Enum VFVideoCaptureStatus
        Free
        Playing
    End Enum

    Public Class VideoRendererSettings
        Public Property Video_Renderer As VFVideoRendererWPF
        Public Property StretchMode As VFVideoRendererStretchMode
    End Class

    Public Class VideoCaptureDeviceInfo
        Public Property Name As String = ""
        Public Property VideoFormats As New List(Of String)
        Public Property VideoFrameRates As New List(Of String)
    End Class

    Public Class AudioCaptureDeviceInfo
        Public Property Name As String = ""
        Public Property Formats As New List(Of String)
        ''' <summary>True when the device has a settings dialog.</summary>
        Public Property DialogDefault As Boolean
    End Class

    Public Class DecklinkDeviceInfo
        Public Property Name As String = ""
    End Class

End Namespace

Namespace VisioForge.Types.Sources

    Public Class DecklinkSourceSettings
        Public Property Name As String = ""
    End Class

    Public Class IPCameraSourceSettings
        Public Property URL As String = ""
        ''' <summary>The engine number chosen in the dialog.</summary>
        Public Property Type As Integer
        Public Property AudioCapture As Boolean
        Public Property Login As String = ""
        Public Property Password As String = ""
    End Class

End Namespace

Namespace VisioForge.Types.VideoEffects

    Public Interface IVFVideoEffect
        ReadOnly Property Name As String
    End Interface

    Public Interface IVFVideoEffectZoom
        Inherits IVFVideoEffect
        Property ZoomX As Double
        Property ZoomY As Double
        Property ShiftX As Integer
        Property ShiftY As Integer
    End Interface

    Public Class VFVideoEffectZoom
        Implements IVFVideoEffectZoom

        Public Sub New(zoomX As Double, zoomY As Double, shiftX As Integer, shiftY As Integer, enabled As Boolean, name As String, startTime As Long, stopTime As Long)
            Me.ZoomX = zoomX
            Me.ZoomY = zoomY
            Me.ShiftX = shiftX
            Me.ShiftY = shiftY
            Me.Enabled = enabled
            Me.Name = name
            Me.StartTime = startTime
            Me.StopTime = stopTime
        End Sub

        Public ReadOnly Property Name As String Implements IVFVideoEffect.Name
        Public Property Enabled As Boolean
        Public Property StartTime As Long
        Public Property StopTime As Long
        Public Property ZoomX As Double Implements IVFVideoEffectZoom.ZoomX
        Public Property ZoomY As Double Implements IVFVideoEffectZoom.ZoomY
        Public Property ShiftX As Integer Implements IVFVideoEffectZoom.ShiftX
        Public Property ShiftY As Integer Implements IVFVideoEffectZoom.ShiftY
    End Class

End Namespace
