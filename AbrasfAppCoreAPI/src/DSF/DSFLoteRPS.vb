' Reads a fixed-width text file of RPS records into one lot, validates it, and talks to the
' municipal web service to send the lot or query its status. The constructor finds the D91 header
' line, then groups each D92 line with the D93, D96 and D97 lines that follow it into one DSFRPS,
' and finally derives the date range and money totals from that list. Enviar validates if needed,
' builds and signs the request through GerarXML and Assinar, caches it in the xml field, posts it
' and stores the lot number from the reply. ConsultarRecibo reads that stored NumeroLote, and the
' two nested classes turn reply documents into return objects for callers.
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Security
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Globalization
Imports AbrasfAppCoreAPI.Exceptions
Imports AbrasfAppCoreAPI.ClassesBase
Imports System.Data

Namespace DSF
''' <summary>
''' Holds one lot: header fields come from the D91 line, and the per-RPS data lives in ListaRPS,
''' which the constructor fills before validating.
''' </summary>
Public Class DSFLoteRPS
    Implements LoteRPSBase

    ''' <summary>
    ''' Caches the signed request built on the first Enviar call, so later calls resend the same
    ''' document without asking for a certificate again; later changes to the lot's properties do
    ''' not alter it.
    ''' </summary>
    Private xml As XmlDocument

#Region "Propriedades principais"

    Private pMunicipioPrestacaoServico As Municipio
    Property MunicipioPrestacaoServico() As Municipio
        Get
            Return pMunicipioPrestacaoServico
        End Get
        Set(ByVal value As Municipio)
            pMunicipioPrestacaoServico = value
        End Set
    End Property

    Private pListaRPS As List(Of DSFRPS)
    Property ListaRPS() As List(Of DSFRPS)
        Get
            Return pListaRPS
        End Get
        Set(ByVal value As List(Of DSFRPS))
            pListaRPS = value
        End Set
    End Property

    Private pCodigoCidade As String
    Property CodigoCidade() As String
        Get
            Return pCodigoCidade
        End Get
        Set(ByVal value As String)
            pCodigoCidade = value
        End Set
    End Property

    Private pCPFCNPJRemetente As String
    Property CnpjLote() As String Implements LoteRPSBase.CnpjLote
        Get
            Return pCPFCNPJRemetente
        End Get
        Set(ByVal value As String)
            pCPFCNPJRemetente = value
        End Set
    End Property

    Private pRazaoSocialRemetente As String
    Property RazaoSocialRemetente() As String
        Get
            Return pRazaoSocialRemetente
        End Get
        Set(ByVal value As String)
            pRazaoSocialRemetente = value
        End Set
    End Property


    Private pTransacao As String
    Property Transacao() As String
        Get
            Return pTransacao
        End Get
        Set(ByVal value As String)
            pTransacao = value
        End Set
    End Property

    Private pDataInicio As Datetime
    Property DataInicio() As Datetime
        Get
            Return pDataInicio
        End Get
        Set(ByVal value As Datetime)
            pDataInicio = value
        End Set
    End Property

    Private pDataFim As Datetime
    Property DataFim() As Datetime
        Get
            Return pDataFim
        End Get
        Set(ByVal value As Datetime)
            pDataFim = value
        End Set
    End Property

    ''' <summary>
    ''' Derived from the list size, so it needs ListaRPS to be non-null; the Integer count becomes a
    ''' String through VB's implicit conversion.
    ''' </summary>
    Property QuantidadeRps() As String Implements LoteRPSBase.QuantidadeRps
        Get
            Return pListaRPS.Count
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private pValorTotalServicos As Decimal
    Property ValorTotalServicos() As Decimal
        Get
            Return pValorTotalServicos
        End Get
        Set(ByVal value As Decimal)
            pValorTotalServicos = value
        End Set
    End Property

    Private pValorDeducoes As Decimal
    Property ValorDeducoes() As Decimal
        Get
            Return pValorDeducoes
        End Get
        Set(ByVal value As Decimal)
            pValorDeducoes = value
        End Set
    End Property

    Private pNumeroLote As String
    Property NumeroLote() As String Implements LoteRPSBase.NumeroLote
        Get
            Return pNumeroLote
        End Get
        Set(ByVal value As String)
            pNumeroLote = value
        End Set
    End Property


    Private pInscricaoMunicipalLote As String
    Property InscricaoMunicipalLote() As String Implements LoteRPSBase.InscricaoMunicipalLote
        Get
            Return pInscricaoMunicipalLote
        End Get
        Set(ByVal value As String)
            pInscricaoMunicipalLote = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by Validar once every RPS passes; Enviar checks it to skip re-validation, and since
    ''' the constructor already calls Validar, a constructed instance has it True.
    ''' </summary>
    Private IsValid As Boolean = False

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Throws LoteRPSInvalidoException when the file can't be read, has no D91 header or holds no
    ''' RPS; exceptions raised while DSFRPS parses or validates its lines propagate unchanged.
    ''' </summary>
    Public Sub New(ByVal filePath As String, ByVal municipioPrestacao As Municipio)

        pMunicipioPrestacaoServico = municipioPrestacao

        pListaRPS = New List(Of DSFRPS)

        Dim cabecalhoEncontrado As Boolean = False

        Dim Input() As String
        Dim currentRPS As DSFRPS
        Dim DataEmissao As DateTime
        Dim rps As DSFRPS

        Try
            ' ISO-8859-1 maps each byte to exactly one character, so the character offsets used
            ' below match the byte columns of the fixed-width layout, accented letters included.
            Input = File.ReadAllLines(filePath, Encoding.GetEncoding("ISO-8859-1"))
        Catch ex As Exception
            Throw New LoteRPSInvalidoException("Erro na leitura do Arquivo.")
        End Try

        Dim i As Integer
        For i = 0 To Input.Length - 1

            ' Left takes at most three characters, so a blank or shorter line matches no code.
            If Left(Input(i), 3) = "D91" Then

                ' Header columns: characters 3 to 12 hold the city code, 13 to 26 the sender
                ' CPF/CNPJ and the rest the sender's name, each trimmed; a D91 line shorter than
                ' 27 characters makes Substring throw ArgumentOutOfRangeException.
                pCodigoCidade = Input(i).Substring(3, 10).Trim
                pCPFCNPJRemetente = Input(i).Substring(13, 14).Trim
                pRazaoSocialRemetente = Input(i).Substring(27, Input(i).Length - 27).Trim
                cabecalhoEncontrado = True
                ' Only the first D91 line is used; later ones fall to Case Else in the second pass
                ' and are skipped.
                Exit For

            End If

        Next

        If Not cabecalhoEncontrado Then
            Throw New LoteRPSInvalidoException("Linha de Cabeçalho ausente no arquivo.")
        End If

        ' The second pass starts again at the top, independent of where the header was found;
        ' lines before the first D92 and unknown codes go to Case Else and are skipped.
        Dim currentLine As Integer = 0
        While currentLine < Input.Length

            Select Case Left(Input(currentLine), 3)

                Case "D92"

                    ' Each D92 line opens a new RPS, built from that line together with this lot,
                    ' and it is added to the list before its detail lines are read.
                    currentRPS = New DSFRPS(Input(currentLine), Me)
                    ListaRPS.Add(currentRPS)

                    currentLine += 1

                    ' Consumes detail lines until the next D92 or end of file, so details always
                    ' attach to the most recent D92; for example D92, D93, D96, D96, D92 yields
                    ' two RPS, the first with one description and two items. The outer loop then
                    ' sees that D92 directly, since this loop stops on it without advancing.
                    While currentLine < Input.Length AndAlso Left(Input(currentLine), 3) <> "D92"

                        ' Codes other than D93, D96 and D97 inside an RPS block, including a
                        ' repeated D91, are silently skipped.
                        Select Case Left(Input(currentLine), 3)
                            Case "D93" 'Descricao
                                currentRPS.LerDescricao(Input(currentLine))
                            Case "D96" 'ItemRPS
                                currentRPS.LerItemRPS(Input(currentLine))
                            Case "D97" 'Deducao
                                currentRPS.LerDeducao(Input(currentLine))

                        End Select

                        currentLine += 1

                    End While

                Case Else
                    currentLine += 1
            End Select

        End While

        ' Validation runs before the totals so an empty list throws here rather than leaving
        ' DataInicio at MaxValue and DataFim at MinValue.
        Validar()

        ' Seeded with extreme values so the first RPS sets both bounds; emission dates on days 5,
        ' 2 and 9 of one month give DataInicio on day 2 and DataFim on day 9.
        DataInicio = DateTime.MaxValue
        DataFim = DateTime.MinValue

        ValorTotalServicos = 0
        ValorDeducoes = 0

        For Each rps In ListaRPS
            DataEmissao = rps.DataEmissaoRPS
            If DataEmissao < DataInicio Then
                DataInicio = DataEmissao
            End If

            If DataEmissao > DataFim Then
                DataFim = DataEmissao
            End If

            ' Plain sums over all RPS; ValorDeducoes here is the lot-wide total that GerarXML
            ' writes as ValorTotalDeducoes.
            ValorTotalServicos += rps.ValorServicos

            ValorDeducoes += rps.ValorDeducoes
        Next

    End Sub
#End Region

#Region "Classes auxiliares"
    ''' <summary>
    ''' Wraps the send reply, reading the lot number and send date from the Cabecalho of
    ''' RetornoEnvioLoteRPS under the same namespace and paths that Enviar uses on that document.
    ''' </summary>
    Public Class DSFWebServiceEnvioRetorno
        Implements RetornoEnvioBase

#Region "Propriedades principais"

        Private pNumeroLote As Integer
        Property NumeroLote() As Integer Implements RetornoEnvioBase.NumeroLote
            Get
                Return pNumeroLote
            End Get
            Set(ByVal value As Integer)
                pNumeroLote = value
            End Set
        End Property

        Private pDataEnvio As String
        Property DataEnvio() As String Implements RetornoEnvioBase.DataEnvio
            Get
                Return pDataEnvio
            End Get
            Set(ByVal value As String)
                pDataEnvio = value
            End Set
        End Property

        Private pProtocolo As String
        Property Protocolo() As String Implements RetornoEnvioBase.Protocolo
            Get
                Return pProtocolo
            End Get
            Set(ByVal value As String)
                pProtocolo = value
            End Set
        End Property

#End Region

#Region "Construtor"

        Sub New(ByVal xml As XmlDocument)

            Dim header As XmlNode

            ' Cabecalho and NumeroLote are selected without a prefix, so XPath matches them only
            ' as no-namespace elements, while the root must be in the namespace bound to ns1.
            Dim nsm As New XmlNamespaceManager(xml.NameTable)
            nsm.AddNamespace("ns1", "lote")

            header = xml.SelectSingleNode("ns1:RetornoEnvioLoteRPS/Cabecalho", nsm)

            NumeroLote = Long.Parse(header.SelectSingleNode("NumeroLote", nsm).InnerText)
            DataEnvio = DateTime.Parse(header.SelectSingleNode("DataEnvioLote", nsm).InnerText)
            ' Protocolo is set to an empty string, so callers get no protocol from this object.
            Protocolo = ""

        End Sub

#End Region


    End Class
    ''' <summary>
    ''' Wraps the query reply, turning its Sucesso flag into a readable status text.
    ''' </summary>
    Public Class DSFWebServiceReciboRetorno
        Implements RetornoReciboBase

#Region "Propriedades principais"

        Private pNumeroLote As String
        Property NumeroLote() As String
            Get
                Return pNumeroLote
            End Get
            Set(ByVal value As String)
                pNumeroLote = value
            End Set
        End Property

        Private pSituacao As String
        Property Situacao() As String Implements RetornoReciboBase.Situacao
            Get
                Return pSituacao
            End Get
            Set(ByVal value As String)
                pSituacao = value
            End Set
        End Property


#End Region

#Region "Construtor"
        Sub New(ByVal xml As XmlDocument)

            Dim header As XmlNode
            Dim sucesso As Boolean

            Dim nsm As New XmlNamespaceManager(xml.NameTable)
            nsm.AddNamespace("ns1", "http://localhost/WsNFe")

            header = xml.SelectSingleNode("ns1:RetornoConsultaLote/Cabecalho", nsm)

            NumeroLote = Long.Parse(header.SelectSingleNode("NumeroLote", nsm).InnerText)

            ' Boolean.Parse accepts true or false in any letter case, ignoring surrounding
            ' whitespace, and throws FormatException on anything else such as 1.
            sucesso = Boolean.Parse(xml.SelectSingleNode("ns1:RetornoConsultaLote/Cabecalho/Sucesso", nsm).InnerText)

            If sucesso Then
                Situacao = "Processado com Sucesso"
            Else
                Situacao = "Processado com Erro"
            End If

        End Sub

#End Region

    End Class

#End Region

#Region "Métodos principais"

    ''' <summary>
    ''' Builds a ReqConsultaLote request from the header fields and the stored lot number, sends it
    ''' and returns the parsed status; a reply with Sucesso false raises
    ''' ErroNaConsultaLoteDSFWebServiceException carrying the reply, so a returned object always
    ''' reports Processado com Sucesso.
    ''' </summary>
    Public Function ConsultarRecibo() As RetornoReciboBase Implements LoteRPSBase.ConsultarRecibo

        Dim ws As New DSFWebService(MunicipioPrestacaoServico)

        Dim stringwriter As New StringWriter
        Dim xmlWriter As New XmlTextWriter(stringwriter)

        Dim loteUri As String = "http://localhost:8080/WsNFe2/lote"
        Dim tiposUri As String = "http://localhost:8080/WsNFe2/tp"
        Dim instanceUri As String = "http://www.w3.org/2001/XMLSchema-instance"
        Dim schemaLocation As String = "http://localhost:8080/WsNFe2/lote http://localhost:8080/WsNFe2/xsd/ReqConsultaLote.xsd"

        With xmlWriter

            .WriteStartDocument()

            ' Only the root is in the lot namespace; the explicit xmlns attributes declare the
            ' tipos and xsi prefixes so schemaLocation can be written with xsi.
            .WriteStartElement("ns1", "ReqConsultaLote", loteUri)
            .WriteAttributeString("xmlns", "ns1", Nothing, loteUri)
            .WriteAttributeString("xmlns", "tipos", Nothing, tiposUri)
            .WriteAttributeString("xmlns", "xsi", Nothing, instanceUri)
            .WriteAttributeString("xsi", "schemaLocation", Nothing, schemaLocation)

            .WriteStartElement("Cabecalho")
            .WriteElementString("CodCidade", Me.pCodigoCidade)
            .WriteElementString("CPFCNPJRemetente", Me.pCPFCNPJRemetente)
            ' The Integer 1 is converted implicitly to the string 1.
            .WriteElementString("Versao", 1)
            ' pNumeroLote holds the number Enviar read from the last send reply, or whatever a
            ' caller assigned.
            .WriteElementString("NumeroLote", Me.pNumeroLote)
            .WriteEndElement() ' fim de cabeçalho

            .WriteEndElement() ' fim de consultaLote
            .WriteEndDocument()

        End With

        'transforma o writer em uma string
        Dim xml As New XmlDocument
        ' Normalize applies Unicode form C before sending; a reply that is not well-formed XML
        ' makes LoadXml throw XmlException.
        xml.LoadXml(ws.consultarLote(stringwriter.ToString.Normalize()))

        Dim nsm As New XmlNamespaceManager(xml.NameTable)
        nsm.AddNamespace("ns1", "http://localhost/WsNFe")

        ' If the Sucesso node is absent, SelectSingleNode returns Nothing and reading InnerText
        ' throws NullReferenceException.
        Dim sucesso As Boolean = Boolean.Parse(
                                xml.SelectSingleNode(
                                "ns1:RetornoConsultaLote/Cabecalho/Sucesso", nsm).InnerText)

        If Not sucesso Then
            Throw New ErroNaConsultaLoteDSFWebServiceException(xml)
        End If

        Return New DSFWebServiceReciboRetorno(xml)
    End Function

    ''' <summary>
    ''' Produces one row per RPS, in list order, on the table layout given by Util.NovaTabelaRps.
    ''' </summary>
    Function GerarDataTableRps() As DataTable Implements LoteRPSBase.GerarDataTableRps

        Dim dt As DataTable = Util.NovaTabelaRps()
        Dim row As DataRow
        Dim rps As AbrasfAppCoreAPI.DSF.DSFRPS

        For Each rps In ListaRPS

            row = dt.NewRow()

            row.Item("NumeroRPS") = rps.NumeroRPS
            row.Item("RazaoSocialTomador") = rps.RazaoSocialTomador
            ' Net value is that RPS's services minus its deductions.
            row.Item("ValorLiquido") = (rps.ValorServicos - rps.ValorDeducoes)
            ' Only TipoRecolhimento R marks the tax as withheld; any other value, empty included,
            ' shows Não.
            row.Item("Retido") = IIf(rps.TipoRecolhimento = "R", "Sim", "Não")
            ' Tax is the net value times the rate over 100, the rate being a percentage: 1000.00
            ' services, 200.00 deductions and rate 5 give 800.00 net and 40.00 tax.
            row.Item("ValorImposto") = ((rps.ValorServicos - rps.ValorDeducoes) * CDec(rps.AliquotaAtividade)) / 100
            row.Item("Aliquota") = rps.AliquotaAtividade
            row.Item("DtEmissao") = CDate(rps.DataEmissaoRPS)
            row.Item("CpfCnpjTomador") = rps.CPFCNPJTomador

            dt.Rows.Add(row)

        Next

        Return dt

    End Function

    ''' <summary>
    ''' Throws on an empty list, otherwise delegates to each RPS's Validar, which reports failure by
    ''' throwing; so this never returns False.
    ''' </summary>
    Function Validar() As Boolean
        If ListaRPS.Count = 0 Then
            Throw New LoteRPSInvalidoException("Não há RPSs no arquivo selecionado.")
        End If

        For Each rps As DSFRPS In ListaRPS
            rps.Validar()
        Next

        Me.IsValid = True
        Return True

    End Function

    ''' <summary>
    ''' Assembles ReqEnvioLoteRPS from the lot header and each RPS fragment, asks the user to pick a
    ''' certificate from the current user's personal store, and returns the signed text.
    ''' </summary>
    Function GerarXML() As String

        Dim x509 As X509Certificate2
        Dim x509Collection As X509Certificate2Collection

        Dim stringwriter As New StringWriter
        Dim xmlWriter As New XmlTextWriter(stringwriter)

        ' A new NumberFormatInfo uses invariant settings, so amounts always use a dot separator:
        ' 1234.5 is written as 1234.50 whatever the machine culture.
        Dim nfi As New NumberFormatInfo

        Dim loteUri As String = "http://localhost:8080/WsNFe2/lote"
        Dim tiposUri As String = "http://localhost:8080/WsNFe2/tp"
        Dim instanceUri As String = "http://www.w3.org/2001/XMLSchema-instance"
        Dim schemaLocation As String = "http://localhost:8080/WsNFe2/lote http://localhost:8080/WsNFe2/xsd/ReqEnvioLoteRPS.xsd"

        Dim rps As DSFRPS
        With xmlWriter

            .WriteStartDocument()
            ' Raiz
            .WriteStartElement("ns1", "ReqEnvioLoteRPS", loteUri)

            'atributos
            .WriteAttributeString("xmlns", "ns1", Nothing, loteUri)
            .WriteAttributeString("xmlns", "tipos", Nothing, tiposUri)
            .WriteAttributeString("xmlns", "xsi", Nothing, instanceUri)
            .WriteAttributeString("xsi", "schemaLocation", Nothing, schemaLocation)

            ' Cabeçalho
            .WriteStartElement("Cabecalho")
            .WriteElementString("CodCidade", Me.CodigoCidade)
            .WriteElementString("CPFCNPJRemetente", Me.CnpjLote)
            .WriteElementString("RazaoSocialRemetente", Me.RazaoSocialRemetente)
            ' transacao is written as a fixed true, independent of the Transacao property.
            .WriteElementString("transacao", "true")
            ' Written date-only, from the bounds the constructor found over all emission dates.
            .WriteElementString("dtInicio", Me.DataInicio.ToString("yyyy-MM-dd"))
            .WriteElementString("dtFim", Me.DataFim.ToString("yyyy-MM-dd"))
            ' QuantidadeRps yields the current list count.
            .WriteElementString("QtdRPS", Me.QuantidadeRps)
            .WriteElementString("ValorTotalServicos", Me.ValorTotalServicos.ToString("0.00", nfi))
            .WriteElementString("ValorTotalDeducoes", Me.ValorDeducoes.ToString("0.00", nfi))
            .WriteElementString("Versao", "1")
            .WriteElementString("MetodoEnvio", "WS")
            ' WriteFullEndElement always emits an explicit closing tag, never a self-closing one.
            .WriteFullEndElement()
            ' Fim Cabeçalho

            ' Lote
            .WriteStartElement("Lote")

            ' XML dos rps's
            For Each rps In ListaRPS
                ' WriteRaw inserts each RPS fragment unescaped and unchecked, so every
                ' DSFRPS.GerarXML result must be well-formed XML or the LoadXml in Assinar fails.
                .WriteRaw(rps.GerarXML)
            Next
            ' Fim lista RPS
            .WriteFullEndElement()
            ' Fim Lote

            .WriteFullEndElement()
            ' Fim Raiz
            .Close()

        End With

        'Seleciona certificado digital

        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        ' Opened read-only; the selection that follows shows a dialog, so this path needs an
        ' interactive desktop session.
        store.Open(OpenFlags.ReadOnly)

        x509Collection = X509Certificate2UI.SelectFromCollection(store.Certificates, "Selecionar certificado", "Selecione um certificado válido.", X509SelectionFlag.SingleSelection)

        ' Cancelling the dialog returns an empty collection, which becomes
        ' LoteRPSInvalidoException.
        If x509Collection.Count > 0 Then
            x509 = x509Collection(0)
        Else
            Throw New LoteRPSInvalidoException("Certificado não selecionado.")
        End If

        'Assina documento
        Return Assinar(x509, stringwriter.ToString.Normalize)

    End Function

    ''' <summary>
    ''' Signs the whole document with an enveloped XML-DSig signature using the certificate's RSA
    ''' private key and appends the Signature element as the root's last child.
    ''' </summary>
    Public Function Assinar(ByVal certificado As X509Certificate2, ByVal xml As String) As String

        Dim xmlAssinado As New XmlDocument 'objeto do Xml já assinado
        xmlAssinado.LoadXml(xml) 'carrega o conteúdo do Xml
        Dim rsaKey As RSACryptoServiceProvider
        ' A certificate without an accessible private key leaves this Nothing and ComputeSignature
        ' then throws; a non-RSA key fails the implicit cast.
        rsaKey = certificado.PrivateKey 'Atribui a chave privada

        Dim signedXml As New SignedXml(xmlAssinado) 'Objeto Assinado

        signedXml.SigningKey = rsaKey ' Atribui chave de assinatura

        ' An empty URI references the whole document, so the digest covers the entire lot.
        Dim reference As New Reference("") 'objeto de referencia da url

        ' The enveloped transform excludes the Signature element from the digest, which lets it be
        ' appended to the signed document afterwards without breaking verification.
        Dim env As XmlDsigEnvelopedSignatureTransform = New XmlDsigEnvelopedSignatureTransform
        reference.AddTransform(env)
        ' Inclusive canonicalization without comments, since False drops them, normalises the XML
        ' before hashing.
        Dim c14 As XmlDsigC14NTransform = New XmlDsigC14NTransform(False)
        reference.AddTransform(c14)
        signedXml.AddReference(reference) 'referencia a nota assinada

        signedXml.ComputeSignature() 'Computa assinatura

        'Cria keyInfo e envia para hash
        Dim keyInfo As New KeyInfo()
        ' Only the signer's certificate is embedded, not its chain.
        keyInfo.AddClause(New KeyInfoX509Data(certificado, X509IncludeOption.EndCertOnly))
        signedXml.KeyInfo = keyInfo

        'Recupera assinatura no formato Xml
        Dim xmlDigitalSignature As XmlElement = signedXml.GetXml

        'Adiciona assinatura no documento Xml
        xmlAssinado.DocumentElement.AppendChild(xmlAssinado.ImportNode(xmlDigitalSignature, True))

        Return xmlAssinado.OuterXml
    End Function

    ''' <summary>
    ''' Sends the lot, generating and signing the XML on first use, and returns the parsed reply; on
    ''' Sucesso false it throws ErroNoEnvioDSFWebServiceException with the reply.
    ''' </summary>
    Function Enviar() As RetornoEnvioBase Implements LoteRPSBase.Enviar

        If Not Me.IsValid Then
            validar()
        End If

        If xml Is Nothing Then
            xml = New XmlDocument
            ' GerarXML shows the certificate dialog, so it is reached only while no signed
            ' document is cached.
            xml.LoadXml(GerarXML)
        End If

        Dim ws As New DSFWebService(MunicipioPrestacaoServico)
        Dim retornoString As String = ws.enviar(xml.OuterXml)

        Dim xmlRetorno As New XmlDocument
        xmlRetorno.LoadXml(retornoString)

        Dim nsm As New XmlNamespaceManager(xmlRetorno.NameTable)
        nsm.AddNamespace("ns1", "lote")

        Dim header As XmlNode
        header = xmlRetorno.SelectSingleNode("ns1:RetornoEnvioLoteRPS/Cabecalho", nsm)

        ' The lot number is stored before Sucesso is checked, so even a failed send leaves the
        ' service's number on this object for a later ConsultarRecibo.
        Me.NumeroLote = Long.Parse(header.SelectSingleNode("NumeroLote", nsm).InnerText)

        Dim sucesso As Boolean

        sucesso = Boolean.Parse(xmlRetorno.SelectSingleNode("ns1:RetornoEnvioLoteRPS/Cabecalho/Sucesso", nsm).InnerText)

        If sucesso Then
            ' The reply is parsed again by DSFWebServiceEnvioRetorno with the same namespace and
            ' paths used above.
            Return New DSFWebServiceEnvioRetorno(xmlRetorno)
        Else
            Throw New ErroNoEnvioDSFWebServiceException(xmlRetorno)
        End If


    End Function

#End Region

End Class
End Namespace
