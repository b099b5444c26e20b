Imports Microsoft.Win32

Friend Class RegistryHelper
	''' <summary>
	''' Gets whether a specified subkey exists.
	''' </summary>
	''' <param name="rootRegistry">Root registry.</param>
	''' <returns>True if the registry key exists, false if not.</returns>
	Friend Shared Function KeyExists(rootRegistry As RegistryKey, subKey As String) As Boolean
		' The key is opened read-only and closed at once, because only its existence is reported.
		Dim key = rootRegistry.OpenSubKey(subKey)
		If key IsNot Nothing Then
			key.Close()
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Ensures a specified subkey exists, and returns the subkey.
	''' </summary>
	''' <param name="rootRegistry">Root registry.</param>
	''' <param name="subKey">Registry key to create.</param>
	Friend Shared Function OpenSubKey(rootRegistry As RegistryKey, subKey As String, writeable As Boolean) As RegistryKey
		' A missing key is created and then reopened writable, whatever writeable asks for. A
		' failed create returns Nothing. The caller owns the returned key and must close it.
		Dim key = rootRegistry.OpenSubKey(subKey, writeable)
		If key Is Nothing Then
			Try
				rootRegistry.CreateSubKey(subKey).Close()
			Catch ex As Exception
				Return Nothing
			End Try

			key = rootRegistry.OpenSubKey(subKey, True)
		End If
		Return key
	End Function

	''' <summary>
	''' Deletes a subkey.
	''' </summary>
	''' <param name="rootRegistry">Root registry.</param>
	''' <param name="subKey">Subkey to delete.</param>
	Friend Shared Sub DeleteSubKey(rootRegistry As RegistryKey, subKey As String)
		' All failures are ignored, including a missing key and a key that still has subkeys.
		Try
			rootRegistry.DeleteSubKey(subKey)
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Store a value in the registry.
	''' </summary>
	''' <typeparam name="T">The type of the variable to be stored in the registry.</typeparam>
	''' <param name="rootRegistry">The root registry.</param>
	''' <param name="subKey">The subkey to store information in.</param>
	''' <param name="name">The name of the entry in the registry.</param>
	''' <param name="value">The value to be stored in the registry.</param>
	''' <returns>True if successful, false otherwise.</returns>
	Friend Shared Function SetValue(Of T)(rootRegistry As RegistryKey, subKey As String, name As String, value As T) As Boolean
		Dim key = OpenSubKey(rootRegistry, subKey, True)
		If key Is Nothing Then
			Return False
		End If

		' Integer values are written as DWORD, Long values as QWORD and strings as REG_SZ. Other
		' types use the kind the registry API infers from the value.
		If GetType(T) Is GetType(Integer) Then
			key.SetValue(name, value, RegistryValueKind.DWord)
		ElseIf GetType(T) Is GetType(Long) Then
			key.SetValue(name, value, RegistryValueKind.QWord)
		ElseIf GetType(T) Is GetType(String) Then
			key.SetValue(name, value, RegistryValueKind.String)
		Else
			key.SetValue(name, value)
		End If

		key.Close()
		Return True
	End Function

	''' <summary>
	''' Returns a value from the registry.
	''' </summary>
	''' <param name="rootRegistry">Root registry.</param>
	''' <param name="subKey">Subkey to read from.</param>
	''' <param name="name">Value to read from the registry.</param>
	''' <param name="defaultValue">Default value to be used.</param>
	''' <returns>The value read from the registry.</returns>
	Friend Shared Function GetValue(rootRegistry As RegistryKey, subKey As String, name As String, defaultValue As Object) As Object
		' Reading still creates the subkey when it is missing. If it cannot be opened or created,
		' the result is Nothing, not defaultValue.
		Dim key = OpenSubKey(rootRegistry, subKey, False)
		If key Is Nothing Then
			Return Nothing
		End If

		Dim value = key.GetValue(name, defaultValue)
		key.Close()
		Return value
	End Function

	''' <summary>
	''' Delete a value from a given subkey.
	''' </summary>
	''' <param name="rootRegistry">Root registry.</param>
	''' <param name="subKey">The subkey to delete from.</param>
	''' <param name="name">The value to be deleted.</param>
	''' <returns>True if successful, false otherwise.</returns>
	Friend Shared Function DeleteValue(rootRegistry As RegistryKey, subKey As String, name As String) As Boolean
		' Any failure returns False, including a value name that does not exist.
		Try
			Using key = OpenSubKey(rootRegistry, subKey, True)
				If key Is Nothing Then
					Return False
				End If

				key.DeleteValue(name)
			End Using
		Catch e As Exception
			Return False
		End Try

		Return True
	End Function
End Class
