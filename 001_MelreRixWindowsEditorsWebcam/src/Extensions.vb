''' <summary>
''' Returns the file name minus its extension by cutting the extension's length off the end, e.g.
''' "a.tar.gz" gives "a.tar".
''' </summary>
Module Extensions
    <Runtime.CompilerServices.Extension>
    Friend Function NameWithoutExtension(fInfo As IO.FileInfo) As String
        Return fInfo.Name.Substring(0, fInfo.Name.Length - fInfo.Extension.Length)
    End Function
End Module
