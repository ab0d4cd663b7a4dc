Imports AbrasfAppCoreAPI
Imports AbrasfAppCoreAPI.DSF
Imports AbrasfAppCoreAPI.Exceptions

Public Class DsfTestes

    Public Sub New()
        ' xUnit builds a new instance for each test, so this runs before every test, but the
        ' server starts only the first time.
        IniciarServidor()
    End Sub

    <Fact>
    Public Sub Processar_CarregaOLoteEATabela()
        Dim lote As New DSFLoteRPS(Dados("dsf.txt"), Municipio.CampoGrande)

        Assert.Equal({"11222333000181", "2"}, {lote.CnpjLote, lote.QuantidadeRps})
        Dim tabela = lote.GerarDataTableRps()
        Assert.Equal(2, tabela.Rows.Count)
        Dim linha = tabela.Rows(0)
        Assert.Equal({"1", "44555666000172", "Cliente Um Ltda", "Não"}, {linha("NumeroRPS"), linha("CpfCnpjTomador"), linha("RazaoSocialTomador"), linha("Retido")})
        ' Money columns hold Decimal values; 75 is 5 per cent of 1500.
        Assert.Equal({1500D, 75D, 5D}, {linha("ValorLiquido"), linha("ValorImposto"), linha("Aliquota")})
    End Sub

    <Fact>
    Public Sub Processar_RecusaRpsQueAValidacaoRejeita()
        ' The first RPS's customer CPF/CNPJ cut to 12 digits; the second RPS without its item.
        Dim cpfCnpjCurto = Alterado("dsf.txt", Function(l) If(l.StartsWith("D920000000001"), l.Remove(383, 14).Insert(383, "445556660001  "), l))
        ' Returning Nothing drops that line from the copy. The replacement at 383 above keeps the
        ' line's length, so only the field rules fail.
        Dim semItem = Alterado("dsf.txt", Function(l) If(l.StartsWith("D96Consultoria"), Nothing, l))

        Assert.Equal("CPFCNPJ do Tomador informado inválido.", Assert.Throws(Of LoteRPSInvalidoException)(Function() New DSFLoteRPS(cpfCnpjCurto, Municipio.CampoGrande)).Message)
        Assert.Equal("Itens do RPS não foram informados.", Assert.Throws(Of LoteRPSInvalidoException)(Function() New DSFLoteRPS(semItem, Municipio.CampoGrande)).Message)

        ' The first RPS cut to 1000 characters: past the first 979, short of the 1009 that its fields reach.
        Dim curto = Alterado("dsf.txt", Function(l) If(l.StartsWith("D920000000001"), l.Substring(0, 1000), l))
        ' Length gets its own exception type, naming the zero-padded RPS number and both sizes.
        Assert.Equal("O registro do RPS 0000000001 possui apenas 1000 caracteres, o requerido é 1009 caracteres. Preencha com espaços.", Assert.Throws(Of TamanhoDoRegistroIncorretoException)(Function() New DSFLoteRPS(curto, Municipio.CampoGrande)).Message)
    End Sub

    <Fact>
    Public Sub Enviar_AssinaEnviaEConsultaASituacao()
        ' The certificate is put in the personal store before sending; on later tests the call
        ' returns at once.
        CertificadoNoRepositorio()
        Dim lote As New DSFLoteRPS(Dados("dsf.txt"), Municipio.CampoGrande)

        Dim envio = lote.Enviar()

        Assert.True(envio.NumeroLote > 0)
        ' The server's lote number is kept on the batch as text, and ConsultarRecibo asks about
        ' that number.
        Assert.Equal(envio.NumeroLote.ToString, lote.NumeroLote)
        Assert.Equal("Processado com Sucesso", lote.ConsultarRecibo().Situacao)
    End Sub

    <Fact>
    Public Sub RespostasDeErro_DaoCodigoEMensagem()
        CertificadoNoRepositorio()
        ' A sender CPF/CNPJ that the service refuses; the RPS rules don't look at it.
        Dim recusado As New DSFLoteRPS(Alterado("dsf.txt", Function(l) If(l.StartsWith("D91"), l.Remove(13, 14).Insert(13, "123".PadRight(14)), l)), Municipio.CampoGrande)
        ' "123" is padded to 14 characters, so the header keeps its length, the batch loads, and
        ' only the service refuses it.
        Dim erro = Assert.Throws(Of ErroNoEnvioDSFWebServiceException)(Function() recusado.Enviar())
        Assert.Equal({"E46", "CPF/CNPJ do prestador inválido: '123'."}, {erro.CodigoErro, erro.Mensagem})

        Dim desconhecido As New DSFLoteRPS(Dados("dsf.txt"), Municipio.CampoGrande) With {.NumeroLote = "999999"}
        ' The server never issued this number; its reply names the sender CNPJ read from the
        ' header.
        Dim consulta = Assert.Throws(Of ErroNaConsultaLoteDSFWebServiceException)(Function() desconhecido.ConsultarRecibo())
        Assert.Equal({"E204", "Lote 999999 não encontrado para o remetente 11222333000181."}, {consulta.CodigoErro, consulta.Mensagem})
    End Sub

End Class
