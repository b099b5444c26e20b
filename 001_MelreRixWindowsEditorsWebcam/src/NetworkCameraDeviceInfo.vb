''' <summary>
''' Describes a camera reached over a network stream, and the constructor marks the source type as
''' network for the base class. The streaming URL serves as the video input source and as the
''' fallback display name. Equality compares URL, engine type, user ID and password, while the log
''' text carries only the engine type.
''' </summary>
Public Class NetworkCameraDeviceInfo
    Inherits CameraDeviceInfo
    Private _displayName As String = ""

    Public Property StreamingURL As String = ""
    Public Property EngineType As Integer = 6
    Public Property UserID As String = ""
    Public Property Password As String = ""

    Public Sub New()
        MyBase.New
        ' Runs after MyBase.New, so this value is in place once construction finishes.
        MyBase._cameraSourceType = EnumCameraSourceType.Network
    End Sub

    Public Overloads Function ToString() As String
        Return String.Format("StreamingURL={0}, CameraType={1}, UserID={2}, Password={3}", StreamingURL, EngineType, UserID, Password)
    End Function

    ' Implicit mapping
    Public Overrides ReadOnly Property VideoInputSource As String
        Get
            Return Me.StreamingURL
        End Get
    End Property


    Public Overrides Property DisplayName As String
        Get
            ' An empty or whitespace-only name counts as unset, so a name of " " shows the
            ' streaming URL instead.
            If Not String.IsNullOrWhiteSpace(Me._displayName) Then
                Return Me._displayName
            Else
                Return Me.VideoInputSource
            End If
        End Get
        Set(value As String)
            Me._displayName = value
        End Set
    End Property


    Public Overloads Function Equals(ByVal obj As NetworkCameraDeviceInfo) As Boolean
        If Me Is obj Then
            Return True
        End If
        If obj Is Nothing Then
            Return False
        End If

        ' All four fields must match, so the same URL with a different engine type is not equal.
        If Me.StreamingURL = obj.StreamingURL _
            AndAlso Me.EngineType = obj.EngineType _
            AndAlso Me.UserID = obj.UserID _
            AndAlso Me.Password = obj.Password Then
            Return True
        Else
            Return False
        End If
    End Function

    ' So we aren't showing password in the database tables
    ' Just want the streaming engine type
    Public Overrides Function GetSafeLogData() As String
        Return String.Format("StreamingEngineType={0}", Me.EngineType)
    End Function
End Class
