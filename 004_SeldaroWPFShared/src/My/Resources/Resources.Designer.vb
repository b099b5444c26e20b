Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Seldaro.WPF.Shared.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} can only be applied to fields of flag enums. Instead, display the individual flag values..
        '''</summary>
        Friend ReadOnly Property BitFieldsNotSupported() As String
            Get
                Return ResourceManager.GetString("BitFieldsNotSupported", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The EnumType property must be specified..
        '''</summary>
        Friend ReadOnly Property EnumTypeNotSet() As String
            Get
                Return ResourceManager.GetString("EnumTypeNotSet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This enum value does not exist in the enum type..
        '''</summary>
        Friend ReadOnly Property EnumValueNotFound() As String
            Get
                Return ResourceManager.GetString("EnumValueNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The target can only be set to a Setter, Trigger, MultiTrigger, or Condition..
        '''</summary>
        Friend ReadOnly Property TargetNotExtendingType() As String
            Get
                Return ResourceManager.GetString("TargetNotExtendingType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The type {0} has no standard values..
        '''</summary>
        Friend ReadOnly Property TypeHasNoStandardValues() As String
            Get
                Return ResourceManager.GetString("TypeHasNoStandardValues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The value must be one of the following types:
        '''{0}.
        '''</summary>
        Friend ReadOnly Property ValueNotOfType() As String
            Get
                Return ResourceManager.GetString("ValueNotOfType", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
