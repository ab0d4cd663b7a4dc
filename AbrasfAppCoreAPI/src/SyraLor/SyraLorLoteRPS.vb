Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Xml
Imports AbrasfAppCoreAPI.ClassesBase
Imports AbrasfAppCoreAPI.Exceptions
Imports AbrasfAppCoreAPI.SyraLor
Imports Log

''' <summary>
''' Batch of RPS in the ABRASF layout, read from a fixed-column text file. Each line starts with a
''' 3-character record type: CAB is the header, RPS a receipt (SyraLorRPS), and the DSC, INT and OBR
''' lines after an RPS hold its description, intermediary and construction work. The batch is sent
''' to the city's ABRASF web service, and each send is kept in the send log.
''' </summary>
Public Class SyraLorLoteRPS
    Implements LoteRPSBase

    Private pArquivo() As String
    Private pMunicipio As Municipio
    Private pListaRPS As New List(Of SyraLorRPS)
    Private pProtocolo As String

#Region "Propriedades principais"

    Property NumeroLote As String Implements LoteRPSBase.NumeroLote
    Property CnpjLote As String Implements LoteRPSBase.CnpjLote
    Property InscricaoMunicipalLote As String Implements LoteRPSBase.InscricaoMunicipalLote

    ''' <summary>
    ''' The number of RPS read. Assigning to it has no effect.
    ''' </summary>
    Property QuantidadeRps() As String Implements LoteRPSBase.QuantidadeRps
        Get
            Return pListaRPS.Count
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Header columns: 0-2 CAB, 3-17 batch number, 18-31 CPF/CNPJ, 32-46 municipal registration.
    ''' Throws LoteRPSInvalidoException when the file cannot be read or has no header or no RPS,
    ''' and the first rule that an RPS breaks.
    ''' </summary>
    Public Sub New(ByVal filePath As String, ByVal municipio As Municipio)
        pMunicipio = municipio

        Try
            pArquivo = File.ReadAllLines(filePath, Encoding.GetEncoding("ISO-8859-1"))
        Catch ex As Exception
            Throw New LoteRPSInvalidoException("Erro na leitura do Arquivo.")
        End Try

        Dim cabecalho As String = Array.Find(pArquivo, Function(l) Left(l, 3) = "CAB")
        If cabecalho Is Nothing Then
            Throw New LoteRPSInvalidoException("Linha de Cabeçalho ausente no arquivo.")
        End If
        NumeroLote = cabecalho.Substring(3, 15).Trim
        CnpjLote = cabecalho.Substring(18, 14).Trim
        InscricaoMunicipalLote = cabecalho.Substring(32, 15).Trim

        ' Description, intermediary and construction lines belong to the last RPS read before
        ' them; any of them before the first RPS, and unknown codes, are skipped.
        Dim rps As SyraLorRPS = Nothing
        For Each linha As String In pArquivo
            Select Case Left(linha, 3)
                Case "RPS"
                    rps = New SyraLorRPS(linha, Me)
                    pListaRPS.Add(rps)
                Case "DSC"
                    If rps IsNot Nothing Then rps.LerDescricao(linha)
                Case "INT"
                    If rps IsNot Nothing Then rps.LerIntermediario(linha)
                Case "OBR"
                    If rps IsNot Nothing Then rps.LerObra(linha)
            End Select
        Next

        If pListaRPS.Count = 0 Then
            Throw New LoteRPSInvalidoException("Não há RPSs no arquivo selecionado.")
        End If

        For Each rps In pListaRPS
            rps.Validar()
        Next
    End Sub

#End Region

#Region "Classes auxiliares"

    Public Class SyraLorWebServiceEnvioRetorno
        Implements RetornoEnvioBase

        Property NumeroLote As Integer Implements RetornoEnvioBase.NumeroLote
        Property DataEnvio As String Implements RetornoEnvioBase.DataEnvio
        Property Protocolo As String Implements RetornoEnvioBase.Protocolo

    End Class

    Public Class SyraLorWebServiceReciboRetorno
        Implements RetornoReciboBase

        Property Situacao As String Implements RetornoReciboBase.Situacao

        ''' <summary>
        ''' Reads the reply's Situacao code: 1 not received, 2 not processed, 3 processed with
        ''' errors, 4 processed successfully. Any other code is shown as it came.
        ''' </summary>
        Sub New(ByVal xml As XmlDocument)
            Dim codigo As String = xml.GetElementsByTagName("Situacao", "*")(0).InnerText.Trim
            Select Case codigo
                Case "1" : Situacao = "Não Recebido"
                Case "2" : Situacao = "Não Processado"
                Case "3" : Situacao = "Processado com Erro"
                Case "4" : Situacao = "Processado com Sucesso"
                Case Else : Situacao = codigo
            End Select
        End Sub

    End Class

#End Region

#Region "Métodos principais"

    Function GerarDataTableRps() As DataTable Implements LoteRPSBase.GerarDataTableRps
        Dim dt As DataTable = Util.NovaTabelaRps()
        For Each rps As SyraLorRPS In pListaRPS
            ' The tax is the retained ISS when IssRetido is 1, else the ISS due.
            dt.Rows.Add(rps.NumeroRPS, rps.CpfCnpjTomador, rps.RazaoSocialTomador, CDec(rps.ValorLiquidoNfse), _
                        CDec(If(rps.IssRetido = "1", rps.ValorISSRetido, rps.ValorISS)), _
                        If(rps.IssRetido = "1", "Sim", "Não"), CDec(rps.Aliquota), CDate(rps.DataEmissaoRPS))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The RecepcionarLoteRps document: LoteRps with the header's number, CPF/CNPJ and
    ''' registration, the RPS count and each RPS.
    ''' </summary>
    Function GerarXML() As String
        Dim sw As New StringWriter
        Dim ns As String = My.Resources.SyraLorTiposComplexosSchemaUri
        With New XmlTextWriter(sw)
            .WriteStartDocument()
            .WriteStartElement("EnviarLoteRpsEnvio", My.Resources.SyraLorEnviarLoteRpsEnvioSchemaUri)
            .WriteAttributeString("xmlns", "tc", Nothing, ns)
            .WriteStartElement("LoteRps")
            .WriteElementString("NumeroLote", ns, NumeroLote)
            .WriteStartElement("CpfCnpj", ns)
            .WriteElementString(If(CnpjLote.Length = 11, "Cpf", "Cnpj"), ns, CnpjLote)
            .WriteEndElement()
            .WriteElementString("InscricaoMunicipal", ns, InscricaoMunicipalLote)
            .WriteElementString("QuantidadeRps", ns, QuantidadeRps)
            .WriteStartElement("ListaRps", ns)
            For Each rps As SyraLorRPS In pListaRPS
                .WriteRaw(rps.GerarXML())
            Next
            .WriteEndDocument()
            .Close()
        End With
        Return sw.ToString
    End Function

    ''' <summary>
    ''' Sends the batch, keeps the protocol of the reply and logs the send. Throws
    ''' ErroNoEnvioSyraLorWebServiceException when the service answers with its error list.
    ''' </summary>
    Function Enviar() As RetornoEnvioBase Implements LoteRPSBase.Enviar
        Dim xml As String = GerarXML()
        Dim resposta As New XmlDocument
        resposta.LoadXml(New SyraLorEnvioRPSWebService(pMunicipio).RecepcionarLoteRps(xml))

        If resposta.DocumentElement.FirstChild.LocalName = "ListaMensagemRetorno" Then
            Throw New ErroNoEnvioSyraLorWebServiceException(resposta)
        End If

        pProtocolo = resposta.GetElementsByTagName("Protocolo", "*")(0).InnerText

        Dim envios As LogManager = LogManager.GetLog()
        envios.add(New LogManager.ItemLog With {.Arquivo = pArquivo, .Xml = xml, .Municipio = pMunicipio.ToString, .Protocolo = pProtocolo})
        envios.Salvar()

        Return New SyraLorWebServiceEnvioRetorno With {
            .NumeroLote = CInt(NumeroLote),
            .DataEnvio = DateTime.Parse(resposta.GetElementsByTagName("DataRecebimento", "*")(0).InnerText),
            .Protocolo = pProtocolo}
    End Function

    Function ConsultarRecibo() As RetornoReciboBase Implements LoteRPSBase.ConsultarRecibo
        Return SyraLorEnvioRPSWebService.ConsultarRecibo(pMunicipio, pProtocolo, CnpjLote)
    End Function

#End Region

End Class
