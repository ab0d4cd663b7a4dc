' STAND-IN for the cities' NFS-e web services, which can't be reached here. A console server
' (HttpListener on localhost, port on the command line) that answers the SOAP operations the
' project calls: ABRASF RecepcionarLoteRps and ConsultaSituacaoLoteRPS, DSF enviar and
' consultarLote. It checks each batch (the declared RPS count, the sender's CPF/CNPJ and, for DSF,
' the enveloped XML signature), gives an accepted batch a new protocol or number, keeps the
' batches while it runs and answers queries from them. A wrong batch or an unknown protocol gets
' an error reply with code and message.

Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml

Public Module Servidor

    Private Const NsSoap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const NsDsfEnvio As String = "lote"
    Private Const NsDsfConsulta As String = "http://localhost/WsNFe"

    ' Accepted batches: ABRASF by protocol, DSF by number; each keeps the sender and the date.
    Private ReadOnly lotesAbrasf As New Dictionary(Of String, String())
    Private ReadOnly lotesDsf As New Dictionary(Of String, String())
    Private ultimoNumero As Integer
    ' Protocols start with the server's start time, so they don't repeat those of an earlier run
    ' that the program's send log may still list.
    Private ReadOnly inicio As String = Now.ToString("yyMMddHHmmss")
    Private ReadOnly trava As New Object

    Sub Main(ByVal args() As String)
        Iniciar(CInt(args(0)))
        Console.WriteLine("Servidor NFS-e em http://localhost:" & args(0) & "/ (Ctrl+C encerra)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts answering on the port in a background thread and returns the listener.
    ''' </summary>
    Public Function Iniciar(ByVal porta As Integer) As HttpListener
        Dim ouvinte As New HttpListener
        ouvinte.Prefixes.Add("http://localhost:" & porta & "/")
        ouvinte.Start()
        Dim atendente As New Threading.Thread(Sub() Atender(ouvinte)) With {.IsBackground = True}
        atendente.Start()
        Return ouvinte
    End Function

    Private Sub Atender(ByVal ouvinte As HttpListener)
        While ouvinte.IsListening
            Dim contexto As HttpListenerContext
            Try
                contexto = ouvinte.GetContext()
            Catch ex As HttpListenerException
                Return
            End Try

            Dim corpo As String
            Try
                Dim pedido As New XmlDocument
                pedido.Load(contexto.Request.InputStream)
                Dim operacao As XmlElement = PrimeiroElemento(pedido.GetElementsByTagName("Body", NsSoap)(0))
                Dim xml As String = PrimeiroElemento(operacao).InnerText
                Dim resposta As String
                SyncLock trava
                    Select Case operacao.LocalName
                        Case "RecepcionarLoteRps" : resposta = RecepcionarLoteRps(xml)
                        Case "ConsultaSituacaoLoteRPS" : resposta = ConsultaSituacaoLoteRPS(xml)
                        Case "enviar" : resposta = Enviar(xml)
                        Case "consultarLote" : resposta = ConsultarLote(xml)
                        Case Else : Throw New NotSupportedException("Operação não atendida: " & operacao.LocalName)
                    End Select
                End SyncLock
                corpo = Envelope(Sub(w)
                                     w.WriteStartElement(operacao.LocalName & "Response", operacao.NamespaceURI)
                                     w.WriteElementString(operacao.LocalName & "Result", operacao.NamespaceURI, resposta)
                                     w.WriteEndElement()
                                 End Sub)
            Catch ex As Exception
                contexto.Response.StatusCode = 500
                corpo = Envelope(Sub(w)
                                     w.WriteStartElement("soap", "Fault", NsSoap)
                                     w.WriteElementString("faultcode", "soap:Server")
                                     w.WriteElementString("faultstring", ex.Message)
                                     w.WriteEndElement()
                                 End Sub)
            End Try

            Dim bytes As Byte() = Encoding.UTF8.GetBytes(corpo)
            contexto.Response.ContentType = "text/xml; charset=utf-8"
            contexto.Response.ContentLength64 = bytes.Length
            contexto.Response.OutputStream.Write(bytes, 0, bytes.Length)
            contexto.Response.Close()
        End While
    End Sub

#Region "ABRASF"

    Private Function RecepcionarLoteRps(ByVal xml As String) As String
        Dim lote As XmlDocument = Carregar(xml)
        Dim cpfCnpj As String = PrimeiroElemento(lote.GetElementsByTagName("CpfCnpj", "*")(0)).InnerText
        Dim numeroLote As String = Texto(lote, "NumeroLote")
        Dim erro As String() = ConferirLote(cpfCnpj, Texto(lote, "QuantidadeRps"), lote.GetElementsByTagName("Rps", "*").Count)
        If erro IsNot Nothing Then Return ErroAbrasf("EnviarLoteRpsResposta", erro)

        Dim protocolo As String = inicio & NovoNumero().PadLeft(4, "0"c)
        lotesAbrasf(protocolo) = {cpfCnpj, numeroLote}
        Return Documento(Sub(w)
                             w.WriteStartElement("EnviarLoteRpsResposta", "http://www.abrasf.org.br/servico_enviar_lote_rps_resposta.xsd")
                             w.WriteElementString("NumeroLote", numeroLote)
                             w.WriteElementString("DataRecebimento", Now.ToString("yyyy-MM-ddTHH:mm:ss"))
                             w.WriteElementString("Protocolo", protocolo)
                         End Sub)
    End Function

    Private Function ConsultaSituacaoLoteRPS(ByVal xml As String) As String
        Dim consulta As XmlDocument = Carregar(xml)
        Dim protocolo As String = Texto(consulta, "Protocolo")
        Dim cpfCnpj As String = PrimeiroElemento(consulta.GetElementsByTagName("CpfCnpj", "*")(0)).InnerText
        If Not lotesAbrasf.ContainsKey(protocolo) OrElse lotesAbrasf(protocolo)(0) <> cpfCnpj Then
            Return ErroAbrasf("ConsultarSituacaoLoteRpsResposta", {"E86", "Protocolo " & protocolo & " não encontrado para o prestador " & cpfCnpj & ".", "Informe o protocolo recebido no envio do lote e o CPF/CNPJ do prestador."})
        End If
        ' Every batch kept here was accepted, so its situation is 4, processed successfully.
        Return Documento(Sub(w)
                             w.WriteStartElement("ConsultarSituacaoLoteRpsResposta", "http://www.abrasf.org.br/servico_consultar_situacao_lote_rps_resposta.xsd")
                             w.WriteElementString("NumeroLote", lotesAbrasf(protocolo)(1))
                             w.WriteElementString("Situacao", "4")
                         End Sub)
    End Function

    ''' <summary>
    ''' The ABRASF error list: raiz/ListaMensagemRetorno/MensagemRetorno with Codigo, Mensagem and
    ''' Correcao.
    ''' </summary>
    Private Function ErroAbrasf(ByVal raiz As String, ByVal erro As String()) As String
        Return Documento(Sub(w)
                             w.WriteStartElement(raiz)
                             w.WriteStartElement("ListaMensagemRetorno")
                             w.WriteStartElement("MensagemRetorno")
                             w.WriteElementString("Codigo", erro(0))
                             w.WriteElementString("Mensagem", erro(1))
                             w.WriteElementString("Correcao", erro(2))
                         End Sub)
    End Function

#End Region

#Region "DSF"

    Private Function Enviar(ByVal xml As String) As String
        Dim lote As XmlDocument = Carregar(xml)
        Dim cpfCnpj As String = Texto(lote, "CPFCNPJRemetente")
        Dim erro As String() = ConferirAssinatura(lote)
        If erro Is Nothing Then erro = ConferirLote(cpfCnpj, Texto(lote, "QtdRPS"), lote.GetElementsByTagName("RPS").Count)
        If erro IsNot Nothing Then Return RespostaDsf("RetornoEnvioLoteRPS", NsDsfEnvio, "0", Now, erro)

        Dim numero As String = NovoNumero()
        lotesDsf(numero) = {cpfCnpj, Now.ToString("s")}
        Return RespostaDsf("RetornoEnvioLoteRPS", NsDsfEnvio, numero, Now, Nothing)
    End Function

    Private Function ConsultarLote(ByVal xml As String) As String
        Dim consulta As XmlDocument = Carregar(xml)
        Dim numero As String = Texto(consulta, "NumeroLote")
        Dim cpfCnpj As String = Texto(consulta, "CPFCNPJRemetente")
        If Not lotesDsf.ContainsKey(numero) OrElse lotesDsf(numero)(0) <> cpfCnpj Then
            Return RespostaDsf("RetornoConsultaLote", NsDsfConsulta, numero, Now, {"E204", "Lote " & numero & " não encontrado para o remetente " & cpfCnpj & ".", ""})
        End If
        Return RespostaDsf("RetornoConsultaLote", NsDsfConsulta, numero, DateTime.Parse(lotesDsf(numero)(1)), Nothing)
    End Function

    ''' <summary>
    ''' The enveloped signature must be there and verify with the key of the certificate it carries.
    ''' </summary>
    Private Function ConferirAssinatura(ByVal lote As XmlDocument) As String()
        Dim assinaturas As XmlNodeList = lote.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
        If assinaturas.Count = 0 Then Return {"E10", "Lote sem assinatura digital.", ""}
        Dim verificador As New SignedXml(lote)
        verificador.LoadXml(CType(assinaturas(0), XmlElement))
        If Not verificador.CheckSignature() Then Return {"E11", "Assinatura digital do lote inválida.", ""}
        Return Nothing
    End Function

    ''' <summary>
    ''' RetornoEnvioLoteRPS or RetornoConsultaLote: a Cabecalho with Sucesso, NumeroLote and
    ''' DataEnvioLote, then Erros/Erro with Codigo and Descricao when there is an error.
    ''' </summary>
    Private Function RespostaDsf(ByVal raiz As String, ByVal ns As String, ByVal numero As String, ByVal data As Date, ByVal erro As String()) As String
        Return Documento(Sub(w)
                             w.WriteStartElement("ns1", raiz, ns)
                             w.WriteStartElement("Cabecalho")
                             w.WriteElementString("Sucesso", If(erro Is Nothing, "true", "false"))
                             w.WriteElementString("NumeroLote", numero)
                             w.WriteElementString("DataEnvioLote", data.ToString("yyyy-MM-ddTHH:mm:ss"))
                             w.WriteEndElement()
                             If erro IsNot Nothing Then
                                 w.WriteStartElement("Erros")
                                 w.WriteStartElement("Erro")
                                 w.WriteElementString("Codigo", erro(0))
                                 w.WriteElementString("Descricao", erro(1))
                             End If
                         End Sub)
    End Function

#End Region

    ''' <summary>
    ''' The checks both layouts share: an 11 or 14 digit sender CPF/CNPJ and a declared RPS count
    ''' equal to the RPS in the batch. Gives code, message and fix, or Nothing when they pass.
    ''' </summary>
    Private Function ConferirLote(ByVal cpfCnpj As String, ByVal quantidadeInformada As String, ByVal quantidade As Integer) As String()
        If Not Text.RegularExpressions.Regex.IsMatch(cpfCnpj, "^(\d{11}|\d{14})$") Then
            Return {"E46", "CPF/CNPJ do prestador inválido: '" & cpfCnpj & "'.", "Informe um CPF com 11 ou um CNPJ com 14 dígitos no cabeçalho do lote."}
        End If
        If quantidadeInformada <> quantidade.ToString Then
            Return {"E69", "O lote informa " & quantidadeInformada & " RPS e contém " & quantidade & ".", "Informe a quantidade de RPS que o lote contém."}
        End If
        Return Nothing
    End Function

    Private Function NovoNumero() As String
        ultimoNumero += 1
        Return ultimoNumero.ToString
    End Function

    Private Function Carregar(ByVal xml As String) As XmlDocument
        Dim documento As New XmlDocument
        documento.LoadXml(xml)
        Return documento
    End Function

    Private Function Texto(ByVal documento As XmlDocument, ByVal nome As String) As String
        Dim nos As XmlNodeList = documento.GetElementsByTagName(nome, "*")
        Return If(nos.Count = 0, "", nos(0).InnerText.Trim)
    End Function

    Private Function PrimeiroElemento(ByVal no As XmlNode) As XmlElement
        For Each filho As XmlNode In no.ChildNodes
            If TypeOf filho Is XmlElement Then Return CType(filho, XmlElement)
        Next
        Throw New FormatException("Elemento ausente em " & no.Name & ".")
    End Function

    ''' <summary>
    ''' An XML document with its declaration, as the replies are; open elements are closed.
    ''' </summary>
    Private Function Documento(ByVal escrever As Action(Of XmlWriter)) As String
        Dim texto As New StringWriter
        Using w As XmlWriter = XmlWriter.Create(texto)
            w.WriteStartDocument()
            escrever(w)
            w.WriteEndDocument()
        End Using
        Return texto.ToString
    End Function

    Private Function Envelope(ByVal escrever As Action(Of XmlWriter)) As String
        Return Documento(Sub(w)
                             w.WriteStartElement("soap", "Envelope", NsSoap)
                             w.WriteStartElement("soap", "Body", NsSoap)
                             escrever(w)
                         End Sub)
    End Function

End Module
