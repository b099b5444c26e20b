
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class SmartPhoneIPCamAppWizardDialog_Resource
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    Friend Sub New()
        MyBase.New()
    End Sub
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MelreRix.Windows.Editors.Webcam.SmartPhoneIPCamAppWizardDialog_Resource", GetType(SmartPhoneIPCamAppWizardDialog_Resource).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Public Shared ReadOnly Property Android() As String
        Get
            Return ResourceManager.GetString("Android", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property BackButton() As String
        Get
            Return ResourceManager.GetString("BackButton", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property CancelButton() As String
        Get
            Return ResourceManager.GetString("CancelButton", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_EnterAddress01() As String
        Get
            Return ResourceManager.GetString("Desc_EnterAddress01", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_EnterAddress02() As String
        Get
            Return ResourceManager.GetString("Desc_EnterAddress02", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_EnterAddress03() As String
        Get
            Return ResourceManager.GetString("Desc_EnterAddress03", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_EnterAddress04() As String
        Get
            Return ResourceManager.GetString("Desc_EnterAddress04", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_Intro01() As String
        Get
            Return ResourceManager.GetString("Desc_Intro01", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_Intro02() As String
        Get
            Return ResourceManager.GetString("Desc_Intro02", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_OSType01() As String
        Get
            Return ResourceManager.GetString("Desc_OSType01", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_SelectApp01() As String
        Get
            Return ResourceManager.GetString("Desc_SelectApp01", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Desc_SelectApp02() As String
        Get
            Return ResourceManager.GetString("Desc_SelectApp02", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property FinishButton() As String
        Get
            Return ResourceManager.GetString("FinishButton", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Label_IPCamAppAddress() As String
        Get
            Return ResourceManager.GetString("Label_IPCamAppAddress", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Label_Password() As String
        Get
            Return ResourceManager.GetString("Label_Password", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Label_UserID() As String
        Get
            Return ResourceManager.GetString("Label_UserID", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Msg_EnterIPCamAppAddress() As String
        Get
            Return ResourceManager.GetString("Msg_EnterIPCamAppAddress", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property Msg_SelectApp() As String
        Get
            Return ResourceManager.GetString("Msg_SelectApp", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property NextButton() As String
        Get
            Return ResourceManager.GetString("NextButton", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property WindowTitle() As String
        Get
            Return ResourceManager.GetString("WindowTitle", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property WizardHeader_EnterAddress() As String
        Get
            Return ResourceManager.GetString("WizardHeader_EnterAddress", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property WizardHeader_Intro() As String
        Get
            Return ResourceManager.GetString("WizardHeader_Intro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property WizardHeader_OSType() As String
        Get
            Return ResourceManager.GetString("WizardHeader_OSType", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property WizardHeader_SelectApp() As String
        Get
            Return ResourceManager.GetString("WizardHeader_SelectApp", resourceCulture)
        End Get
    End Property
End Class
