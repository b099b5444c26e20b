' Holds the video settings common to output profiles, namely a frame rate and an optional resize
' to a given width and height. It also reports whether a concrete profile carries an automatic
' frame-rate limit. That answer comes from a run-time check on whether the derived object also
' implements the auto-quality interface, as the WMV profile does.
Namespace VF


    Public MustInherit Class VF_VideoProfile

#Region "Video"
        Private _Video_FrameRate As Double

        Public Property Video_FrameRate() As Double
            Get
                Return _Video_FrameRate
            End Get
            Set(ByVal value As Double)
                _Video_FrameRate = value
            End Set
        End Property

        Private _Video_ResizeEnabled As Boolean

        Public Property Video_ResizeEnabled() As Boolean
            Get
                Return _Video_ResizeEnabled
            End Get
            Set(ByVal value As Boolean)
                _Video_ResizeEnabled = value
            End Set
        End Property

        Private _Video_ResizeWidth As Integer


        Public Property Video_ResizeWidth() As Integer
            Get
                Return _Video_ResizeWidth
            End Get
            Set(ByVal value As Integer)
                _Video_ResizeWidth = value
            End Set
        End Property

        Private _Video_ResizeHeight As Integer


        Public Property Video_ResizeHeight() As Integer
            Get
                Return _Video_ResizeHeight
            End Get
            Set(ByVal value As Integer)
                _Video_ResizeHeight = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Returns the limit only when the object implements the interface and its limit is above
        ''' zero, and -1 otherwise. With the WMV default of -1.0 the result is -1; set to 30 it
        ''' returns 30; set to 0 it returns -1.
        ''' </summary>
        Public Function GetAutoFpsLimit() As Double
            If (TypeOf (Me) Is IVF_AutoQualitySupportVideoProfile) Then
                Dim autoQualityProfile = DirectCast(Me, IVF_AutoQualitySupportVideoProfile)
                If (autoQualityProfile.Video_AutoFrameRateLimit > 0) Then
                    Return autoQualityProfile.Video_AutoFrameRateLimit
                End If
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Built on GetAutoFpsLimit, so it is True exactly when that function returns a positive
        ''' limit.
        ''' </summary>
        Public ReadOnly Property HasAutoFpsLimit() As Boolean
            Get
                If (GetAutoFpsLimit() > 0) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Protected Sub New()
            'VideoResize
            Video_FrameRate = 0.0
            Video_ResizeEnabled = False
            Video_ResizeWidth = 1024
            Video_ResizeHeight = 768

        End Sub


    End Class

End Namespace
