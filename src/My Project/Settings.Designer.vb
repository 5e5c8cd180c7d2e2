Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' Application settings: the web service endpoints. Each default is the real endpoint; the
    ''' calling program's config file, or an assignment through Item, points them elsewhere.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wswhomo.afip.gov.ar/wsbfev1/service.asmx")>
        Public ReadOnly Property DALSATRA_FE_WSBFEv1_Service() As String
            Get
                Return CType(Me("DALSATRA_FE_WSBFEv1_Service"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wswhomo.afip.gov.ar/wsfe/service.asmx")>
        Public ReadOnly Property GESFE_ar_gov_afip_wswhomo_Service() As String
            Get
                Return CType(Me("GESFE_ar_gov_afip_wswhomo_Service"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wswhomo.afip.gov.ar/wsfex/service.asmx")>
        Public ReadOnly Property DALSATRA_FE_WSFEX_Service() As String
            Get
                Return CType(Me("DALSATRA_FE_WSFEX_Service"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wswhomo.afip.gov.ar/wsfexv1/service.asmx")>
        Public ReadOnly Property DALSATRA_FE_WSFEXv1_Service() As String
            Get
                Return CType(Me("DALSATRA_FE_WSFEXv1_Service"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://desa.agip.gob.ar/claveciudad/webservice/LoginWS")>
        Public ReadOnly Property DALSATRA_FE_ar_gob_agip_desa_webservice_LoginWS() As String
            Get
                Return CType(Me("DALSATRA_FE_ar_gob_agip_desa_webservice_LoginWS"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wsaahomo.afip.gov.ar/ws/services/LoginCms")>
        Public ReadOnly Property DALSATRA_FE_Wsaa_LoginCMSService() As String
            Get
                Return CType(Me("DALSATRA_FE_Wsaa_LoginCMSService"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://awshomo.afip.gov.ar/sr-padron/webservices/personaServiceA5")>
        Public ReadOnly Property DALSATRA_FE_WSPSA5_PersonaServiceA5() As String
            Get
                Return CType(Me("DALSATRA_FE_WSPSA5_PersonaServiceA5"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://wswhomo.afip.gov.ar/wsfev1/service.asmx")>
        Public ReadOnly Property DALSATRA_FE_WSFEv1_Service() As String
            Get
                Return CType(Me("DALSATRA_FE_WSFEv1_Service"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://dfe.test.arba.gov.ar/DomicilioElectronico/SeguridadCliente/dfeServicioDescargaPadron.do")>
        Public ReadOnly Property DALSATRA_FE_ARBA_DescargaPadron() As String
            Get
                Return CType(Me("DALSATRA_FE_ARBA_DescargaPadron"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://dfe.test.arba.gov.ar/DomicilioElectronico/SeguridadCliente/dfeServicioConsulta.do")>
        Public ReadOnly Property DALSATRA_FE_ARBA_Consulta() As String
            Get
                Return CType(Me("DALSATRA_FE_ARBA_Consulta"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://cot.test.arba.gov.ar/TransporteBienes/SeguridadCliente/presentarRemitos.do")>
        Public ReadOnly Property DALSATRA_FE_ARBA_PresentarRemitos() As String
            Get
                Return CType(Me("DALSATRA_FE_ARBA_PresentarRemitos"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://fwshomo.afip.gov.ar/wsfecred/FECredService")>
        Public ReadOnly Property DALSATRA_FE_WSFECRED_FECredService() As String
            Get
                Return CType(Me("DALSATRA_FE_WSFECRED_FECredService"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.DALSATRA.FE.My.MySettings
            Get
                Return Global.DALSATRA.FE.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
