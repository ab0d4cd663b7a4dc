Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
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
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/AltaFloresta/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AltaFlorestaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("AltaFlorestaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Andradina/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AndradinaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("AndradinaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/AparecidadeGoiania/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AparecidaDeGoianiaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("AparecidaDeGoianiaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Bonito/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property BonitoWebServiceAbrasfUri() As String
            Get
                Return CType(Me("BonitoWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/CruzAlta/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property CruzAltaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("CruzAltaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Cuiaba/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property CuiabaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("CuiabaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Dourados/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property DouradosWebServiceAbrasfUri() As String
            Get
                Return CType(Me("DouradosWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Eldorado/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property EldoradoWebServiceAbrasfUri() As String
            Get
                Return CType(Me("EldoradoWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Navirai/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property NaviraiWebServiceAbrasfUri() As String
            Get
                Return CType(Me("NaviraiWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/PresidenteVenceslau/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property PresidenteVenceslauWebServiceAbrasfUri() As String
            Get
                Return CType(Me("PresidenteVenceslauWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Serrana/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property SerranaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("SerranaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/VarzeaGrande/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property VarzeaGrandeWebServiceAbrasfUri() As String
            Get
                Return CType(Me("VarzeaGrandeWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/homologacao/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property HomologacaoWebServiceAbrasfUri() As String
            Get
                Return CType(Me("HomologacaoWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Anapolis/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AnapolisWebServiceAbrasfUri() As String
            Get
                Return CType(Me("AnapolisWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.portal-licencas.example/portalcomercial/webservices/ConsultaSituacaoLicenciamento.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AbrasfAppCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamento() As String
            Get
                Return CType(Me("AbrasfAppCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamento"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://servidor-interno.example/servicosWeb/AparecidadeGoiania/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AparecidaDeGoianiancfab() As String
            Get
                Return CType(Me("AparecidaDeGoianiancfab"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://200.201.194.78/WsNFe2/LoteRps.jws"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AbrasfAppCoreAPI_DSFWebServiceNFSe_LoteRpsService() As String
            Get
                Return CType(Me("AbrasfAppCoreAPI_DSFWebServiceNFSe_LoteRpsService"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://servidor-interno.example/PortalComercialLimpo/webservices/consultasituacaolicenciamento.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property AbrasfAppCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamentoTeste() As String
            Get
                Return CType(Me("AbrasfAppCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamentoTeste"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.portal-licencas.example/portalcomercial/webservices/ConsultaSituacaoLicenciamento.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property IntegracaoWebServiceCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamento() As String
            Get
                Return CType(Me("IntegracaoWebServiceCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamento"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://issdigital.pmcg.ms.gov.br/WsNFe2/LoteRps.jws?wsdl"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property CampoGrandeWebServiceDSFUri() As String
            Get
                Return CType(Me("CampoGrandeWebServiceDSFUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issdigitalthe.com.br/WsNFe2/LoteRps.jws?wsdl"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property TeresinaWebServiceDSFUri() As String
            Get
                Return CType(Me("TeresinaWebServiceDSFUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://200.201.194.78/WsNFe2/LoteRps.jws"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property HomologacaoWebServiceDSFUri() As String
            Get
                Return CType(Me("HomologacaoWebServiceDSFUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Xanxere/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property XanxereWebServiceAbrasfUri() As String
            Get
                Return CType(Me("XanxereWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/NovaOlimpia/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property NovaOlimpiaServiceAbrasfUri() As String
            Get
                Return CType(Me("NovaOlimpiaServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/TresCoracoes/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property TresCoracoesServiceAbrasfUri() As String
            Get
                Return CType(Me("TresCoracoesServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://servidor-interno.example/servicosWeb/Xanxere/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property Xanxerencfab() As String
            Get
                Return CType(Me("Xanxerencfab"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://servidor-interno.example/servicosWeb/NovaOlimpia/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property NovaOlimpiancfab() As String
            Get
                Return CType(Me("NovaOlimpiancfab"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://servidor-interno.example/servicosWeb/TresCoracoes/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property TresCoracoesncfab() As String
            Get
                Return CType(Me("TresCoracoesncfab"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://servidor-interno.example/servicosWeb/Bonito/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property Bonitoncfab() As String
            Get
                Return CType(Me("Bonitoncfab"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Lorena/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property LorenaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("LorenaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Vilhena/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property VilhenaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("VilhenaWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/homologacao/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property IntegracaoWebServiceCoreAPI_SyraLorWebServiceAbrasf_Servicos() As String
            Get
                Return CType(Me("IntegracaoWebServiceCoreAPI_SyraLorWebServiceAbrasf_Servicos"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Cascavel/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property CascavelWebServiceAbrasfUri() As String
            Get
                Return CType(Me("CascavelWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/SaoVicente/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property SaoVicenteWebServiceAbrasfUri() As String
            Get
                Return CType(Me("SaoVicenteWebServiceAbrasfUri"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.issnetonline.com.br/webserviceabrasf/Sidrolandia/servicos.asmx"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)>  _
        Public ReadOnly Property SidrolandiaWebServiceAbrasfUri() As String
            Get
                Return CType(Me("SidrolandiaWebServiceAbrasfUri"),String)
            End Get
        End Property
    End Class
End Namespace
