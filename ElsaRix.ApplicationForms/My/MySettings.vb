' Exposes two application-scoped web service URLs through one shared settings object. Default
' hands back the single instance made by ApplicationSettingsBase.Synchronized, so threads that
' read through it are serialized. Each property looks up its value by key through the base indexer
' and casts it to String. When the configuration file gives no value, the DefaultSettingValue
' attribute supplies one. Application scope makes both values read-only at run time.
Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        ''' <summary>
        ''' Built once, when the class is first used; Synchronized returns a thread-safe wrapper,
        ''' which is cast back to MySettings.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://elsarix.com/availableVersionService/AvailableVersions.asmx")>  _
        Public ReadOnly Property pcApplicationForms_com_elsarix_availableVersions() As String
            Get
                ' The key must match the property name exactly, because the base indexer throws
                ' SettingsPropertyNotFoundException for an unknown name.
                Return CType(Me("pcApplicationForms_com_elsarix_availableVersions"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:62516/availableversions.asmx")>  _
        Public ReadOnly Property pcApplicationForms_localhost_availableVersions() As String
            Get
                Return CType(Me("pcApplicationForms_localhost_availableVersions"),String)
            End Get
        End Property
    End Class
End Namespace
