' Exception types for RPS record and batch problems and for error replies from NFS-e web services.
' The web-service exceptions share an abstract base holding a code, a message and a solution. Each
' subclass fills these in its constructor by reading the returned XmlDocument in the layout it
' expects. The DSF variants use namespace-bound XPath, while the SyraLor one walks child nodes by
' position.
Imports System.Xml

Namespace Exceptions

#Region "Exceptions"
    Public Class TamanhoDoRegistroIncorretoException
        Inherits Exception

        Public Sub New(ByVal tamanho As Integer, ByVal tamanhoRequerido As Integer, ByVal NumeroRps As String)
            ' The sizes are formatted into the message, e.g. tamanho 100 and tamanhoRequerido 120
            ' read "possui apenas 100 caracteres, o requerido é 120".
            MyBase.New(String.Concat("O registro do RPS ", NumeroRps, " possui apenas ", tamanho.ToString, " caracteres, o requerido é ", tamanhoRequerido.ToString, " caracteres. Preencha com espaços."))
        End Sub

    End Class

    Public Class LoteRPSInvalidoException
        Inherits Exception
        Public Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub
    End Class

    ''' <summary>
    ''' The base Exception is built without a message, so the details live only in CodigoErro,
    ''' Mensagem and Solucao, which derived constructors assign.
    ''' </summary>
    Public MustInherit Class EnvioWebServiceException
        Inherits Exception

        Private pCodigoErro As String
        Private pMensagem As String
        Private pSolucao As String

        Public Property CodigoErro() As String
            Get
                Return pCodigoErro
            End Get
            Set(ByVal value As String)
                pCodigoErro = value
            End Set
        End Property

        Public Property Mensagem() As String
            Get
                Return pMensagem
            End Get
            Set(ByVal value As String)
                pMensagem = value
            End Set
        End Property

        Public Property Solucao() As String
            Get
                Return pSolucao
            End Get
            Set(ByVal value As String)
                pSolucao = value
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class

    Public Class ErroNoEnvioSyraLorWebServiceException
        Inherits EnvioWebServiceException

        Public Sub New(ByVal xmlErro As XmlDocument)
            ' Purely positional: it takes the document's second top-level node, then goes three
            ' levels down through first children, where children 0, 1 and 2 must be code, message
            ' and solution in that order; any other layout reads the wrong nodes or fails with an
            ' exception.
            CodigoErro = xmlErro.ChildNodes(1).ChildNodes(0).ChildNodes(0).ChildNodes(0).InnerText
            Mensagem = xmlErro.ChildNodes(1).ChildNodes(0).ChildNodes(0).ChildNodes(1).InnerText
            Solucao = xmlErro.ChildNodes(1).ChildNodes(0).ChildNodes(0).ChildNodes(2).InnerText
        End Sub
    End Class

    Public Class ErroNoEnvioDSFWebServiceException
        Inherits EnvioWebServiceException

        Public Sub New(ByVal xmlErro As XmlDocument)
            Dim alertas, erros As XmlNodeList
            Dim nsManager As New XmlNamespaceManager(xmlErro.NameTable)
            ' Only the root RetornoEnvioLoteRPS is namespace-qualified with the URI "lote"; the
            ' Erros/Erro and Alertas/Alerta steps match elements without a namespace.
            nsManager.AddNamespace("ns1", "lote")
            erros = xmlErro.SelectNodes("ns1:RetornoEnvioLoteRPS/Erros/Erro", nsManager)
            alertas = xmlErro.SelectNodes("ns1:RetornoEnvioLoteRPS/Alertas/Alerta", nsManager)
            ' Errors win over alerts, and only the first entry is kept; if neither exists, all
            ' three properties remain Nothing.
            If erros.Count > 0 Then
                CodigoErro = erros(0).SelectSingleNode("Codigo").InnerText
                Mensagem = erros(0).SelectSingleNode("Descricao").InnerText
                Solucao = ""
            ElseIf alertas.Count > 0 Then
                CodigoErro = alertas(0).SelectSingleNode("Codigo").InnerText
                Mensagem = alertas(0).SelectSingleNode("Descricao").InnerText
                Solucao = ""
            End If
        End Sub
    End Class

    Public Class ErroNaConsultaLoteDSFWebServiceException
        Inherits EnvioWebServiceException

        Public Sub New(ByVal xmlErro As XmlDocument)
            Dim alertas, erros As XmlNodeList
            Dim nsManager As New XmlNamespaceManager(xmlErro.NameTable)
            ' Same extraction as the send error, but the consultation reply's root
            ' RetornoConsultaLote is matched in its own namespace URI.
            nsManager.AddNamespace("ns1", "http://localhost/WsNFe")
            erros = xmlErro.SelectNodes("ns1:RetornoConsultaLote/Erros/Erro", nsManager)
            alertas = xmlErro.SelectNodes("ns1:RetornoConsultaLote/Alertas/Alerta", nsManager)
            ' As in the send error, the first Erro takes precedence, the first Alerta is a
            ' fallback, and Solucao is blanked because these entries carry no solution field.
            If erros.Count > 0 Then
                CodigoErro = erros(0).SelectSingleNode("Codigo").InnerText
                Mensagem = erros(0).SelectSingleNode("Descricao").InnerText
                Solucao = ""
            ElseIf alertas.Count > 0 Then
                CodigoErro = alertas(0).SelectSingleNode("Codigo").InnerText
                Mensagem = alertas(0).SelectSingleNode("Descricao").InnerText
                Solucao = ""
            End If
        End Sub
    End Class

#End Region

End Namespace
