''' <summary>
''' Holds the descriptive settings of a smartphone IP-camera app and joins its base address and
''' suffix into one streaming URL.
''' </summary>
Public Class SmartPhoneIPCamAppInfo
	Public Property OSType As EnumOSType = EnumOSType.Android
	Public Property AppName As String = ""
	Public Property DeveloperName As String = ""
	Public Property AppStoreUrl As String = ""
	Public Property EngineType As Integer = 6
	Public Property IsAudioSupported As Boolean = False
	Public Property StreamingAddressBase As String = ""
	Public Property StreamingAddressSuffix As String = ""

	Friend ReadOnly Property FullStreamingUrl As String
		Get
			' Only one trailing slash is dropped from the base, so base "cam/" with suffix
			' "/video" gives "cam/video", and a base without one is joined unchanged.
			If StreamingAddressBase.EndsWith("/") Then
				Return StreamingAddressBase.Substring(0, StreamingAddressBase.Length - 1) + StreamingAddressSuffix
			Else
				Return StreamingAddressBase + StreamingAddressSuffix
			End If
		End Get
	End Property

	Public Enum EnumOSType
		Android = 0
		iOS = 1
	End Enum
End Class
