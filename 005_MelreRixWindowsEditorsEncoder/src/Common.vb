Public Class Common

    ''' <summary>
    ''' Starts an encoding preset string that holds VF_SimpleEncodingSettings.ToSerializedString.
    ''' </summary>
    Public Const CONST_SimpleEncodingSettingDataPrefix As String = "SimpleEncodingSettingData:"

End Class
