' Extension helpers around a VisioForge VideoCapture control. They list capture device names,
' resolve the selected video or audio device name to its info object and test device names. They
' also apply a zoom video effect, reusing an existing effect that they find by name. Each call
' reads the control's collections afresh and keeps no state of its own.
Imports VisioForge.Controls.UI.WPF
Imports VisioForge.Types
Imports VisioForge.Types.VideoEffects

Module VFExtensions_Shared
	<Runtime.CompilerServices.Extension>
	Friend Function IsDecklinkDevice(ByRef VideoCaptureControl As VideoCapture, deviceName As String) As Boolean
		' Both sides are lowercased, so this check ignores case, unlike the exact-name lookups of
		' the current device below.
		Dim enumResult = From d As DecklinkDeviceInfo In VideoCaptureControl.Decklink_CaptureDevices Where d.Name.ToLower() = deviceName.ToLower()
		Return enumResult.FirstOrDefault() IsNot Nothing
	End Function

	<Runtime.CompilerServices.Extension>
	Friend Function GetVideoCaptureDevices(ByRef captureControl As VideoCapture) As List(Of String)
		' The extension form always includes Decklink devices; call the two-argument overload to
		' leave them out.
		Return GetVideoCaptureDevices(captureControl, True)
	End Function

	Friend Function GetVideoCaptureDevices(ByRef captureControl As VideoCapture, includeDecklink As Boolean) As List(Of String)
		Dim list As New List(Of String)

		For Each device In captureControl.Video_CaptureDevicesInfo
			list.Add(device.Name)
		Next

		If includeDecklink Then

			' Decklink names are appended after the ordinary video devices, and a name found in
			' both collections appears twice.
			For Each device In captureControl.Decklink_CaptureDevices
				list.Add(device.Name)
			Next
		End If

		Return list
	End Function

	<Runtime.CompilerServices.Extension>
	Friend Function GetAudioCaptureDevices(ByRef captureControl As VideoCapture) As List(Of String)
		Dim list As New List(Of String)

		For Each device In captureControl.Audio_CaptureDevicesInfo
			list.Add(device.Name)
		Next

		Return list
	End Function

	<Runtime.CompilerServices.Extension>
	Friend Function GetCurrentVideoCaptureDeviceInfo(ByRef captureControl As VideoCapture) As VideoCaptureDeviceInfo
		If captureControl Is Nothing Then Return Nothing
		' Nothing is returned when the control is null, when no device is selected, or when no
		' listed device has exactly the selected name.
		If String.IsNullOrWhiteSpace(captureControl.Video_CaptureDevice) Then Return Nothing
		Dim selectedDeviceName As String = captureControl.Video_CaptureDevice
		Dim enumResult = From d As VideoCaptureDeviceInfo In captureControl.Video_CaptureDevicesInfo Where d.Name = selectedDeviceName
		Return enumResult.FirstOrDefault()
	End Function

	<Runtime.CompilerServices.Extension>
	Friend Function GetCurrentAudioCaptureDeviceInfo(ByRef captureControl As VideoCapture) As AudioCaptureDeviceInfo
		If captureControl Is Nothing Then Return Nothing
		If String.IsNullOrWhiteSpace(captureControl.Audio_CaptureDevice) Then Return Nothing
		Dim selectedDeviceName As String = captureControl.Audio_CaptureDevice
		Dim enumResult = From d As AudioCaptureDeviceInfo In captureControl.Audio_CaptureDevicesInfo Where d.Name = selectedDeviceName
		Return enumResult.FirstOrDefault()
	End Function

	<Runtime.CompilerServices.Extension>
	Friend Function GetCurrentAudioFormats(ByRef captureControl As VideoCapture) As List(Of String)
		Dim currentDevice = GetCurrentAudioCaptureDeviceInfo(captureControl)
		If currentDevice Is Nothing Then Return New List(Of String)()
		' Returns the device's Formats property as it is; only the no-device case gets a new empty
		' list.
		Return currentDevice.Formats
	End Function

	Friend Function Contains(devices As List(Of AudioCaptureDeviceInfo), deviceName As String) As Boolean
		' Matches on a case-sensitive substring, so "USB" finds a device named "USB Audio", and an
		' empty name matches any device in a non-empty list.
		Dim enumResult = From device As AudioCaptureDeviceInfo In devices Where device.Name.Contains(deviceName)
		Return enumResult.FirstOrDefault() IsNot Nothing
	End Function

	Friend Function Contains(devices As List(Of VideoCaptureDeviceInfo), deviceName As String) As Boolean
		Dim enumResult = From device As VideoCaptureDeviceInfo In devices Where device.Name.Contains(deviceName)
		Return enumResult.FirstOrDefault() IsNot Nothing
	End Function

	Friend Sub Zoom(VideoCaptureControl As VideoCapture, zoomX As Double, zoomY As Double, shiftX As Integer, shiftY As Integer)
		With VideoCaptureControl

			If Not .Video_Effects_Enabled Then .Video_Effects_Enabled = True

			' The lookup name "Zoom" is also the name given to a newly created effect, so repeated
			' calls update that one effect. An effect with this name that is not a zoom effect is
			' left unchanged.
			Dim effect As IVFVideoEffect = VideoCaptureControl.Video_Effects_Get("Zoom")
			Dim zoomEffect As IVFVideoEffectZoom

			If effect Is Nothing Then
				zoomEffect = New VFVideoEffectZoom(zoomX, zoomY, shiftX, shiftY, True, "Zoom", 0, 0)
				VideoCaptureControl.Video_Effects_Add(zoomEffect)
			Else
				zoomEffect = TryCast(effect, IVFVideoEffectZoom)
				If zoomEffect IsNot Nothing Then
					zoomEffect.ZoomX = zoomX
					zoomEffect.ZoomY = zoomY
					zoomEffect.ShiftX = shiftX
					zoomEffect.ShiftY = shiftY
				End If
			End If
		End With
	End Sub

End Module
