''' <summary>
''' Pairs a preset name with its file.
''' </summary>
Public Class PresetInfo
    Public Property Name As String = ""
    Public Property FileInfo As IO.FileInfo = Nothing

    Public Sub New()
    End Sub

    Public Sub New(ByVal name As String, ByVal info As IO.FileInfo)
        Me.Name = name
        Me.FileInfo = info
    End Sub

    Public Function GetNameWithoutExtension() As String
        If Me.FileInfo IsNot Nothing Then
            ' Removes the extension's length from the end, so "warm.xml" gives "warm".
            Return Me.FileInfo.Name.Substring(0, Me.FileInfo.Name.Length - Me.FileInfo.Extension.Length)
        End If
        Return ""
    End Function
End Class
