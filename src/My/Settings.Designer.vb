Option Strict On
Option Explicit On


Namespace My
    
    ''' <summary>
    ''' The endpoints of the web-reference clients. They are application settings, so the host
    ''' program's .config (section LorbeRio.My.MySettings) can point them elsewhere.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://cfdi.smartweb.com.mx/Autenticacion/wsAutenticacion.asmx")>  _
        Public ReadOnly Property LorbeRio_mx_com_smartweb_cfdi_wsAutenticacion() As String
            Get
                Return CType(Me("LorbeRio_mx_com_smartweb_cfdi_wsAutenticacion"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://cfdi.smartweb.com.mx/Timbrado/wsTimbrado.asmx")>  _
        Public ReadOnly Property LorbeRio_mx_com_smartweb_cfdi_wsTimbrado() As String
            Get
                Return CType(Me("LorbeRio_mx_com_smartweb_cfdi_wsTimbrado"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://cfdi.smartweb.com.mx/Cancelacion/wsCancelacion.asmx")>  _
        Public ReadOnly Property LorbeRio_mx_com_smartweb_cfdi1_wsCancelacion() As String
            Get
                Return CType(Me("LorbeRio_mx_com_smartweb_cfdi1_wsCancelacion"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://cfdi.smartweb.com.mx/Account/wsAccount.asmx")>  _
        Public ReadOnly Property LorbeRio_mx_com_smartweb_cfdi_wsAccount1() As String
            Get
                Return CType(Me("LorbeRio_mx_com_smartweb_cfdi_wsAccount1"),String)
            End Get
        End Property
    End Class
End Namespace
