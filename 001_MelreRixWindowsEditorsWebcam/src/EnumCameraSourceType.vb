''' <summary>
''' Two camera source kinds, Local and Network, with default values 0 and 1.
''' </summary>
Public Enum EnumCameraSourceType
    Local
    Network
End Enum
