''' <summary>
''' Two display modes, WPF and Direct2D, with default values 0 and 1.
''' </summary>
Public Enum EnumWebcamDisplayMode
    WPF
    Direct2D
End Enum
