Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace DSFWebServiceNFSe

    ''' <summary>
    ''' SOAP client for the DSF batch service: enviar sends a signed batch and consultarLote asks
    ''' for its situation. Each sends one XML string and returns the reply XML as a string.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="LoteRpsSoapBinding", [Namespace]:="http://localhost:8080/WsNFe2/lote")> _
    Public Class LoteRpsService
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' DSFWebService replaces this Url with the one of the chosen city.
            Me.Url = My.MySettings.Default.AbrasfAppCoreAPI_DSFWebServiceNFSe_LoteRpsService
        End Sub

        <SoapDocumentMethodAttribute("enviar", RequestNamespace:="http://localhost:8080/WsNFe2/lote", ResponseNamespace:="http://localhost:8080/WsNFe2/lote", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function enviar(ByVal xml As String) As String
            Return CType(Me.Invoke("enviar", New Object() {xml})(0), String)
        End Function

        <SoapDocumentMethodAttribute("consultarLote", RequestNamespace:="http://localhost:8080/WsNFe2/lote", ResponseNamespace:="http://localhost:8080/WsNFe2/lote", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function consultarLote(ByVal xml As String) As String
            Return CType(Me.Invoke("consultarLote", New Object() {xml})(0), String)
        End Function

    End Class

End Namespace
