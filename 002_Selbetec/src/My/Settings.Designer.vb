Option Strict On
Option Explicit On


Namespace My
    
    <System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        'Licence web service (ServiceElroro); the stand-in in stubs/Licenca answers here.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:5555/ada2000/webservice/serviceintegraweb.php")>  _
        Public ReadOnly Property Selbetec_WebReference_server_ServiceElroro() As String
            Get
                Return CType(Me("Selbetec_WebReference_server_ServiceElroro"),String)
            End Get
        End Property
        
        'Alternate server of the licence web service (AtivacaoAutomatica(1) and the fallback).
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:5555/ADA2000/Webservice/Serviceintegraweb.php")>  _
        Public ReadOnly Property Selbetec_WebReference_server_ServiceElroroAlternativo() As String
            Get
                Return CType(Me("Selbetec_WebReference_server_ServiceElroroAlternativo"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Selbetec.My.MySettings
            Get
                Return Global.Selbetec.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
