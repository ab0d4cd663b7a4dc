' Queries the processing status of a submitted RPS batch through a municipality's SyraLor web
' service. The constructor points the service URL at the endpoint configured for the chosen
' municipality. ConsultarRecibo builds the request XML in memory and sends it through that
' instance. It then turns the reply into an exception when it carries an error list, or into a
' receipt object otherwise.
Imports System.Web.Services
Imports System.Xml
Imports System.IO
Imports AbrasfAppCoreAPI.Exceptions
Imports AbrasfAppCoreAPI.ClassesBase
Imports AbrasfAppCoreAPI.SyraLorLoteRPS

Namespace SyraLor

Public Class SyraLorEnvioRPSWebService
    Inherits SyraLorWebServiceAbrasf.Servicos

#Region "Construtores"
    ''' <summary>
    ''' Each municipality value maps to its own settings entry. A value with no Case leaves Url as
    ''' the base constructor set it.
    ''' </summary>
    Public Sub New(ByVal municipio As Municipio)
        MyBase.New()

        Select Case municipio
            Case municipio.AltaFloresta : Me.Url = My.Settings.AltaFlorestaWebServiceAbrasfUri
            Case municipio.Anapolis : Me.Url = My.Settings.AnapolisWebServiceAbrasfUri
            Case municipio.Andradina : Me.Url = My.Settings.AndradinaWebServiceAbrasfUri
            Case municipio.AparecidaDeGoiania : Me.Url = My.Settings.AparecidaDeGoianiaWebServiceAbrasfUri
            Case municipio.Bonito : Me.Url = My.Settings.BonitoWebServiceAbrasfUri
            Case municipio.CruzAlta : Me.Url = My.Settings.CruzAltaWebServiceAbrasfUri
            Case municipio.Cuiaba : Me.Url = My.Settings.CuiabaWebServiceAbrasfUri
            Case municipio.Dourados : Me.Url = My.Settings.DouradosWebServiceAbrasfUri
            Case municipio.Eldorado : Me.Url = My.Settings.EldoradoWebServiceAbrasfUri
            Case municipio.Homologacao : Me.Url = My.Settings.HomologacaoWebServiceAbrasfUri
            Case municipio.Navirai : Me.Url = My.Settings.NaviraiWebServiceAbrasfUri
            Case municipio.PresidenteVenceslau : Me.Url = My.Settings.PresidenteVenceslauWebServiceAbrasfUri
            Case municipio.Serrana : Me.Url = My.Settings.SerranaWebServiceAbrasfUri
            Case municipio.VarzeaGrande : Me.Url = My.Settings.VarzeaGrandeWebServiceAbrasfUri
            Case municipio.Xanxere : Me.Url = My.Settings.XanxereWebServiceAbrasfUri
            Case municipio.NovaOlimpia : Me.Url = My.Settings.NovaOlimpiaServiceAbrasfUri
            Case municipio.TresCoracoes : Me.Url = My.Settings.TresCoracoesServiceAbrasfUri
            Case municipio.Vilhena : Me.Url = My.Settings.VilhenaWebServiceAbrasfUri
            Case municipio.Lorena : Me.Url = My.Settings.LorenaWebServiceAbrasfUri
            Case municipio.Cascavel : Me.Url = My.Settings.CascavelWebServiceAbrasfUri
            Case municipio.SaoVicente : Me.Url = My.Settings.SaoVicenteWebServiceAbrasfUri
            Case municipio.Sidrolandia : Me.Url = My.Settings.SidrolandiaWebServiceAbrasfUri
        End Select
    End Sub

#End Region

#Region "Métodos WebService"

    ''' <summary>
    ''' Consulta recebimento do lote de RPS enviado.
    ''' </summary>
    ''' <param name="protocolo">Número do protocolo do recebimento.</param>
    ''' <param name="cnpjLote">CPF ou CNPJ do lote de RPS.</param>
    ''' <returns>Retorno do WebService configurado no app.config</returns>
    Public Shared Function ConsultarRecibo(ByVal municipio As Municipio, _
                                              ByVal protocolo As String, _
                                              ByVal cnpjLote As String) As RetornoReciboBase

        ' ConsultarRecibo is Shared, so it needs its own instance to reach the endpoint selected
        ' by municipality.
        Dim syraLorWebService = New SyraLorEnvioRPSWebService(municipio)
        Dim xml As New StringWriter
        ' The writer sends its output into the StringWriter, whose ToString later supplies the
        ' request text.
        Dim xmlWriter As New XmlTextWriter(xml)

        Dim nsConsulta As String = My.Resources.SyraLorConsultarSituacaoLoteRPSSchemaUri
        Dim nsTipos As String = My.Resources.SyraLorTiposComplexosSchemaUri

        With xmlWriter
            ' StringWriter reports UTF-16, so the XML declaration written here names that
            ' encoding.
            .WriteStartDocument()
            ' Passing nsConsulta without a prefix makes it the default namespace for the root and
            ' its unprefixed descendants.
            .WriteStartElement("ConsultarSituacaoLoteRpsEnvio", nsConsulta)

            .WriteStartElement("Prestador", nsConsulta)
            ' The "tc" prefix is bound to nsTipos here, so Cpf and Cnpj below are written in that
            ' namespace.
            .WriteStartElement("tc", "CpfCnpj", nsTipos)

            ' An 11-character value is written as Cpf. Any other length, such as a 14-digit CNPJ
            ' or a formatted number with punctuation, is written as Cnpj.
            If cnpjLote.Length = 11 Then
                .WriteElementString("Cpf", nsTipos, cnpjLote)
            Else
                .WriteElementString("Cnpj", nsTipos, cnpjLote)
            End If

            .WriteEndElement() '/CpfCnpj

            .WriteEndElement() '/Prestador

            ' With no namespace argument, Protocolo takes the default namespace in scope, which is
            ' nsConsulta.
            .WriteElementString("Protocolo", protocolo)

            .WriteEndElement() '/ConsultarSituacaoLoteRpsEnvio

        End With

        Dim retornoXmlDoc = New XmlDocument
        ' The request is Unicode-normalized before sending. If the reply is not well-formed XML,
        ' LoadXml throws before any error check runs.
        retornoXmlDoc.LoadXml(syraLorWebService.ConsultaSituacaoLoteRPS(xml.ToString.Normalize()))

        'Verifica se retorno foi uma lista de erros
        If retornoXmlDoc.ChildNodes(1).ChildNodes(0).LocalName = "ListaMensagemRetorno" Then
            ' ChildNodes(1) is the root element only when the reply begins with one node, such as
            ' an XML declaration, ahead of it. If the root's first child is ListaMensagemRetorno,
            ' the whole document goes to the exception.
            Throw New ErroNoEnvioSyraLorWebServiceException(retornoXmlDoc)

        Else
            ' Any other first child is treated as a successful status reply and handed to the
            ' receipt wrapper for parsing.
            Return New SyraLorLoteRPS.SyraLorWebServiceReciboRetorno(retornoXmlDoc)

        End If

    End Function

#End Region

End Class

End Namespace
