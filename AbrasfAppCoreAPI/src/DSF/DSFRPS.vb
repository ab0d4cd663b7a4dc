' Parses one fixed-width RPS record line into text fields, collects the description, item and
' deduction lines that follow it, checks and normalizes those fields, and writes them out as an
' RPS XML element. The constructor slices the main line, and LerDescricao, LerItemRPS and
' LerDeducao are then called once for each follow-up line. Validar throws LoteRPSInvalidoException
' on the first missing or malformed field and rewrites several numbers into normalized text.
' GerarXML formats the values, embeds each item's and each deduction's XML, and writes a hash from
' GerarAssinatura. The service and deduction totals used for that hash are computed once and
' cached, so every item and deduction line must be read before GerarXML runs or the totals are
' first read.
#Region "IMPORTS"

Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Imports AbrasfAppCoreAPI.Util
Imports AbrasfAppCoreAPI.Exceptions

Imports System.Xml
Imports System.Xml.Schema

#End Region

Namespace DSF

    ''' <summary>
    ''' Each field is kept as text, exactly as sliced and trimmed from the record. Numeric
    ''' conversion happens later, in Validar, GerarXML and GerarAssinatura, so a malformed number is
    ''' reported by whichever of them runs first.
    ''' </summary>
    Public Class DSFRPS

#Region "PROPRIEDADES"

        Private pAssinatura As String
        Private pInscricaoMunicipalPrestador As String
        Private pRazaoSocialPrestador As String
        Private pTipoRPS As String
        Private pSerieRPS As String
        Private pNumeroRPS As String
        ''' <summary>
        ''' Holds 'yyyy-MM-ddTHH:mm:ss' text that the constructor assembles from the record's
        ''' day-month-year order. Validar checks it with IsDate and GerarAssinatura parses it back
        ''' with Date.Parse.
        ''' </summary>
        Private pDataEmissaoRPS As String
        Private pSituacaoRPS As String
        Private pSerieRPSSubstituido As String
        Private pNumeroNFSeSubstituida As String
        Private pNumeroRPSSubstituido As String
        Private pDataEmissaoNFSeSubstituida As String
        Private pSeriePrestacao As String
        Private pInscricaoMunicipalTomador As String
        Private pCPFCNPJTomador As String
        Private pRazaoSocialTomador As String
        Private pTipoLogradouroTomador As String
        Private pLogradouroTomador As String
        Private pNumeroEnderecoTomador As String
        Private pTipoBairroTomador As String
        Private pBairroTomador As String
        Private pCidadeTomador As String
        Private pCidadeTomadorDescricao As String
        Private pCepTomador As String
        Private pEmailTomador As String
        Private pCodigoAtividade As String
        Private pAliquotaAtividade As String
        Private pTipoRecolhimento As String
        Private pMunicipioPrestacao As String
        Private pMunicipioPrestacaoDescricao As String
        Private pOperacao As String
        Private pTributacao As String
        ''' <summary>
        ''' The five Valor fields hold text such as '0000000001234,56', which is 13 integer digits,
        ''' a comma and 2 decimals, until Validar rewrites them through CStr.
        ''' </summary>
        Private pValorPIS As String
        Private pValorCOFINS As String
        Private pValorINSS As String
        Private pValorIR As String
        Private pValorCSLL As String
        ''' <summary>
        ''' The five Aliquota fields hold 11 integer digits, a comma and 4 decimals, for example
        ''' '00000000005,0000'.
        ''' </summary>
        Private pAliquotaPIS As String
        Private pAliquotaCOFINS As String
        Private pAliquotaINSS As String
        Private pAliquotaIR As String
        Private pAliquotaCSLL As String
        ''' <summary>
        ''' Starts as Nothing and is filled only by LerDescricao, which is why Validar tests it with
        ''' IsNullOrEmpty rather than Length.
        ''' </summary>
        Private pDescricaoRPS As String
        Private pDDDPrestador As String
        Private pTelefonePrestador As String
        Private pDDDTomador As String
        Private pTelefoneTomador As String
        Private pMotivoCancelamento As String
        Private pLoteRPS As DSFLoteRPS
        ''' <summary>
        ''' Created empty by the constructor and filled by LerItemRPS. ValorServicos sums its
        ''' ValorTotal values, and Validar requires at least one entry.
        ''' </summary>
        Private pListaItens As List(Of DSFItemRPS)
        ''' <summary>
        ''' Created empty by the constructor and filled by LerDeducao. It may stay empty, in which
        ''' case GerarXML omits the Deducoes element and ValorDeducoes is zero.
        ''' </summary>
        Private pListaDeducoes As List(Of DSFDeducaoRPS)

        Public Property Assinatura As String
            Get
                Return pAssinatura
            End Get
            Set(value As String)
                pAssinatura = value
            End Set
        End Property

        Public Property InscricaoMunicipalPrestador As String
            Get
                Return pInscricaoMunicipalPrestador
            End Get
            Set(value As String)
                pInscricaoMunicipalPrestador = value
            End Set
        End Property

        Public Property RazaoSocialPrestador As String
            Get
                Return pRazaoSocialPrestador
            End Get
            Set(value As String)
                pRazaoSocialPrestador = value
            End Set
        End Property

        Public Property TipoRPS As String
            Get
                Return pTipoRPS
            End Get
            Set(value As String)
                pTipoRPS = value
            End Set
        End Property

        Public Property SerieRPS As String
            Get
                Return pSerieRPS
            End Get
            Set(value As String)
                pSerieRPS = value
            End Set
        End Property

        Public Property NumeroRPS As String
            Get
                Return pNumeroRPS
            End Get
            Set(value As String)
                pNumeroRPS = value
            End Set
        End Property

        Public Property DataEmissaoRPS As String
            Get
                Return pDataEmissaoRPS
            End Get
            Set(value As String)
                pDataEmissaoRPS = value
            End Set
        End Property

        Public Property SituacaoRPS As String
            Get
                Return pSituacaoRPS
            End Get
            Set(value As String)
                pSituacaoRPS = value
            End Set
        End Property

        Public Property SerieRPSSubstituido As String
            Get
                Return pSerieRPSSubstituido
            End Get
            Set(value As String)
                pSerieRPSSubstituido = value
            End Set
        End Property

        Public Property NumeroNFSeSubstituida As String
            Get
                Return pNumeroNFSeSubstituida
            End Get
            Set(value As String)
                pNumeroNFSeSubstituida = value
            End Set
        End Property

        Public Property NumeroRPSSubstituido As String
            Get
                Return pNumeroRPSSubstituido
            End Get
            Set(value As String)
                pNumeroRPSSubstituido = value
            End Set
        End Property

        Public Property DataEmissaoNFSeSubstituida As String
            Get
                Return pDataEmissaoNFSeSubstituida
            End Get
            Set(value As String)
                pDataEmissaoNFSeSubstituida = value
            End Set
        End Property

        Public Property SeriePrestacao As String
            Get
                Return pSeriePrestacao
            End Get
            Set(value As String)
                pSeriePrestacao = value
            End Set
        End Property

        Public Property InscricaoMunicipalTomador As String
            Get
                Return pInscricaoMunicipalTomador
            End Get
            Set(value As String)
                pInscricaoMunicipalTomador = value
            End Set
        End Property

        Public Property CPFCNPJTomador As String
            Get
                Return pCPFCNPJTomador
            End Get
            Set(value As String)
                pCPFCNPJTomador = value
            End Set
        End Property

        Public Property RazaoSocialTomador As String
            Get
                Return pRazaoSocialTomador
            End Get
            Set(value As String)
                pRazaoSocialTomador = value
            End Set
        End Property

        Public Property TipoLogradouroTomador As String
            Get
                Return pTipoLogradouroTomador
            End Get
            Set(value As String)
                pTipoLogradouroTomador = value
            End Set
        End Property

        Public Property LogradouroTomador As String
            Get
                Return pLogradouroTomador
            End Get
            Set(value As String)
                pLogradouroTomador = value
            End Set
        End Property

        Public Property NumeroEnderecoTomador As String
            Get
                Return pNumeroEnderecoTomador
            End Get
            Set(value As String)
                pNumeroEnderecoTomador = value
            End Set
        End Property

        Public Property TipoBairroTomador As String
            Get
                Return pTipoBairroTomador
            End Get
            Set(value As String)
                pTipoBairroTomador = value
            End Set
        End Property

        Public Property BairroTomador As String
            Get
                Return pBairroTomador
            End Get
            Set(value As String)
                pBairroTomador = value
            End Set
        End Property

        Public Property CidadeTomador As String
            Get
                Return pCidadeTomador
            End Get
            Set(value As String)
                pCidadeTomador = value
            End Set
        End Property

        Public Property CidadeTomadorDescricao As String
            Get
                Return pCidadeTomadorDescricao
            End Get
            Set(value As String)
                pCidadeTomadorDescricao = value
            End Set
        End Property

        Public Property CepTomador As String
            Get
                Return pCepTomador
            End Get
            Set(value As String)
                pCepTomador = value
            End Set
        End Property

        Public Property EmailTomador As String
            Get
                Return pEmailTomador
            End Get
            Set(value As String)
                pEmailTomador = value
            End Set
        End Property

        Public Property CodigoAtividade As String
            Get
                Return pCodigoAtividade
            End Get
            Set(value As String)
                pCodigoAtividade = value
            End Set
        End Property

        Public Property AliquotaAtividade As String
            Get
                Return pAliquotaAtividade
            End Get
            Set(value As String)
                pAliquotaAtividade = value
            End Set
        End Property

        Public Property TipoRecolhimento As String
            Get
                Return pTipoRecolhimento
            End Get
            Set(value As String)
                pTipoRecolhimento = value
            End Set
        End Property

        Public Property MunicipioPrestacao As String
            Get
                Return pMunicipioPrestacao
            End Get
            Set(value As String)
                pMunicipioPrestacao = value
            End Set
        End Property

        Public Property MunicipioPrestacaoDescricao As String
            Get
                Return pMunicipioPrestacaoDescricao
            End Get
            Set(value As String)
                pMunicipioPrestacaoDescricao = value
            End Set
        End Property

        Public Property Operacao As String
            Get
                Return pOperacao
            End Get
            Set(value As String)
                pOperacao = value
            End Set
        End Property

        Public Property Tributacao As String
            Get
                Return pTributacao
            End Get
            Set(value As String)
                pTributacao = value
            End Set
        End Property

        Public Property ValorPIS As String
            Get
                Return pValorPIS
            End Get
            Set(value As String)
                pValorPIS = value
            End Set
        End Property

        Public Property ValorCOFINS As String
            Get
                Return pValorCOFINS
            End Get
            Set(value As String)
                pValorCOFINS = value
            End Set
        End Property

        Public Property ValorINSS As String
            Get
                Return pValorINSS
            End Get
            Set(value As String)
                pValorINSS = value
            End Set
        End Property

        Public Property ValorIR As String
            Get
                Return pValorIR
            End Get
            Set(value As String)
                pValorIR = value
            End Set
        End Property

        Public Property ValorCSLL As String
            Get
                Return pValorCSLL
            End Get
            Set(value As String)
                pValorCSLL = value
            End Set
        End Property

        Public Property AliquotaPIS As String
            Get
                Return pAliquotaPIS
            End Get
            Set(value As String)
                pAliquotaPIS = value
            End Set
        End Property

        Public Property AliquotaCOFINS As String
            Get
                Return pAliquotaCOFINS
            End Get
            Set(value As String)
                pAliquotaCOFINS = value
            End Set
        End Property

        Public Property AliquotaINSS As String
            Get
                Return pAliquotaINSS
            End Get
            Set(value As String)
                pAliquotaINSS = value
            End Set
        End Property

        Public Property AliquotaIR As String
            Get
                Return pAliquotaIR
            End Get
            Set(value As String)
                pAliquotaIR = value
            End Set
        End Property

        Public Property AliquotaCSLL As String
            Get
                Return pAliquotaCSLL
            End Get
            Set(value As String)
                pAliquotaCSLL = value
            End Set
        End Property

        Public Property DescricaoRPS As String
            Get
                Return pDescricaoRPS
            End Get
            Set(value As String)
                pDescricaoRPS = value
            End Set
        End Property

        Public Property DDDPrestador As String
            Get
                Return pDDDPrestador
            End Get
            Set(value As String)
                pDDDPrestador = value
            End Set
        End Property

        Public Property TelefonePrestador As String
            Get
                Return pTelefonePrestador
            End Get
            Set(value As String)
                pTelefonePrestador = value
            End Set
        End Property

        Public Property DDDTomador As String
            Get
                Return pDDDTomador
            End Get
            Set(value As String)
                pDDDTomador = value
            End Set
        End Property

        Public Property TelefoneTomador As String
            Get
                Return pTelefoneTomador
            End Get
            Set(value As String)
                pTelefoneTomador = value
            End Set
        End Property

        Public Property MotivoCancelamento As String
            Get
                Return pMotivoCancelamento
            End Get
            Set(value As String)
                pMotivoCancelamento = value
            End Set
        End Property

        Public Property LoteRPS As DSFLoteRPS
            Get
                Return pLoteRPS
            End Get
            Set(value As DSFLoteRPS)
                pLoteRPS = value
            End Set
        End Property

        Public Property ListaItens As List(Of DSFItemRPS)
            Get
                Return pListaItens
            End Get
            Set(value As List(Of DSFItemRPS))
                pListaItens = value
            End Set
        End Property

        Public Property ListaDeducoes As List(Of DSFDeducaoRPS)
            Get
                Return pListaDeducoes
            End Get
            Set(value As List(Of DSFDeducaoRPS))
                pListaDeducoes = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Slices the main record line by fixed character offsets: a field at offset o with width w
        ''' occupies characters o to o+w-1. The last field, Tributacao at offset 1008 with width 1,
        ''' therefore needs a line of at least 1009 characters. Text fields are trimmed, but nothing
        ''' is validated here.
        ''' </summary>
        Public Sub New(ByVal linhaRegistro As String, ByVal lote As DSFLoteRPS)

            ' Both lists exist before any follow-up line is read, so LerItemRPS, LerDeducao and
            ' the cached totals can add to them or loop over them without a Nothing check.
            ListaItens = New List(Of DSFItemRPS)
            ListaDeducoes = New List(Of DSFDeducaoRPS)

            Me.LoteRPS = lote
            ' Read ahead of the length check so that the exception below can name the RPS. It is
            ' not trimmed, so padding in the 10-character slot stays until Validar rewrites the
            ' number.
            Me.NumeroRPS = linhaRegistro.Substring(3, 10)

            ' The exception carries the actual length, the required 1009 and the RPS number read
            ' above.
            If (linhaRegistro.Length < 1009) Then
                Throw New TamanhoDoRegistroIncorretoException(linhaRegistro.Length, 1009, Me.NumeroRPS)
            End If

            ' The series is trimmed here, and GerarAssinatura's PadRight(5) restores a fixed width
            ' for the hash input.
            Me.SerieRPS = linhaRegistro.Substring(13, 10).Trim
            Me.TipoRPS = linhaRegistro.Substring(23, 20).Trim
            ' Characters 43 to 56 store day, month and year followed by hour, minute and second.
            ' They are reordered into 'yyyy-MM-ddTHH:mm:ss' text so that IsDate and Date.Parse can
            ' read it later.
            Me.DataEmissaoRPS = $"{linhaRegistro.Substring(47, 4)}-{linhaRegistro.Substring(45, 2)}-{linhaRegistro.Substring(43, 2)}T{linhaRegistro.Substring(51, 2)}:{linhaRegistro.Substring(53, 2)}:{linhaRegistro.Substring(55, 2)}".Trim
            ' The status is a single character. GerarAssinatura appends it without padding, so its
            ' width in the hash input depends on Validar having rejected an empty value.
            Me.SituacaoRPS = linhaRegistro.Substring(57, 1).Trim
            Me.SeriePrestacao = linhaRegistro.Substring(58, 5).Trim

            ' Each money field is 13 integer digits followed by 2 implied decimals, and a comma is
            ' inserted between them: '0000000001234' and '56' become '0000000001234,56'. CDec and
            ' Decimal.TryParse later read that comma through the current culture.
            Me.ValorPIS = ($"{linhaRegistro.Substring(63, 13)},{linhaRegistro.Substring(76, 2)}").Trim
            Me.ValorCOFINS = ($"{linhaRegistro.Substring(78, 13)},{linhaRegistro.Substring(91, 2)}").Trim
            Me.ValorINSS = ($"{linhaRegistro.Substring(93, 13)},{linhaRegistro.Substring(106, 2)}").Trim
            Me.ValorIR = ($"{linhaRegistro.Substring(108, 13)},{linhaRegistro.Substring(121, 2)}").Trim
            Me.ValorCSLL = ($"{linhaRegistro.Substring(123, 13)},{linhaRegistro.Substring(136, 2)}").Trim
            ' Rates use 11 integer digits and 4 decimals. For example, '00000000005' and '0000'
            ' give '00000000005,0000', which GerarXML writes as 5.0000.
            Me.AliquotaPIS = ($"{linhaRegistro.Substring(138, 11)},{linhaRegistro.Substring(149, 4)}").Trim
            Me.AliquotaCOFINS = ($"{linhaRegistro.Substring(153, 11)},{linhaRegistro.Substring(164, 4)}").Trim
            Me.AliquotaINSS = ($"{linhaRegistro.Substring(168, 11)},{linhaRegistro.Substring(179, 4)}").Trim
            Me.AliquotaIR = ($"{linhaRegistro.Substring(183, 11)},{linhaRegistro.Substring(194, 4)}").Trim
            Me.AliquotaCSLL = ($"{linhaRegistro.Substring(198, 11)},{linhaRegistro.Substring(209, 4)}").Trim

            ' The provider's registration keeps up to 11 characters here. GerarAssinatura later
            ' pads or cuts it to exactly 11.
            Me.InscricaoMunicipalPrestador = linhaRegistro.Substring(222, 11).Trim
            Me.RazaoSocialPrestador = linhaRegistro.Substring(233, 120).Trim
            Me.DDDPrestador = linhaRegistro.Substring(353, 2).Trim
            Me.TelefonePrestador = linhaRegistro.Substring(355, 8).Trim

            Me.InscricaoMunicipalTomador = linhaRegistro.Substring(372, 11).Trim
            ' The CPF/CNPJ slot is 14 characters wide, and Validar accepts only a trimmed length
            ' of 11 or 14.
            Me.CPFCNPJTomador = linhaRegistro.Substring(383, 14).Trim
            Me.RazaoSocialTomador = linhaRegistro.Substring(397, 120).Trim
            Me.TipoLogradouroTomador = linhaRegistro.Substring(517, 50).Trim
            Me.LogradouroTomador = linhaRegistro.Substring(567, 100).Trim
            Me.NumeroEnderecoTomador = linhaRegistro.Substring(667, 9).Trim
            Me.TipoBairroTomador = linhaRegistro.Substring(676, 50).Trim
            Me.BairroTomador = linhaRegistro.Substring(726, 50).Trim
            ' The city code comes from a 10-character slot, but Validar and GerarXML turn it into
            ' a 7-digit zero-padded number.
            Me.CidadeTomador = linhaRegistro.Substring(776, 10).Trim
            Me.CidadeTomadorDescricao = linhaRegistro.Substring(786, 50).Trim
            Me.CepTomador = linhaRegistro.Substring(836, 10).Trim
            Me.EmailTomador = linhaRegistro.Substring(846, 60).Trim
            Me.DDDTomador = linhaRegistro.Substring(906, 2).Trim
            Me.TelefoneTomador = linhaRegistro.Substring(908, 8).Trim

            Me.CodigoAtividade = linhaRegistro.Substring(922, 9).Trim
            ' The activity rate uses the 13+2 money layout rather than the 11+4 rate layout,
            ' although GerarXML prints it with four decimals.
            Me.AliquotaAtividade = ($"{linhaRegistro.Substring(931, 13)},{linhaRegistro.Substring(944, 2)}").Trim
            ' A single character. GerarAssinatura maps 'A' to 'N' and anything else to 'S'.
            Me.TipoRecolhimento = linhaRegistro.Substring(946, 1).Trim
            Me.MunicipioPrestacao = linhaRegistro.Substring(947, 10).Trim()
            Me.MunicipioPrestacaoDescricao = linhaRegistro.Substring(957, 50).Trim
            ' The last two single-character fields end at character 1008, and the 1009-character
            ' minimum guarantees that they can be read.
            Me.Operacao = linhaRegistro.Substring(1007, 1).Trim
            Me.Tributacao = linhaRegistro.Substring(1008, 1).Trim

        End Sub

        ''' <summary>
        ''' Appends one description line without its first three characters and adds vbNewLine, so
        ''' several lines accumulate in order and the text ends with a line break. The first call
        ''' concatenates onto Nothing, which VB treats as an empty string. A line shorter than three
        ''' characters makes Substring throw.
        ''' </summary>
        Public Sub LerDescricao(ByVal linhaRegistro As String)
            Me.DescricaoRPS = Me.DescricaoRPS & linhaRegistro.Substring(3, linhaRegistro.Length - 3) & vbNewLine
        End Sub

        ''' <summary>
        ''' Builds an item from the line and appends it. This must happen before ValorServicos is
        ''' first read, because that total is cached.
        ''' </summary>
        Public Sub LerItemRPS(ByVal linhaRegistro As String)
            Me.ListaItens.Add(New DSFItemRPS(linhaRegistro))
        End Sub

        ''' <summary>
        ''' Builds a deduction from the line and appends it. This must happen before ValorDeducoes
        ''' is first read, because that total is cached.
        ''' </summary>
        Public Sub LerDeducao(ByVal linhaRegistro As String)
            Me.ListaDeducoes.Add(New DSFDeducaoRPS(linhaRegistro))
        End Sub

        ''' <summary>
        ''' Writes the RPS as an XML fragment, with no XML declaration, in a fixed element order.
        ''' Values come from the current fields, so running Validar first changes the output: for
        ''' example, NumeroRPS '0000000042' is written as '42'. An empty or malformed numeric field
        ''' makes Long.Parse or CDec throw its own exception here, not LoteRPSInvalidoException.
        ''' </summary>
        Public Function GerarXML() As String

            Dim strWriter As StringWriter = New StringWriter()
            Dim xmlWriter As XmlTextWriter = New XmlTextWriter(strWriter)
            ' A newly created NumberFormatInfo uses '.' as its number decimal separator, so the
            ' custom ToString calls below emit a dot regardless of the machine culture. CDec still
            ' reads the stored comma text with the current culture.
            Dim nfi As Globalization.NumberFormatInfo = New Globalization.NumberFormatInfo()
            nfi.CurrencyDecimalSeparator = "."

            With xmlWriter
                .WriteStartElement("RPS")

                ' The hash is recomputed here rather than read from Assinatura. It uses the cached
                ' totals, so every item and deduction line must already be loaded.
                .WriteElementString("Assinatura", Me.GerarAssinatura)


                .WriteElementString("InscricaoMunicipalPrestador", Me.InscricaoMunicipalPrestador)
                .WriteElementString("RazaoSocialPrestador", Me.RazaoSocialPrestador)
                .WriteElementString("TipoRPS", Me.TipoRPS)
                .WriteElementString("SerieRPS", Me.SerieRPS)
                .WriteElementString("NumeroRPS", Me.NumeroRPS)
                .WriteElementString("DataEmissaoRPS", Me.DataEmissaoRPS)
                .WriteElementString("SituacaoRPS", Me.SituacaoRPS)
                .WriteElementString("SeriePrestacao", Me.SeriePrestacao)
                .WriteElementString("InscricaoMunicipalTomador", Me.InscricaoMunicipalTomador)
                .WriteElementString("CPFCNPJTomador", Me.CPFCNPJTomador)
                .WriteElementString("RazaoSocialTomador", Me.RazaoSocialTomador)
                .WriteElementString("TipoLogradouroTomador", Me.TipoLogradouroTomador)
                .WriteElementString("LogradouroTomador", Me.LogradouroTomador)
                .WriteElementString("NumeroEnderecoTomador", Me.NumeroEnderecoTomador)
                .WriteElementString("TipoBairroTomador", Me.TipoBairroTomador)
                .WriteElementString("BairroTomador", Me.BairroTomador)

                ' Reparsed and zero-padded to seven digits, so '123' becomes '0000123'. A value
                ' that Validar has already normalized passes through unchanged, while empty or
                ' non-numeric text makes Long.Parse throw.
                .WriteElementString("CidadeTomador", Long.Parse(Me.CidadeTomador).ToString("0000000"))

                .WriteElementString("CidadeTomadorDescricao", Me.CidadeTomadorDescricao)
                .WriteElementString("CEPTomador", Me.CepTomador)
                .WriteElementString("EmailTomador", Me.EmailTomador)
                .WriteElementString("CodigoAtividade", Me.CodigoAtividade)
                ' The 13+2 comma text becomes a four-decimal dot form, so '0000000000002,50' is
                ' written as '2.5000'.
                .WriteElementString("AliquotaAtividade", CDec(Me.AliquotaAtividade).ToString("0.0000", nfi))
                .WriteElementString("TipoRecolhimento", Me.TipoRecolhimento)

                .WriteElementString("MunicipioPrestacao", Long.Parse(Me.MunicipioPrestacao).ToString("0000000"))

                .WriteElementString("MunicipioPrestacaoDescricao", Me.MunicipioPrestacaoDescricao)
                .WriteElementString("Operacao", Me.Operacao)
                .WriteElementString("Tributacao", Me.Tributacao)
                ' Money values get two decimals and rates get four. For example,
                ' '0000000001234,56' is written as '1234.56'.
                .WriteElementString("ValorPIS", CDec(Me.ValorPIS).ToString("0.00", nfi))
                .WriteElementString("ValorCOFINS", CDec(Me.ValorCOFINS).ToString("0.00", nfi))
                .WriteElementString("ValorINSS", CDec(Me.ValorINSS).ToString("0.00", nfi))
                .WriteElementString("ValorIR", CDec(Me.ValorIR).ToString("0.00", nfi))
                .WriteElementString("ValorCSLL", CDec(Me.ValorCSLL).ToString("0.00", nfi))
                .WriteElementString("AliquotaPIS", CDec(Me.AliquotaPIS).ToString("0.0000", nfi))
                .WriteElementString("AliquotaCOFINS", CDec(Me.AliquotaCOFINS).ToString("0.0000", nfi))
                .WriteElementString("AliquotaINSS", CDec(Me.AliquotaINSS).ToString("0.0000", nfi))
                .WriteElementString("AliquotaIR", CDec(Me.AliquotaIR).ToString("0.0000", nfi))
                .WriteElementString("AliquotaCSLL", CDec(Me.AliquotaCSLL).ToString("0.0000", nfi))
                .WriteElementString("DescricaoRPS", Me.DescricaoRPS)

                .WriteElementString("DDDPrestador", Me.DDDPrestador)
                .WriteElementString("TelefonePrestador", Me.TelefonePrestador)
                .WriteElementString("DDDTomador", Me.DDDTomador)
                .WriteElementString("TelefoneTomador", Me.TelefoneTomador)

                ' The Deducoes wrapper is written only when there is at least one deduction.
                If (ListaDeducoes.Count > 0) Then

                    .WriteStartElement("Deducoes")

                    For Each deducao As DSFDeducaoRPS In Me.ListaDeducoes
                        ' WriteRaw inserts each deduction's XML text as it is, without escaping,
                        ' so DSFDeducaoRPS.GerarXML must return well-formed markup.
                        .WriteRaw(deducao.GerarXML)
                    Next

                    .WriteFullEndElement()

                End If

                ' Itens is written even when the list is empty. Rejecting an RPS with no items is
                ' left to Validar.
                .WriteStartElement("Itens")

                'Escreve os itens
                For Each item As DSFItemRPS In Me.ListaItens
                    ' Item XML is inserted raw in the same way, inside Itens.
                    .WriteRaw(item.GerarXML)
                Next

                ' WriteFullEndElement forces an explicit closing tag even for an empty element.
                ' This call closes Itens and the one after it closes RPS.
                .WriteFullEndElement()

                'Fecha as tags
                .WriteFullEndElement()

                'Fecha o XmlTextWriter
                .Close()
            End With

            ' Close flushes the writer into strWriter, so the text is complete only after the With
            ' block.
            Return strWriter.ToString()

        End Function

        ''' <summary>
        ''' Checks fields in a fixed order and throws LoteRPSInvalidoException at the first problem,
        ''' so at most one error is reported per call. It returns True otherwise and never returns
        ''' False. Along the way it rewrites several fields into normalized text, which GerarXML and
        ''' GerarAssinatura then use. Items and deductions are checked only after every header field
        ''' has passed.
        ''' </summary>
        Public Function Validar() As Boolean

            'Inscrição Municipal do Prestador
            If (Me.pInscricaoMunicipalPrestador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Inscrição Municipal do Prestador não informada.")
            Else
                ' The registration must parse as a 32-bit Integer, so an 11-digit value above
                ' 2147483647 fails just as non-digit text does. The parsed number is not written
                ' back.
                Dim inscricaoMunicipalNumerica As Integer

                If ( _
                        Not Integer.TryParse( _
                            Me.pInscricaoMunicipalPrestador, _
                            inscricaoMunicipalNumerica _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Inscrição Municipal do Prestador inválida.")
                End If
            End If


            'Razao Social do Prestador
            If (Me.pRazaoSocialPrestador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Razão Social do Prestador não informada.")
            End If

            'Tipo RPS
            If (Me.pTipoRPS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Tipo do RPS não informado.")
            End If

            'Serie RPS
            If (Me.pSerieRPS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Série do RPS não informada.")
            End If

            'Numero RPS
            If (Me.pNumeroRPS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Número do RPS não informado.")
            Else
                ' Parsing drops the padding zeros, so '0000000042' is stored back as '42'.
                Dim tmpNumeroRPS As Integer
                If ( _
                        Not Integer.TryParse( _
                            Me.pNumeroRPS, _
                            tmpNumeroRPS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Número do RPS informado inválido.")
                Else
                    Me.pNumeroRPS = CStr(tmpNumeroRPS)
                End If
            End If

            'Data Emissão RPS
            If (Me.pDataEmissaoRPS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Data de Emissão do RPS não informada.")
            Else
                If ( _
                        Not IsDate(Me.pDataEmissaoRPS) _
                    ) Then
                    ' IsDate judges the 'yyyy-MM-ddTHH:mm:ss' text built by the constructor, so
                    ' impossible digits such as month 13 are rejected here.
                    Throw New LoteRPSInvalidoException("Data de Emissão do RPS informada inválida.")
                End If
            End If

            'Situacao RPS
            If (Me.pSituacaoRPS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Situação do RPS não informada.")
            End If

            'Inscrição Municipal Tomador
            If (Me.pInscricaoMunicipalTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Inscrição Municipal do Tomador não informada.")
            End If

            'CPF CNPJ
            If (Me.pCPFCNPJTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("CPFCNPJ do Tomador não informado.")
            Else
                If (Me.pCPFCNPJTomador.Length <> 11 And Me.pCPFCNPJTomador.Length <> 14) Then
                    ' Only trimmed lengths of 11 and 14 pass. The characters are not checked to be
                    ' digits.
                    Throw New LoteRPSInvalidoException("CPFCNPJ do Tomador informado inválido.")
                End If
            End If

            'Razao Social do Tomador
            If (Me.pRazaoSocialTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Razão Social do Tomador não informada.")
            End If

            'Tipo de Logradouro do Tomador
            If (Me.pTipoLogradouroTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Tipo de Logradouro do Tomador não informado.")
            End If

            'Logradouro
            If (Me.pLogradouroTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Logradouro do Tomador não informado.")
            End If

            'Numero
            If (Me.pNumeroEnderecoTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Numero de Endereço do Tomador não informado.")
            End If

            'Tipo de Bairro
            If (Me.pTipoBairroTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Tipo de Bairro do Tomador não informado.")
            End If

            'Bairro
            If (Me.pBairroTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Bairro do Tomador não informado.")
            End If

            'Cidade Tomador
            If (Me.pCidadeTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Código da cidade do Tomador não informado.")
            Else
                ' After parsing, the code is zero-padded to seven digits, so '123' becomes
                ' '0000123', which matches what GerarXML writes.
                Dim tmpCidadeTomador As Integer
                If ( _
                        Not Integer.TryParse( _
                            Me.pCidadeTomador, _
                            tmpCidadeTomador _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Código da cidade do Tomador informado inválido.")
                Else
                    Me.pCidadeTomador = tmpCidadeTomador.ToString("0000000")
                End If
            End If


            'Nome da Cidade
            If (Me.pCidadeTomadorDescricao.Length = 0) Then
                Throw New LoteRPSInvalidoException("Nome da cidade do Tomador não informado.")
            End If

            'CEP
            If (Me.pCepTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("CEP do Tomador não informado.")
            Else
                Dim tmpCepTomador As Integer
                If ( _
                        Not Integer.TryParse( _
                            Me.pCepTomador, _
                            tmpCepTomador _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("CEP do Tomador informado inválido.")
                Else
                    ' The rewrite drops leading zeros: '00123456' is stored as '123456', and
                    ' GerarXML writes the CEP in that form.
                    Me.pCepTomador = CStr(tmpCepTomador)
                End If
            End If


            'Email
            If (Me.pEmailTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("E-Mail do Tomador não informado.")
            End If

            'Codigo da Atividade
            If (Me.pCodigoAtividade.Length = 0) Then
                Throw New LoteRPSInvalidoException("Código da Atividade do RPS não informado.")
            End If

            'Aliquota da Atividade
            If (Me.pAliquotaAtividade.Length = 0) Then
                Throw New LoteRPSInvalidoException("Alíquota da Atividade do RPS não informada.")
            Else
                ' The rate is reparsed with the current culture and written back through CStr,
                ' which removes the padding zeros. Under a comma culture, '0000000000002,50'
                ' becomes '2,50'.
                Dim tmpValorAliquotaAtividade As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pAliquotaAtividade, _
                            tmpValorAliquotaAtividade _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Alíquota da Atividade do RPS informada inválida.")
                Else
                    Me.pAliquotaAtividade = CStr(tmpValorAliquotaAtividade)
                End If
            End If

            'Tipo de Recolhimento
            If (Me.pTipoRecolhimento.Length = 0) Then
                Throw New LoteRPSInvalidoException("Tipo de Recolhimento não informado.")
            End If

            'Municipio de Prestação
            If (Me.pMunicipioPrestacao.Length = 0) Then
                Throw New LoteRPSInvalidoException("Código da cidade de prestação do serviço não informado.")
            Else
                Dim tmpMunicipioPrestacao As Integer
                If ( _
                        Not Integer.TryParse( _
                            Me.pMunicipioPrestacao, _
                            tmpMunicipioPrestacao _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Código da cidade de prestação do serviço informado inválido.")
                Else
                    Me.pMunicipioPrestacao = tmpMunicipioPrestacao.ToString("0000000")
                End If
            End If


            'Nome do Municipio de Prestação
            If (Me.pMunicipioPrestacaoDescricao.Length = 0) Then
                Throw New LoteRPSInvalidoException("Nome da cidade de prestação do serviço não informado.")
            End If

            'Operacao
            If (Me.pOperacao.Length = 0) Then
                Throw New LoteRPSInvalidoException("Operação do RPS não informada.")
            End If

            'Tributacao
            If (Me.pTributacao.Length = 0) Then
                Throw New LoteRPSInvalidoException("Tributação do RPS não informada.")
            End If

            'Valor PIS
            If (Me.pValorPIS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Valor do PIS do RPS não informado.")
            Else
                ' The same parse-and-rewrite applies to each money and rate field below. A value
                ' that Decimal.TryParse cannot read under the current culture is reported as
                ' invalid.
                Dim tmpValorPIS As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pValorPIS, _
                            tmpValorPIS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Valor do PIS do RPS informado inválido.")
                Else
                    Me.pValorPIS = CStr(tmpValorPIS)
                End If
            End If

            'Valor COFINS
            If (Me.pValorCOFINS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Valor do COFINS do RPS não informado.")
            Else
                Dim tmpValorCOFINS As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pValorCOFINS, _
                            tmpValorCOFINS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Valor do COFINS do RPS informado inválido.")
                Else
                    Me.pValorCOFINS = CStr(tmpValorCOFINS)
                End If
            End If

            'Valor INSS
            If (Me.pValorINSS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Valor do INSS do RPS não informado.")
            Else
                Dim tmpValorINSS As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pValorINSS, _
                            tmpValorINSS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Valor do INSS do RPS informado inválido.")
                Else
                    Me.pValorINSS = CStr(tmpValorINSS)
                End If
            End If

            'Valor IR
            If (Me.pValorIR.Length = 0) Then
                Throw New LoteRPSInvalidoException("Valor do IR do RPS não informado.")
            Else
                Dim tmpValorIR As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pValorIR, _
                            tmpValorIR _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Valor do IR do RPS informado inválido.")
                Else
                    Me.pValorIR = CStr(tmpValorIR)
                End If
            End If

            'Valor CSLL
            If (Me.pValorCSLL.Length = 0) Then
                Throw New LoteRPSInvalidoException("Valor do CSLL do RPS não informado.")
            Else
                Dim tmpValorCSLL As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pValorCSLL, _
                            tmpValorCSLL _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Valor do CSLL do RPS informado inválido.")
                Else
                    Me.pValorCSLL = CStr(tmpValorCSLL)
                End If
            End If

            'Aliquota PIS
            If (Me.pAliquotaPIS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Alíquota do PIS do RPS não informada.")
            Else
                Dim tmpValorAliquotaPIS As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pAliquotaPIS, _
                            tmpValorAliquotaPIS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Alíquota do PIS do RPS informado inválida.")
                Else
                    Me.pAliquotaPIS = CStr(tmpValorAliquotaPIS)
                End If
            End If

            'Aliquota COFINS
            If (Me.pAliquotaCOFINS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Alíquota do COFINS do RPS não informada.")
            Else
                Dim tmpValorAliquotaCOFINS As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pAliquotaCOFINS, _
                            tmpValorAliquotaCOFINS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Alíquota do COFINS do RPS informado inválida.")
                Else
                    Me.pAliquotaCOFINS = CStr(tmpValorAliquotaCOFINS)
                End If
            End If

            'Aliquota INSS
            If (Me.pAliquotaINSS.Length = 0) Then
                Throw New LoteRPSInvalidoException("Alíquota do INSS do RPS não informada.")
            Else
                Dim tmpValorAliquotaINSS As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pAliquotaINSS, _
                            tmpValorAliquotaINSS _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Alíquota do INSS do RPS informado inválida.")
                Else
                    Me.pAliquotaINSS = CStr(tmpValorAliquotaINSS)
                End If
            End If

            'Aliquota IR
            If (Me.pAliquotaIR.Length = 0) Then
                Throw New LoteRPSInvalidoException("Alíquota do IR do RPS não informada.")
            Else
                Dim tmpValorAliquotaIR As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pAliquotaIR, _
                            tmpValorAliquotaIR _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Alíquota do IR do RPS informado inválida.")
                Else
                    Me.pAliquotaIR = CStr(tmpValorAliquotaIR)
                End If
            End If

            'Aliquota CSLL
            If (Me.pAliquotaCSLL.Length = 0) Then
                Throw New LoteRPSInvalidoException("Alíquota do CSLL do RPS não informada.")
            Else
                Dim tmpValorAliquotaCSLL As Decimal
                If ( _
                        Not Decimal.TryParse( _
                            Me.pAliquotaCSLL, _
                            tmpValorAliquotaCSLL _
                        ) _
                  ) Then
                    Throw New LoteRPSInvalidoException("Alíquota do CSLL do RPS informado inválida.")
                Else
                    Me.pAliquotaCSLL = CStr(tmpValorAliquotaCSLL)
                End If
            End If


            'Descricao
            If (String.IsNullOrEmpty(Me.pDescricaoRPS)) Then
                ' The description is the one field that can still be Nothing, when no description
                ' line was read, so the check uses IsNullOrEmpty instead of Length.
                Throw New LoteRPSInvalidoException("Descrição do RPS não informada.")
            End If

            'DDD Prestador
            If (Me.pDDDPrestador.Length = 0) Then
                Throw New LoteRPSInvalidoException("DDD do Prestador não informado.")
            End If

            'Telefone Prestador
            If (Me.pTelefonePrestador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Telefone do Prestador não informado.")
            End If

            'DDD Tomador
            If (Me.pDDDTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("DDD do Tomador não informado.")
            End If

            'Telefone Tomador
            If (Me.pTelefoneTomador.Length = 0) Then
                Throw New LoteRPSInvalidoException("Telefone do Tomador não informado.")
            End If

            ' At least one item is required. Deductions are optional.
            If (Me.ListaItens.Count = 0) Then
                Throw New LoteRPSInvalidoException("Itens do RPS não foram informados.")
            End If

            For Each item As DSFItemRPS In ListaItens
                ' Exceptions from an item's own Validar propagate unchanged and stop the remaining
                ' checks.
                item.Validar()
            Next

            For Each deducao As DSFDeducaoRPS In ListaDeducoes
                ' Deductions are checked last, and an empty list skips this loop.
                deducao.Validar()
            Next

            ' Reached only when none of the checks above threw.
            Return True

        End Function

        ''' <summary>
        ''' Builds fixed-width text from the provider registration, series, number, issue date,
        ''' taxation, status, withholding flag, net service value, deduction total, activity code
        ''' and customer CPF/CNPJ, then hashes it with Util.HashSHA1. Any change in padding, width
        ''' or order changes the hash.
        ''' </summary>
        Public Function GerarAssinatura() As String

            ' The registration is forced to 11 characters. Shorter values are left-padded by
            ' prepending eleven zeros and taking 11 characters from position Length, so '12345'
            ' gives '00000012345'; longer values keep their last 11 characters. The series is then
            ' right-padded with spaces to 5, and a longer series is kept whole.
            Dim strAssinatura As StringBuilder = New StringBuilder()

            'Adicionar a inscricao municipal ao input da assinatura
            If pInscricaoMunicipalPrestador.Length < 11 Then

                'Caso a inscricao municipal nao tenha 11 digitos sera necessário preencher com zeros atras.
                strAssinatura.Append(
                    ("00000000000" & pInscricaoMunicipalPrestador).
                        Substring(
                            pInscricaoMunicipalPrestador.Length, 11
                        )
                    )
            Else

                'Caso a inscricao municipal tenha 11 digitos ou mais, coletará os 11 últimos digitos.
                strAssinatura.Append(
                    pInscricaoMunicipalPrestador.
                        Substring(
                            (pInscricaoMunicipalPrestador.Length - 11), 11
                        )
                    )
            End If

            'Serie e Numero RPS
            strAssinatura.Append(pSerieRPS.PadRight(5))

            ' CInt accepts both the padded raw number and the value Validar rewrote, so '42'
            ' becomes '000000000042'.
            strAssinatura.Append(CInt(pNumeroRPS).ToString("000000000000"))
            ' Only the date part of the stored 'yyyy-MM-ddTHH:mm:ss' text enters the hash input,
            ' as eight digits.
            strAssinatura.Append(Date.Parse(pDataEmissaoRPS).ToString("yyyyMMdd"))
            ' Tributacao gets a trailing space to reach two characters, and the one-character
            ' status follows it.
            strAssinatura.Append(pTributacao.PadRight(2))
            strAssinatura.Append(pSituacaoRPS)
            ' 'A' in TipoRecolhimento becomes 'N'. Any other value, including empty, becomes 'S'.
            strAssinatura.Append(IIf(pTipoRecolhimento = "A", "N", "S"))
            ' The net value is services minus deductions, formatted as 13 integer digits and 2
            ' decimals, and removing a comma separator leaves 15 digits. Under a comma culture,
            ' 1234.5 gives '0000000001234,50' and then '000000000123450'. A negative net value
            ' keeps its minus sign.
            strAssinatura.Append((ValorServicos - ValorDeducoes).ToString("0000000000000.00").Replace(",", ""))
            ' The deduction total uses the same 15-digit layout. Both totals come from the cached
            ' properties below.
            strAssinatura.Append(ValorDeducoes.ToString("0000000000000.00").Replace(",", ""))

            ' The activity code is left-padded with zeros to 10 characters, and a longer code
            ' keeps its last 10.
            strAssinatura.Append(("0000000000" & Me.pCodigoAtividade) _
                            .Substring(
                                Me.pCodigoAtividade.Length, 10
                                )
                            )
            ' CPF/CNPJ is left-padded with zeros to 14, so an 11-digit CPF gets three leading
            ' zeros.
            strAssinatura.Append(("00000000000000" & Me.pCPFCNPJTomador) _
                           .Substring(
                                Me.pCPFCNPJTomador.Length, 14
                                 )
                           )

            ' The hash of the assembled text is the value GerarXML writes as Assinatura.
            Return Util.HashSHA1(strAssinatura.ToString)

        End Function

#Region "Propriedades calculadas"

        ''' <summary>
        ''' Cache for ValorServicos. The flag below records whether it has been filled.
        ''' </summary>
        Dim pValorServicos As Decimal
        Dim pValorServicosSetado As Boolean = False

        ''' <summary>
        ''' On first read, sums CDec(ValorTotal) over the items and then returns that same value.
        ''' Items added, or item values changed, after the first read are not reflected. Items of
        ''' 100,00 and 50,50 give 150.50.
        ''' </summary>
        Public ReadOnly Property ValorServicos As Decimal
            Get

                If (Not pValorServicosSetado) Then
                    ' Assigning Nothing to a Decimal gives zero, so each recomputation starts from
                    ' 0.
                    pValorServicos = Nothing
                    For Each item As DSFItemRPS In ListaItens
                        pValorServicos += CDec(item.ValorTotal)
                    Next
                    ' The flag is set only after the loop, so an exception from CDec leaves it
                    ' False and the next read recomputes the sum from zero.
                    pValorServicosSetado = True
                End If

                Return pValorServicos
            End Get
        End Property


        Dim pValorDeducoes As Decimal
        Dim pValorDeducoesSetado As Boolean = False

        ''' <summary>
        ''' Computed once, like ValorServicos. A 'Percentual' deduction adds PercentualDeduzir times
        ''' ValorTotalReferencia divided by 100, so 10 and 200 add 20. A 'Valor' deduction adds
        ''' ValorDeduzir. Any other DeducaoPor text adds nothing.
        ''' </summary>
        Public ReadOnly Property ValorDeducoes As Decimal
            Get

                If (Not pValorDeducoesSetado) Then
                    pValorDeducoes = Nothing
                    For Each deducao As DSFDeducaoRPS In ListaDeducoes

                        Select Case deducao.DeducaoPor
                            Case "Percentual"
                                ' Division by 100 turns the percentage into a fraction of the
                                ' reference value: 2,5 percent of 400,00 adds 10.
                                pValorDeducoes += (CDec(deducao.PercentualDeduzir) * CDec(deducao.ValorTotalReferencia)) / 100
                            Case "Valor"
                                pValorDeducoes += CDec(deducao.ValorDeduzir)
                        End Select
                    Next
                    ' As with ValorServicos, a failed conversion leaves the flag unset, so the
                    ' total is recomputed on the next read.
                    pValorDeducoesSetado = True
                End If

                Return pValorDeducoes
            End Get
        End Property

#End Region


    End Class

End Namespace
