''' <summary>
''' Wraps a video device name and turns it into a display label, with a sortable observable
''' collection type for holding devices.
''' </summary>
Public Class VideoDevice

    Public Sub New()
    End Sub

    Public Property DeviceName As String = ""

    Public ReadOnly Property IsScreenCaptureDevice() As Boolean
        Get
            If (Me.DeviceName = "screen-capture-recorder") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            ' Screen capture is checked first, then the empty name, which shows the "do not use"
            ' text; any other name is shown unchanged.
            If Me.IsScreenCaptureDevice() Then
                Return StringLocalizationResource.TEXT_ScreenCamera
            ElseIf (Me.DeviceName = "") Then
                Return StringLocalizationResource.TEXT_DoNotUse
            Else
                Return Me.DeviceName
            End If
        End Get
    End Property

End Class

Public Class VideoDeviceCollection
    Inherits SortableObservableCollection(Of VideoDevice)
End Class
