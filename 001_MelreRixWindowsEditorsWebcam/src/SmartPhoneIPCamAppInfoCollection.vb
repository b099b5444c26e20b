''' <summary>
''' A generic list of SmartPhoneIPCamAppInfo items that adds no members of its own.
''' </summary>
Public Class SmartPhoneIPCamAppInfoCollection
    Inherits Collections.Generic.List(Of SmartPhoneIPCamAppInfo)
End Class
