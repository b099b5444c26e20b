' Named list type holding the CaptionFile items that Source uses.
Imports System.Collections.Generic
Imports System.Text
Imports System.Xml.Serialization

Namespace EE
    Public Class CaptionFileCollection
        Inherits List(Of CaptionFile)

    End Class

End Namespace
