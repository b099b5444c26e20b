Option Strict On
Option Explicit On

Imports System


'''<summary>
'''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class StringLocalizationResource
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MelreRix.Windows.Editors.Webcam.StringLocalizationResource", GetType(StringLocalizationResource).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property MSG_AlreadyAddedIPCamUrl() As String
        Get
            Return ResourceManager.GetString("MSG_AlreadyAddedIPCamUrl", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_AssignIPCamStreamingURL() As String
        Get
            Return ResourceManager.GetString("MSG_AssignIPCamStreamingURL", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Msg_AudioInputFormatNotSelected() As String
        Get
            Return ResourceManager.GetString("Msg_AudioInputFormatNotSelected", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Msg_AudioMixingNotice() As String
        Get
            Return ResourceManager.GetString("Msg_AudioMixingNotice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_ConfirmDeletePreset() As String
        Get
            Return ResourceManager.GetString("MSG_ConfirmDeletePreset", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_ConfirmOverwriteExistingPreset() As String
        Get
            Return ResourceManager.GetString("MSG_ConfirmOverwriteExistingPreset", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_DeletingPresetFailed() As String
        Get
            Return ResourceManager.GetString("MSG_DeletingPresetFailed", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Msg_DeviceNotSelected() As String
        Get
            Return ResourceManager.GetString("Msg_DeviceNotSelected", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_EnterPresetName() As String
        Get
            Return ResourceManager.GetString("MSG_EnterPresetName", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_InvalidFileNameChar() As String
        Get
            Return ResourceManager.GetString("MSG_InvalidFileNameChar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_InvalidMMSUrl() As String
        Get
            Return ResourceManager.GetString("MSG_InvalidMMSUrl", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_InvalidRTSPUrl() As String
        Get
            Return ResourceManager.GetString("MSG_InvalidRTSPUrl", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_InvalidUrl() As String
        Get
            Return ResourceManager.GetString("MSG_InvalidUrl", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_LoadingPresetFailed() As String
        Get
            Return ResourceManager.GetString("MSG_LoadingPresetFailed", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Msg_NoAvailableDevices() As String
        Get
            Return ResourceManager.GetString("Msg_NoAvailableDevices", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_PresetNotSelected() As String
        Get
            Return ResourceManager.GetString("MSG_PresetNotSelected", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_SavingPresetFailed() As String
        Get
            Return ResourceManager.GetString("MSG_SavingPresetFailed", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property MSG_SavingSucceeded() As String
        Get
            Return ResourceManager.GetString("MSG_SavingSucceeded", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Msg_WebcamDeviceNotSelected() As String
        Get
            Return ResourceManager.GetString("Msg_WebcamDeviceNotSelected", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Msg_WebcamInputFormatNotSelected() As String
        Get
            Return ResourceManager.GetString("Msg_WebcamInputFormatNotSelected", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TEXT_DoNotUse() As String
        Get
            Return ResourceManager.GetString("TEXT_DoNotUse", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TEXT_Notice() As String
        Get
            Return ResourceManager.GetString("TEXT_Notice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TEXT_Notice_DecklinkDevice() As String
        Get
            Return ResourceManager.GetString("TEXT_Notice_DecklinkDevice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TEXT_ScreenCamera() As String
        Get
            Return ResourceManager.GetString("TEXT_ScreenCamera", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TEXT_SystemAudio() As String
        Get
            Return ResourceManager.GetString("TEXT_SystemAudio", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TEXT_Warning() As String
        Get
            Return ResourceManager.GetString("TEXT_Warning", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Title_EnterPresetName() As String
        Get
            Return ResourceManager.GetString("Title_EnterPresetName", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Title_LoadPreset() As String
        Get
            Return ResourceManager.GetString("Title_LoadPreset", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property GroupHeader_DetailsIPCamSetting() As String
        Get
            Return ResourceManager.GetString("GroupHeader_DetailsIPCamSetting", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property GroupHeader_ExtraAudioSettings() As String
        Get
            Return ResourceManager.GetString("GroupHeader_ExtraAudioSettings", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property GroupHeader_LocalCamera() As String
        Get
            Return ResourceManager.GetString("GroupHeader_LocalCamera", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property GroupHeader_NetworkCamera() As String
        Get
            Return ResourceManager.GetString("GroupHeader_NetworkCamera", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Msg_PleaseWait() As String
        Get
            Return ResourceManager.GetString("Msg_PleaseWait", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_AudioInputDevice() As String
        Get
            Return ResourceManager.GetString("TEXT_AudioInputDevice", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_AudioInputFormat() As String
        Get
            Return ResourceManager.GetString("TEXT_AudioInputFormat", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_Cancel() As String
        Get
            Return ResourceManager.GetString("TEXT_Cancel", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_CheckSignal() As String
        Get
            Return ResourceManager.GetString("TEXT_CheckSignal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_EnableAudio() As String
        Get
            Return ResourceManager.GetString("TEXT_EnableAudio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_IPCameraURL() As String
        Get
            Return ResourceManager.GetString("TEXT_IPCameraURL", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkAuthInfoPassword() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkAuthInfoPassword", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkAuthInfoUserId() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkAuthInfoUserId", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkEngine() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkEngine", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkEngine_Auto() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkEngine_Auto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkEngine_HTTP() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkEngine_HTTP", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkEngine_MMS() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkEngine_MMS", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_NetworkEngine_RTSP() As String
        Get
            Return ResourceManager.GetString("TEXT_NetworkEngine_RTSP", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_OK() As String
        Get
            Return ResourceManager.GetString("TEXT_OK", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_PlayAudio() As String
        Get
            Return ResourceManager.GetString("TEXT_PlayAudio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_Setting() As String
        Get
            Return ResourceManager.GetString("TEXT_Setting", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_SetupIPCamConnection() As String
        Get
            Return ResourceManager.GetString("TEXT_SetupIPCamConnection", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_VideoInputDevice() As String
        Get
            Return ResourceManager.GetString("TEXT_VideoInputDevice", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property TEXT_VideoInputFormat() As String
        Get
            Return ResourceManager.GetString("TEXT_VideoInputFormat", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Text_LoadIPCamInfo() As String
        Get
            Return ResourceManager.GetString("Text_LoadIPCamInfo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Text_SaveIPCamInfo() As String
        Get
            Return ResourceManager.GetString("Text_SaveIPCamInfo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Text_SmartPhoneAppWizard() As String
        Get
            Return ResourceManager.GetString("Text_SmartPhoneAppWizard", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Tooltip_BtnStartPreview() As String
        Get
            Return ResourceManager.GetString("Tooltip_BtnStartPreview", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Tooltip_BtnStopPreview() As String
        Get
            Return ResourceManager.GetString("Tooltip_BtnStopPreview", resourceCulture)
        End Get
    End Property
End Class
