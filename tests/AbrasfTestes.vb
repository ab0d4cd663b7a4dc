Imports AbrasfAppCoreAPI
Imports AbrasfAppCoreAPI.Exceptions
Imports AbrasfAppCoreAPI.SyraLor

Public Class AbrasfTestes

    Public Sub New()
        ' xUnit builds a new instance for each test, so IniciarServidor runs before every one of
        ' them.
        IniciarServidor()
    End Sub

    <Fact>
    Public Sub Processar_CarregaOLoteEATabela()
        Dim lote As New SyraLorLoteRPS(Dados("abrasf.txt"), Municipio.Cuiaba)

        ' QuantidadeRps returns the RPS list's count as a String, which is why it is compared with
        ' "2".
        Assert.Equal({"123", "11222333000181", "12345", "2"}, {lote.NumeroLote, lote.CnpjLote, lote.InscricaoMunicipalLote, lote.QuantidadeRps})
        Dim tabela = lote.GerarDataTableRps()
        Assert.Equal(2, tabela.Rows.Count)
        ' Rows follow the RPS order in the file, so row 1 is the second RPS.
        Dim linha = tabela.Rows(1)
        Assert.Equal({"2", "12345678909", "Maria da Silva", "Não"}, {linha("NumeroRPS"), linha("CpfCnpjTomador"), linha("RazaoSocialTomador"), linha("Retido")})
        ' Retido is Não here, so ValorImposto comes from ValorISS rather than ValorISSRetido.
        Assert.Equal({2500.5D, 125.03D, 5D}, {linha("ValorLiquido"), linha("ValorImposto"), linha("Aliquota")})
        Assert.Equal(New DateTime(2026, 12, 15, 10, 30, 0), linha("DtEmissao"))
    End Sub

    <Fact>
    Public Sub Enviar_DevolveProtocoloEAConsultaASituacao()
        Dim lote As New SyraLorLoteRPS(Dados("abrasf.txt"), Municipio.Cuiaba)

        ' Enviar keeps the reply's protocol in the batch, and ConsultarRecibo below relies on
        ' that, so it must come first.
        Dim envio = lote.Enviar()

        Assert.Equal(123, envio.NumeroLote)
        Assert.False(String.IsNullOrEmpty(envio.Protocolo))
        ' The server answers Situacao 4 for a batch it accepted, which the reply class turns into
        ' this text.
        Assert.Equal("Processado com Sucesso", lote.ConsultarRecibo().Situacao)
        ' The shared query must pass the same CPF/CNPJ that was sent, or the server does not find
        ' the protocol.
        Assert.Equal("Processado com Sucesso", SyraLorEnvioRPSWebService.ConsultarRecibo(Municipio.Cuiaba, envio.Protocolo, "11222333000181").Situacao)
    End Sub

    <Fact>
    Public Sub Enviar_FicaListadoNosEnviosDoMunicipio()
        Dim protocolo = New SyraLorLoteRPS(Dados("abrasf.txt"), Municipio.Cuiaba).Enviar().Protocolo

        Dim envios = SyraLorLogManager.getDataSetEnvios(Municipio.Cuiaba)
        ' Single needs exactly one row; the log may also hold sends from earlier runs, and
        ' protocols are not reused across them.
        Dim linha = envios.Select("Protocolo = '" & protocolo & "'").Single()
        Assert.Equal("11222333000181", linha("cnpjLote"))
        ' getDataSetEnvios keeps only entries whose Municipio matches, so the Cuiabá send is
        ' absent here.
        Assert.Empty(SyraLorLogManager.getDataSetEnvios(Municipio.Bonito).Select("Protocolo = '" & protocolo & "'"))
    End Sub

    <Fact>
    Public Sub Processar_RecusaArquivoSemCabecalhoOuSemRps()
        Dim semCabecalho = Alterado("abrasf.txt", Function(l) If(l.StartsWith("CAB"), Nothing, l))
        Dim semRps = Alterado("abrasf.txt", Function(l) If(l.StartsWith("CAB"), l, Nothing))

        ' The header is checked before any RPS line is read, so this message comes first.
        Assert.Equal("Linha de Cabeçalho ausente no arquivo.", Assert.Throws(Of LoteRPSInvalidoException)(Function() New SyraLorLoteRPS(semCabecalho, Municipio.Cuiaba)).Message)
        Assert.Equal("Não há RPSs no arquivo selecionado.", Assert.Throws(Of LoteRPSInvalidoException)(Function() New SyraLorLoteRPS(semRps, Municipio.Cuiaba)).Message)
        ' Any failure in File.ReadAllLines is rethrown under this single message.
        Assert.Equal("Erro na leitura do Arquivo.", Assert.Throws(Of LoteRPSInvalidoException)(Function() New SyraLorLoteRPS(Dados("nao-existe.txt"), Municipio.Cuiaba)).Message)
    End Sub

    <Fact>
    Public Sub Processar_RecusaRpsQueAValidacaoRejeita()
        ' RPS 2 with type 5 and RPS 1 with a provider registration other than the header's.
        Dim tipoInvalido = Alterado("abrasf.txt", Function(l) If(l.StartsWith("RPS000000000000002"), l.Remove(23, 1).Insert(23, "5"), l))
        Dim outroPrestador = Alterado("abrasf.txt", Function(l) If(l.StartsWith("RPS000000000000001"), l.Remove(326, 5).Insert(326, "99999"), l))

        ' Validar runs only after every line is read, and the first rule an RPS breaks becomes the
        ' message.
        Assert.StartsWith("Utilize um dos tipos especificados", Assert.Throws(Of LoteRPSInvalidoException)(Function() New SyraLorLoteRPS(tipoInvalido, Municipio.Cuiaba)).Message)
        Assert.StartsWith("Inscrição Municipal do prestador especificada no lote não confere", Assert.Throws(Of LoteRPSInvalidoException)(Function() New SyraLorLoteRPS(outroPrestador, Municipio.Cuiaba)).Message)
    End Sub

    ''' <summary>
    ''' The constructor trims the padded field, so the header CPF/CNPJ becomes "123", which fails
    ''' the server's 11 or 14 digit rule.
    ''' </summary>
    <Fact>
    Public Sub Enviar_RespostaDeErroDaCodigoMensagemESolucao()
        ' A header CPF/CNPJ that the service refuses; the RPS rules don't look at it.
        Dim lote As New SyraLorLoteRPS(Alterado("abrasf.txt", Function(l) If(l.StartsWith("CAB"), l.Remove(18, 14).Insert(18, "123".PadRight(14)), l)), Municipio.Cuiaba)

        ' The reply's first child is ListaMensagemRetorno, so Enviar throws instead of reading a
        ' protocol.
        Dim erro = Assert.Throws(Of ErroNoEnvioSyraLorWebServiceException)(Function() lote.Enviar())
        Assert.Equal("E46", erro.CodigoErro)
        Assert.Equal("CPF/CNPJ do prestador inválido: '123'.", erro.Mensagem)
        Assert.StartsWith("Informe um CPF", erro.Solucao)

        ' 999999 was never issued by the server, so the query gets error E86.
        Dim consulta = Assert.Throws(Of ErroNoEnvioSyraLorWebServiceException)(Function() SyraLorEnvioRPSWebService.ConsultarRecibo(Municipio.Cuiaba, "999999", "11222333000181"))
        Assert.Equal("E86", consulta.CodigoErro)
    End Sub

End Class
