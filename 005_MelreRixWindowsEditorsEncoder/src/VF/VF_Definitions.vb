' Declares the VF enums for output format, stretch mode, rotation mode, anchor position, result
' codes and auto quality level, plus an interface that groups a video profile's auto-quality
' settings.
Namespace VF

''' <summary>
''' Members without explicit values count up from zero, so H264 is 0 and WMV is 1.
''' </summary>
Public Enum EnumOutputFormat
  H264
  WMV
End Enum

Public Enum EnumStretchMode
  Stretch
  LetterBox
  Crop
End Enum

Public Enum EnumRotationMode
  AutoDetect
  UserDefined
End Enum

Public Enum EnumAnchorPosition
  Manual
  LeftTop
  RightTop
  RightBottom
  LeftBottom
End Enum

''' <summary>InstantVideoEncoder specific resultcode
''' </summary>
Public Enum EnumVFResultCode

  ''' <summary>
  ''' Success is zero and each failure is negative.
  ''' </summary>
  Success = 0
  InputMediaFileNotAssigned = -1
  InputMediaFileNotExists = -2
  InputMediaFileTooSmall = -3
  InputMediaFileIsNotVideoFile = -4


  GeneralError = -999


End Enum

Public Enum EnumAutoQualityLevel
  VeryHigh = 0
  High = 1
  Medium = 2
  Low = 3
  VeryLow = 4
  ''' <summary>
  ''' Custom is -1, outside the 0 to 4 range that runs from VeryHigh to VeryLow.
  ''' </summary>
  Custom = -1
End Enum

Public Interface IVF_AutoQualitySupportVideoProfile
  Property Video_AutoQualityEnabled() As Boolean
  Property Video_AutoQualityLevel() As EnumAutoQualityLevel
  Property Video_CustomAutoQualityLevel() As Integer
  Property Video_AutoBitrateLimit() As Integer
  Property Video_AutoFrameRateLimit() As Double
End Interface

End Namespace
