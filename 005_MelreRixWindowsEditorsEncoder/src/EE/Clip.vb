' Holds a clip's start and end offsets as TimeSpan values that can round-trip through XML.
' XmlSerializer skips the TimeSpan properties themselves. Instead it reads and writes the
' StartTime and EndTime attributes through the string properties, which convert with
' TimeSpan.ToString and TimeSpan.TryParse. ClipCollection gives a list of clips a named type.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text
Imports System.Xml.Serialization

Namespace EE

    Public Class ClipCollection
        Inherits List(Of Clip)
    End Class

    Public Class Clip

        <XmlIgnore>
        Public Property StartTime As System.TimeSpan = System.TimeSpan.FromSeconds(0)

        <XmlIgnore>
        Public Property EndTime As System.TimeSpan = System.TimeSpan.FromSeconds(0)

        ''' <summary>
        ''' The setter maps null, empty or unparseable text to zero instead of throwing, so a
        ''' malformed attribute loads as a zero offset. For example, "00:01:30" gives 90 seconds and
        ''' "abc" gives zero.
        ''' </summary>
        <XmlAttribute("StartTime")>
        <Browsable(False)>
        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Property StartTimeString As String
            Get
                Return StartTime.ToString
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) = True Then
                    StartTime = System.TimeSpan.Zero
                Else
                    If System.TimeSpan.TryParse(value, StartTime) = False Then
                        StartTime = System.TimeSpan.Zero
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("EndTime")>
        <Browsable(False)>
        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Property EndTimeString As String
            Get
                Return EndTime.ToString
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) = True Then
                    EndTime = System.TimeSpan.Zero
                Else
                    If System.TimeSpan.TryParse(value, EndTime) = False Then
                        EndTime = System.TimeSpan.Zero
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor to create instances while loading.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(startTime As System.TimeSpan, endTime As System.TimeSpan)
            Me.StartTime = startTime
            Me.EndTime = endTime
        End Sub

    End Class

End Namespace
