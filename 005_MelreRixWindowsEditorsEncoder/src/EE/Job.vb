' Defines the object tree that XmlSerializer turns into a project document. Project holds a
' JobFile, which holds one Job, and the Job's MediaFiles list holds MediaFile entries. Simple
' values become XML attributes, and nested objects and lists become child elements. Source
' describes one input with optional clips and caption files.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text
Imports System.Xml.Serialization

Namespace EE

    Public Class Project

        <XmlAttribute()>
        Public Property Version As String = "4.0"

        ''' <summary>
        ''' Every new Project starts with this same fixed ID string unless it is assigned.
        ''' </summary>
        <XmlAttribute()>
        Public Property ID As String = "b2b10f10-5b83-42dd-9de8-9368f817f112"

        Public Property JobFile As New JobFile

    End Class

    Public Class JobFile

        <XmlAttribute()>
        Public Property Version As String = "4.0"

        Public Job As New Job

    End Class

    Public Class Job

        <XmlAttribute>
        Public Property OutputDirectory As String = ""

        <XmlAttribute>
        Public Property JobId As String = ""

        Public Property MediaFiles As New MediaFileCollection

    End Class

    Public Class MediaFileCollection
        Inherits List(Of MediaFile)
    End Class

    Public Class Source

        ''' <summary>
        ''' This is Nothing by default, and XmlSerializer omits null members, so no Clips element is
        ''' written until a collection is assigned.
        ''' </summary>
        Public Property Clips As ClipCollection = Nothing

        <XmlAttribute()>
        Public Property AudioStreamIndex As Integer = 0

        <XmlAttribute()>
        Public Property MediaFile As String = Nothing

        <XmlIgnore()>
        Public Property ApplyCrop As Boolean = False

        <XmlAttribute()>
        Public Property ResizeMode As VideoResizeMode = VideoResizeMode.Letterbox

        Public Property CaptionFiles As CaptionFileCollection = Nothing

        ''' <summary>
        ''' ApplyCrop is stored through this string attribute. Unparseable text leaves ApplyCrop
        ''' False, because Boolean.TryParse writes False on failure.
        ''' </summary>
        <XmlAttribute("ApplyCrop")>
        <Browsable(False)>
        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Property ApplyCropString As String
            Get
                Return ApplyCrop.ToString
            End Get
            Set(value As String)
                Boolean.TryParse(value, ApplyCrop)
            End Set
        End Property


    End Class

    Public Class SourceCollection
        Inherits List(Of Source)
    End Class


End Namespace
