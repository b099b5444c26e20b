''' <summary>
''' Builds a fixed list of supported smartphone IP-camera apps: two for Android and one for iOS.
''' Each entry records the app's name, developer, store link, the path suffix added to the streaming
''' address (which may be empty), an audio flag and an engine type. Every entry has audio set to
''' False and engine type 6, and the entries are returned in the order they are added.
''' </summary>
Friend Class SmartPhoneIPCamAppHelper
	Friend Function GenerateSupportedIPCamAppList() As SmartPhoneIPCamAppInfoCollection
		Dim result As New SmartPhoneIPCamAppInfoCollection
		Dim info As SmartPhoneIPCamAppInfo = Nothing

		info = New SmartPhoneIPCamAppInfo()
		info.OSType = SmartPhoneIPCamAppInfo.EnumOSType.Android
		info.AppName = "IP Webcam"
		info.DeveloperName = "Sample Developer"
		info.AppStoreUrl = "https://play.google.com/store/apps/details?id=com.pas.webcam"
		info.StreamingAddressSuffix = "/video"
		info.IsAudioSupported = False
		info.EngineType = 6
		result.Add(info)

		info = New SmartPhoneIPCamAppInfo()
		info.OSType = SmartPhoneIPCamAppInfo.EnumOSType.Android
		info.AppName = "Smart WebCam"
		info.DeveloperName = "ACONTECH"
		info.AppStoreUrl = "https://play.google.com/store/apps/details?id=com.acontech.android.SmartWebCam"
		info.StreamingAddressSuffix = ""
		info.IsAudioSupported = False
		info.EngineType = 6
		result.Add(info)

		info = New SmartPhoneIPCamAppInfo()
		info.OSType = SmartPhoneIPCamAppInfo.EnumOSType.iOS
		info.AppName = "Web of Cam"
		info.DeveloperName = "KALAVISION INC."
		info.AppStoreUrl = "https://itunes.apple.com/app/free-wi-fi-camera-web-of-cam/id633100278?mt=8"
		info.StreamingAddressSuffix = "/video.jpeg"
		info.IsAudioSupported = False
		info.EngineType = 6
		result.Add(info)

		Return result
	End Function
End Class
