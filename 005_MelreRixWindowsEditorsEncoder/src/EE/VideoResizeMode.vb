' Declares two ways to resize video, with Stretch numbered zero.
Namespace EE

  Public Enum VideoResizeMode
    Stretch = 0
    Letterbox
  End Enum


End Namespace
