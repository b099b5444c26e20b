' Checks whether a proposed file name contains any of the platform's invalid file-name characters,
' stopping at the first one found.
Imports System.IO
Imports System.Runtime.Serialization.Formatters
Imports System.Xaml
Imports Microsoft.Win32

Class Common

	Friend Shared Function IsValidFileName(name As String) As Boolean
		Dim value = True
		Dim invalidChars = Path.GetInvalidFileNameChars()

		For Each filenameChar As Char In invalidChars

			If name.Contains(filenameChar) Then
				value = False
				Exit For
			End If
		Next

		Return value
	End Function

End Class
