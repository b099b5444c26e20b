' Keeps audio and video effect settings per camera device, found by device name.
' CommonCameraEffectSettings pairs one device name with an audio and a video settings object, each
' created with its defaults so neither starts out as Nothing. The collection is a plain list that
' adds two lookups by device name.
Namespace Data

    Public Class AudioEffectSettings

        Public Property IsEnabled As Boolean = False

        Public Property EnableAmplification As Boolean = False

        Public Property AmplificationVolume As Integer = 100

        Public Property EnableHighPassFilter As Boolean = False

        Public Property HighPassFilterCutOff As Integer = 50

        Public Property EnableLowPassFilter As Boolean = False

        Public Property LowPassFilterCutOff As Integer = 2500

    End Class

    Public Class CommonCameraEffectSettings

        ''' <summary>
        ''' With XmlSerializer, DeviceName is written as an attribute of the element rather than as
        ''' a child element.
        ''' </summary>
        <Xml.Serialization.XmlAttribute()> _
        Public Property DeviceName As String = ""

        Public Property AudioEffectSettings As New AudioEffectSettings

        Public Property VideoEffectSettings As New VideoEffectSettings

    End Class

    Public Class CommonCameraEffectSettingsCollection
        Inherits List(Of CommonCameraEffectSettings)

        Public Shadows Function Contains(deviceName As String) As Boolean
            ' Uses invariant-culture, case-insensitive String.Equals, so a Nothing DeviceName or
            ' argument is compared without throwing; Shadows hides List's Contains overloads when
            ' called through this type.
            Dim result = (From x In Me Where String.Equals(x.DeviceName, deviceName, StringComparison.InvariantCultureIgnoreCase) Select x).FirstOrDefault()
            Return result IsNot Nothing
        End Function

        Public Function Find(deviceName As String) As CommonCameraEffectSettings

            ' Lowercases both names before comparing and returns Nothing when no entry matches; a
            ' Nothing DeviceName or argument makes ToLower throw.
            Return (From x In Me Where x.DeviceName.ToLower = deviceName.ToLower Select x).FirstOrDefault

        End Function

    End Class

    Public Class VideoEffectSettings

        Public Property IsEnabled As Boolean = False

        Public Property EnableGrayScaleEffect As Boolean = False

        Public Property EnableInvertColorEffect As Boolean = False

    End Class


End Namespace
