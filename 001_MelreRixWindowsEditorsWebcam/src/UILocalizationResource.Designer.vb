Option Strict On
Option Explicit On



<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class UILocalizationResource
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    Friend Sub New()
        MyBase.New()
    End Sub
    
    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MelreRix.Windows.Editors.Webcam.UILocalizationResource", GetType(UILocalizationResource).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '<summary>
    '  Overrides the current thread's CurrentUICulture property for all
    '  resource lookups using this strongly typed resource class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property Cancel() As String
        Get
            Return ResourceManager.GetString("Cancel", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property CheckSignal() As String
        Get
            Return ResourceManager.GetString("CheckSignal", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Delete() As String
        Get
            Return ResourceManager.GetString("Delete", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Desc_SelectWebcamDevice01() As String
        Get
            Return ResourceManager.GetString("Desc_SelectWebcamDevice01", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property EnableAudioRecording() As String
        Get
            Return ResourceManager.GetString("EnableAudioRecording", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FindingDevices() As String
        Get
            Return ResourceManager.GetString("FindingDevices", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FPS() As String
        Get
            Return ResourceManager.GetString("FPS", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Group_NetworkVideoSource() As String
        Get
            Return ResourceManager.GetString("Group_NetworkVideoSource", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_AdditionalAudioInput() As String
        Get
            Return ResourceManager.GetString("Label_AdditionalAudioInput", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_AudioDevice() As String
        Get
            Return ResourceManager.GetString("Label_AudioDevice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_AudioInputFormat() As String
        Get
            Return ResourceManager.GetString("Label_AudioInputFormat", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_EngineType() As String
        Get
            Return ResourceManager.GetString("Label_EngineType", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_FrameRate() As String
        Get
            Return ResourceManager.GetString("Label_FrameRate", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_InputFormat() As String
        Get
            Return ResourceManager.GetString("Label_InputFormat", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_Password() As String
        Get
            Return ResourceManager.GetString("Label_Password", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_Preview() As String
        Get
            Return ResourceManager.GetString("Label_Preview", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_UserID() As String
        Get
            Return ResourceManager.GetString("Label_UserID", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_VideoStreamingURL() As String
        Get
            Return ResourceManager.GetString("Label_VideoStreamingURL", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Label_WebcamDevice() As String
        Get
            Return ResourceManager.GetString("Label_WebcamDevice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property LoadPreset() As String
        Get
            Return ResourceManager.GetString("LoadPreset", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Note() As String
        Get
            Return ResourceManager.GetString("Note", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property OK() As String
        Get
            Return ResourceManager.GetString("OK", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property PlayAudio() As String
        Get
            Return ResourceManager.GetString("PlayAudio", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property SavePreset() As String
        Get
            Return ResourceManager.GetString("SavePreset", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property SelectPresetToLoad() As String
        Get
            Return ResourceManager.GetString("SelectPresetToLoad", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property SelectWebcamDevice() As String
        Get
            Return ResourceManager.GetString("SelectWebcamDevice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Settings() As String
        Get
            Return ResourceManager.GetString("Settings", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property SmartPhoneAppWizard() As String
        Get
            Return ResourceManager.GetString("SmartPhoneAppWizard", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Start() As String
        Get
            Return ResourceManager.GetString("Start", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property StopButton() As String
        Get
            Return ResourceManager.GetString("StopButton", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TabTitle_InternalAndUSB() As String
        Get
            Return ResourceManager.GetString("TabTitle_InternalAndUSB", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TabTitle_Network() As String
        Get
            Return ResourceManager.GetString("TabTitle_Network", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Title_SelectAudioInputDevice() As String
        Get
            Return ResourceManager.GetString("Title_SelectAudioInputDevice", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Title_SelectWebcam() As String
        Get
            Return ResourceManager.GetString("Title_SelectWebcam", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property ToolTip_AdditionalAudioInput() As String
        Get
            Return ResourceManager.GetString("ToolTip_AdditionalAudioInput", resourceCulture)
        End Get
    End Property
End Class
