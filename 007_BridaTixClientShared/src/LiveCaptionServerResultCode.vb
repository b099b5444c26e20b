''' <summary>
''' Result codes of the caption server; each member's name is its key in
''' LiveCaptionClientResultStringResource.
''' </summary>
Public Enum LiveCaptionServerResultCode As Integer
    Success = 0
End Enum
