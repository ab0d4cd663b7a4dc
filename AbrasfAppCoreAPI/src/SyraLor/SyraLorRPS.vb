' Parses one fixed-width RPS record line into string fields, validates them, and writes them out
' as an Rps XML fragment. The constructor slices the main record at fixed offsets and runs numeric
' slices through CLng, CInt or CDec, keeping the text form of the result. LerDescricao,
' LerIntermediario and LerObra then fill the description, intermediary and construction-work
' fields from follow-up lines. GerarXML and Validar read the description's length, so at least one
' description line has to be read before either runs. Validar stops at the first rule that fails
' by throwing LoteRPSInvalidoException, and it compares the provider registration with the owning
' SyraLorLoteRPS. GerarXML strips punctuation from CPF/CNPJ values, turns decimal commas into
' dots, and leaves out optional elements whose source fields are blank.
Imports AbrasfAppCoreAPI.Exceptions
Imports System.Xml
Imports System.Text.RegularExpressions

Namespace SyraLor
    
    Public Class SyraLorRPS

#Region " private vars "
        ''' <summary>
        ''' The batch that owns this record; Validar requires its InscricaoMunicipalLote to equal
        ''' this record's provider municipal registration.
        ''' </summary>
        Private pLoteRPS As SyraLorLoteRPS
        ''' <summary>
        ''' Every field below is a String, even when the constructor parsed it as a number;
        ''' assigning a Long, Integer or Decimal to it stores that value's text form, so leading
        ''' zeros are gone.
        ''' </summary>
        Private pNumeroRPS As String
        Private pSerieRPS As String
        Private pTipoRPS As String
        Private pDataEmissaoRPS As String
        Private pNaturezaOperacaoRPS As String
        Private pRegimeEspecialTributacao As String
        Private pOptanteSimplesNacionalRPS As String
        Private pIncentivadorCulturalRPS As String
        Private pStatusRPS As String
        Private pValorServicos As String
        Private pValorDeducoes As String
        Private pValorPis As String
        Private pValorCofins As String
        Private pValorInss As String
        Private pValorIr As String
        Private pValorCsll As String
        ''' <summary>
        ''' Holds the single raw flag character; the constructor uses it to choose whether the
        ''' amount at offset 162 goes to pValorISSRetido or to pValorISS.
        ''' </summary>
        Private pIssRetido As String
        ''' <summary>
        ''' pValorISS and pValorISSRetido are filled as a pair: one gets the amount read from the
        ''' record and the other gets "0".
        ''' </summary>
        Private pValorISS As String
        Private pValorISSRetido As String
        Private pOutrasRetencoes As String
        Private pBaseCalculo As String
        ''' <summary>
        ''' Rate read from a 9-character slice: 5 integer digits and 4 decimal digits.
        ''' </summary>
        Private pAliquota As String
        Private pValorLiquidoNfse As String
        Private pDescontoIncondicionado As String
        Private pDescontoCondicionado As String
        Private pItemListaServico As String
        Private pCodigoCNAE As String
        Private pCodigoTributacaoMunicipio As String
        Private pMunicipioPrestacaoServico As String
        Private pCpfCnpjPrestador As String
        Private pInscricaoMunicipalPrestador As String
        Private pCpfCnpjTomador As String
        Private pInscricaoMunicipalTomador As String
        Private pRazaoSocialTomador As String
        Private pEnderecoTomador As String
        Private pNumeroTomador As String
        Private pComplementoTomador As String
        Private pBairroTomador As String
        Private pCidadeTomador As String
        Private pEstadoTomador As String
        Private pCepTomador As String
        Private pEmailTomador As String
        Private pTelefoneTomador As String
        ''' <summary>
        ''' Grows through LerDescricao, one line at a time, each line ending with a CRLF; it stays
        ''' Nothing until the first description line is read.
        ''' </summary>
        Private pDiscriminacao As String
        Private pRazaoSocialIntermediarioServico As String
        Private pCpfCnpjIntermediarioServico As String
        Private pInscricaoMunicipalIntermediarioServico As String
        ''' <summary>
        ''' Along with pART this stays Nothing until LerObra runs, and GerarXML writes the
        ''' construction-work group only when both are set.
        ''' </summary>
        Private pCodigoObra As String
        Private pART As String
#End Region

#Region " Public Var definitions "
        ''' <summary>
        ''' Like every property in this region, a plain pass-through with no parsing or checks, so
        ''' values set here skip the conversions the constructor applies.
        ''' </summary>
        Public Property LoteRPS() As SyraLorLoteRPS
            Get
                Return pLoteRPS
            End Get
            Set(ByVal Value As SyraLorLoteRPS)
                pLoteRPS = Value
            End Set
        End Property

        ''' <summary>
        ''' After construction this holds the number without leading zeros, because the slice goes
        ''' through CLng; for example "000000000000123" becomes "123", and a blank slice becomes
        ''' "0".
        ''' </summary>
        Public Property NumeroRPS() As String
            Get
                Return pNumeroRPS
            End Get
            Set(ByVal Value As String)
                pNumeroRPS = Value
            End Set
        End Property

        Public Property SerieRPS() As String
            Get
                Return pSerieRPS
            End Get
            Set(ByVal Value As String)
                pSerieRPS = Value
            End Set
        End Property

        Public Property TipoRPS() As String
            Get
                Return pTipoRPS
            End Get
            Set(ByVal Value As String)
                pTipoRPS = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds the timestamp in year-month-day "T" hour:minute:second form, rebuilt by the
        ''' constructor from the record's day-first layout.
        ''' </summary>
        Public Property DataEmissaoRPS() As String
            Get
                Return pDataEmissaoRPS
            End Get
            Set(ByVal Value As String)
                pDataEmissaoRPS = Value
            End Set
        End Property

        Public Property NaturezaOperacaoRPS() As String
            Get
                Return pNaturezaOperacaoRPS
            End Get
            Set(ByVal Value As String)
                pNaturezaOperacaoRPS = Value
            End Set
        End Property

        Public Property RegimeEspecialTributacao() As String
            Get
                Return pRegimeEspecialTributacao
            End Get
            Set(ByVal Value As String)
                pRegimeEspecialTributacao = Value
            End Set
        End Property

        Public Property OptanteSimplesNacionalRPS() As String
            Get
                Return pOptanteSimplesNacionalRPS
            End Get
            Set(ByVal Value As String)
                pOptanteSimplesNacionalRPS = Value
            End Set
        End Property

        Public Property IncentivadorCulturalRPS() As String
            Get
                Return pIncentivadorCulturalRPS
            End Get
            Set(ByVal Value As String)
                pIncentivadorCulturalRPS = Value
            End Set
        End Property

        Public Property StatusRPS() As String
            Get
                Return pStatusRPS
            End Get
            Set(ByVal Value As String)
                pStatusRPS = Value
            End Set
        End Property

        Public Property ValorServicos() As String
            Get
                Return pValorServicos
            End Get
            Set(ByVal Value As String)
                pValorServicos = Value
            End Set
        End Property

        Public Property ValorDeducoes() As String
            Get
                Return pValorDeducoes
            End Get
            Set(ByVal Value As String)
                pValorDeducoes = Value
            End Set
        End Property

        Public Property ValorPis() As String
            Get
                Return pValorPis
            End Get
            Set(ByVal Value As String)
                pValorPis = Value
            End Set
        End Property

        Public Property ValorCofins() As String
            Get
                Return pValorCofins
            End Get
            Set(ByVal Value As String)
                pValorCofins = Value
            End Set
        End Property

        Public Property ValorInss() As String
            Get
                Return pValorInss
            End Get
            Set(ByVal Value As String)
                pValorInss = Value
            End Set
        End Property

        Public Property ValorIr() As String
            Get
                Return pValorIr
            End Get
            Set(ByVal Value As String)
                pValorIr = Value
            End Set
        End Property

        Public Property ValorCsll() As String
            Get
                Return pValorCsll
            End Get
            Set(ByVal Value As String)
                pValorCsll = Value
            End Set
        End Property

        ''' <summary>
        ''' Validar accepts only "1" or "2" here; GerarXML writes the value unchanged.
        ''' </summary>
        Public Property IssRetido() As String
            Get
                Return pIssRetido
            End Get
            Set(ByVal Value As String)
                pIssRetido = Value
            End Set
        End Property

        Public Property ValorISS() As String
            Get
                Return pValorISS
            End Get
            Set(ByVal Value As String)
                pValorISS = Value
            End Set
        End Property

        Public Property ValorISSRetido() As String
            Get
                Return pValorISSRetido
            End Get
            Set(ByVal Value As String)
                pValorISSRetido = Value
            End Set
        End Property

        Public Property OutrasRetencoes() As String
            Get
                Return pOutrasRetencoes
            End Get
            Set(ByVal Value As String)
                pOutrasRetencoes = Value
            End Set
        End Property

        Public Property BaseCalculo() As String
            Get
                Return pBaseCalculo
            End Get
            Set(ByVal Value As String)
                pBaseCalculo = Value
            End Set
        End Property

        ''' <summary>
        ''' Kept in whatever decimal text the Decimal conversion produced; GerarXML swaps commas for
        ''' dots, and Validar swaps dots for commas before CDec.
        ''' </summary>
        Public Property Aliquota() As String
            Get
                Return pAliquota
            End Get
            Set(ByVal Value As String)
                pAliquota = Value
            End Set
        End Property

        Public Property ValorLiquidoNfse() As String
            Get
                Return pValorLiquidoNfse
            End Get
            Set(ByVal Value As String)
                pValorLiquidoNfse = Value
            End Set
        End Property

        Public Property DescontoIncondicionado() As String
            Get
                Return pDescontoIncondicionado
            End Get
            Set(ByVal Value As String)
                pDescontoIncondicionado = Value
            End Set
        End Property

        Public Property DescontoCondicionado() As String
            Get
                Return pDescontoCondicionado
            End Get
            Set(ByVal Value As String)
                pDescontoCondicionado = Value
            End Set
        End Property

        Public Property ItemListaServico() As String
            Get
                Return pItemListaServico
            End Get
            Set(ByVal Value As String)
                pItemListaServico = Value
            End Set
        End Property

        Public Property CodigoCNAE() As String
            Get
                Return pCodigoCNAE
            End Get
            Set(ByVal Value As String)
                pCodigoCNAE = Value
            End Set
        End Property

        Public Property CodigoTributacaoMunicipio() As String
            Get
                Return pCodigoTributacaoMunicipio
            End Get
            Set(ByVal Value As String)
                pCodigoTributacaoMunicipio = Value
            End Set
        End Property

        Public Property MunicipioPrestacaoServico() As String
            Get
                Return pMunicipioPrestacaoServico
            End Get
            Set(ByVal Value As String)
                pMunicipioPrestacaoServico = Value
            End Set
        End Property

        Public Property CpfCnpjPrestador() As String
            Get
                Return pCpfCnpjPrestador
            End Get
            Set(ByVal Value As String)
                pCpfCnpjPrestador = Value
            End Set
        End Property

        Public Property InscricaoMunicipalPrestador() As String
            Get
                Return pInscricaoMunicipalPrestador
            End Get
            Set(ByVal Value As String)
                pInscricaoMunicipalPrestador = Value
            End Set
        End Property

        Public Property CpfCnpjTomador() As String
            Get
                Return pCpfCnpjTomador
            End Get
            Set(ByVal Value As String)
                pCpfCnpjTomador = Value
            End Set
        End Property

        Public Property InscricaoMunicipalTomador() As String
            Get
                Return pInscricaoMunicipalTomador
            End Get
            Set(ByVal Value As String)
                pInscricaoMunicipalTomador = Value
            End Set
        End Property

        Public Property RazaoSocialTomador() As String
            Get
                Return pRazaoSocialTomador
            End Get
            Set(ByVal Value As String)
                pRazaoSocialTomador = Value
            End Set
        End Property

        Public Property EnderecoTomador() As String
            Get
                Return pEnderecoTomador
            End Get
            Set(ByVal Value As String)
                pEnderecoTomador = Value
            End Set
        End Property

        Public Property NumeroTomador() As String
            Get
                Return pNumeroTomador
            End Get
            Set(ByVal Value As String)
                pNumeroTomador = Value
            End Set
        End Property

        Public Property ComplementoTomador() As String
            Get
                Return pComplementoTomador
            End Get
            Set(ByVal Value As String)
                pComplementoTomador = Value
            End Set
        End Property

        Public Property BairroTomador() As String
            Get
                Return pBairroTomador
            End Get
            Set(ByVal Value As String)
                pBairroTomador = Value
            End Set
        End Property

        Public Property CidadeTomador() As String
            Get
                Return pCidadeTomador
            End Get
            Set(ByVal Value As String)
                pCidadeTomador = Value
            End Set
        End Property

        Public Property EstadoTomador() As String
            Get
                Return pEstadoTomador
            End Get
            Set(ByVal Value As String)
                pEstadoTomador = Value
            End Set
        End Property

        Public Property CepTomador() As String
            Get
                Return pCepTomador
            End Get
            Set(ByVal Value As String)
                pCepTomador = Value
            End Set
        End Property

        Public Property EmailTomador() As String
            Get
                Return pEmailTomador
            End Get
            Set(ByVal Value As String)
                pEmailTomador = Value
            End Set
        End Property

        Public Property TelefoneTomador() As String
            Get
                Return pTelefoneTomador
            End Get
            Set(ByVal Value As String)
                pTelefoneTomador = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting this replaces everything already gathered by LerDescricao, and later
        ''' LerDescricao calls add to the new value.
        ''' </summary>
        Public Property Discriminacao() As String
            Get
                Return pDiscriminacao
            End Get
            Set(ByVal Value As String)
                pDiscriminacao = Value
            End Set
        End Property

        Public Property RazaoSocialIntermediarioServico() As String
            Get
                Return pRazaoSocialIntermediarioServico
            End Get
            Set(ByVal Value As String)
                pRazaoSocialIntermediarioServico = Value
            End Set
        End Property

        Public Property CpfCnpjIntermediarioServico() As String
            Get
                Return pCpfCnpjIntermediarioServico
            End Get
            Set(ByVal Value As String)
                pCpfCnpjIntermediarioServico = Value
            End Set
        End Property

        Public Property InscricaoMunicipalIntermediarioServico() As String
            Get
                Return pInscricaoMunicipalIntermediarioServico
            End Get
            Set(ByVal Value As String)
                pInscricaoMunicipalIntermediarioServico = Value
            End Set
        End Property

        ''' <summary>
        ''' Set by LerObra; a non-Nothing value here together with ART makes GerarXML write the
        ''' construction-work element.
        ''' </summary>
        Public Property CodigoObra() As String
            Get
                Return pCodigoObra
            End Get
            Set(ByVal Value As String)
                pCodigoObra = Value
            End Set
        End Property

        Public Property ART() As String
            Get
                Return pART
            End Get
            Set(ByVal Value As String)
                pART = Value
            End Set
        End Property


#End Region

#Region " constructor "
        ''' <summary>
        ''' Maps the main record onto the fields by fixed 0-based offsets. Numeric slices that are
        ''' blank become 0 through IIf; any other slice that cannot convert makes CLng, CInt or CDec
        ''' throw InvalidCastException. The description, intermediary and construction-work fields
        ''' are left untouched here.
        ''' </summary>
        Public Sub New(ByVal linhaRegistro As String, ByVal lote As SyraLorLoteRPS)
            pLoteRPS = lote
            ' The RPS number is parsed before the length check so that the length exception can
            ' report which RPS it came from; characters 3–17 hold it.
            pNumeroRPS = CLng(IIf(linhaRegistro.Substring(3, 15).Trim() = "", 0, linhaRegistro.Substring(3, 15)))

            ' Valida tamanho do registro
            If linhaRegistro.Length < 848 Then
                ' 848 is the shortest record this layout accepts; everything from offset 768 to
                ' the end of the line is taken as the e-mail, so that area has at least 80
                ' characters.
                Throw New TamanhoDoRegistroIncorretoException(linhaRegistro.Length, 848, pNumeroRPS)
            End If

            ' Series comes from the 5 characters at offset 18, as a number without leading zeros.
            pSerieRPS = CLng(IIf(linhaRegistro.Substring(18, 5).Trim() = "", 0, linhaRegistro.Substring(18, 5)))
            ' RPS type is the single character at offset 23; a blank type becomes "0", which
            ' Validar rejects because it allows only 1 to 3.
            pTipoRPS = CInt(IIf(linhaRegistro.Substring(23, 1).Trim() = "", 0, linhaRegistro.Substring(23, 1)))
            ' The 14 characters at offset 24 are laid out as DDMMYYYYhhmmss; they are reordered to
            ' YYYY-MM-DDThh:mm:ss. The date parts are not checked here, and Validar tests them
            ' later with IsDate.
            pDataEmissaoRPS = linhaRegistro.Substring(28, 4) & "-" & linhaRegistro.Substring(26, 2) & "-" & _
                               linhaRegistro.Substring(24, 2) & "T" & linhaRegistro.Substring(32, 2) & ":" & _
                               linhaRegistro.Substring(34, 2) & ":" & linhaRegistro.Substring(36, 2)

            ' Offsets 38 to 41 are one-character codes, each defaulting to "0" when blank; Validar
            ' then rejects 0 for operation nature, simples-nacional option and cultural incentive,
            ' but allows 0 for the special tax regime.
            pNaturezaOperacaoRPS = CInt(IIf(linhaRegistro.Substring(38, 1).Trim() = "", 0, linhaRegistro.Substring(38, 1)))
            pRegimeEspecialTributacao = CInt(IIf(linhaRegistro.Substring(39, 1).Trim() = "", 0, linhaRegistro.Substring(39, 1)))
            pOptanteSimplesNacionalRPS = CInt(IIf(linhaRegistro.Substring(40, 1).Trim() = "", 0, linhaRegistro.Substring(40, 1)))
            pIncentivadorCulturalRPS = CInt(IIf(linhaRegistro.Substring(41, 1).Trim() = "", 0, linhaRegistro.Substring(41, 1)))
            ' Status is not read from the record; every record parsed here gets status "1".
            pStatusRPS = "1"
            ' Money fields take 17 characters: 15 integer digits, then 2 decimal digits joined
            ' with a comma. For example "000000000001234" + "," + "56" gives "000000000001234,56",
            ' which CDec reads as 1234.56 when the current culture uses a decimal comma. The blank
            ' test covers all 17 characters.
            pValorServicos = CDec(IIf(linhaRegistro.Substring(42, 17).Trim() = "", 0, linhaRegistro.Substring(42, 15) & "," & linhaRegistro.Substring(57, 2)))
            pValorDeducoes = CDec(IIf(linhaRegistro.Substring(59, 17).Trim() = "", 0, linhaRegistro.Substring(59, 15) & "," & linhaRegistro.Substring(74, 2)))
            pValorPis = CDec(IIf(linhaRegistro.Substring(76, 17).Trim() = "", 0, linhaRegistro.Substring(76, 15) & "," & linhaRegistro.Substring(91, 2)))
            pValorCofins = CDec(IIf(linhaRegistro.Substring(93, 17).Trim() = "", 0, linhaRegistro.Substring(93, 15) & "," & linhaRegistro.Substring(108, 2)))
            pValorInss = CDec(IIf(linhaRegistro.Substring(110, 17).Trim() = "", 0, linhaRegistro.Substring(110, 15) & "," & linhaRegistro.Substring(125, 2)))
            pValorIr = CDec(IIf(linhaRegistro.Substring(127, 17).Trim() = "", 0, linhaRegistro.Substring(127, 15) & "," & linhaRegistro.Substring(142, 2)))
            pValorCsll = CDec(IIf(linhaRegistro.Substring(144, 17).Trim() = "", 0, linhaRegistro.Substring(144, 15) & "," & linhaRegistro.Substring(159, 2)))
            ' The flag at offset 161 is kept raw; the CDbl just below throws on a blank or
            ' non-numeric flag, so such records fail here in the constructor.
            pIssRetido = linhaRegistro.Substring(161, 1)

            ' Offset 162 holds a single ISS amount. Its meaning depends on the flag: with flag 1
            ' it is the retained ISS; with any other flag it is the ordinary ISS.
            If (CDbl(pIssRetido) = 1) Then
                pValorISSRetido = CDec(IIf(linhaRegistro.Substring(162, 17).Trim() = "", 0, linhaRegistro.Substring(162, 15) & "," & linhaRegistro.Substring(177, 2)))
                pValorISS = "0"
            Else
                pValorISSRetido = "0"
                pValorISS = CDec(IIf(linhaRegistro.Substring(162, 17).Trim() = "", 0, linhaRegistro.Substring(162, 15) & "," & linhaRegistro.Substring(177, 2)))
            End If

            pOutrasRetencoes = CDec(IIf(linhaRegistro.Substring(179, 17).Trim() = "", 0, linhaRegistro.Substring(179, 15) & "," & linhaRegistro.Substring(194, 2)))
            pBaseCalculo = CDec(IIf(linhaRegistro.Substring(196, 17).Trim() = "", 0, linhaRegistro.Substring(196, 15) & "," & linhaRegistro.Substring(211, 2)))
            ' The rate uses 4 decimal places: 5 integer digits + "," + 4 decimal digits. For
            ' example "00003" and "5000" give 3.5.
            pAliquota = CDec(IIf(linhaRegistro.Substring(213, 9).Trim() = "", 0, linhaRegistro.Substring(213, 5) & "," & linhaRegistro.Substring(218, 4)))
            pValorLiquidoNfse = CDec(IIf(linhaRegistro.Substring(222, 17).Trim() = "", 0, linhaRegistro.Substring(222, 15) & "," & linhaRegistro.Substring(237, 2)))
            pDescontoIncondicionado = CDec(IIf(linhaRegistro.Substring(239, 17).Trim() = "", 0, linhaRegistro.Substring(239, 15) & "," & linhaRegistro.Substring(254, 2)))
            pDescontoCondicionado = CDec(IIf(linhaRegistro.Substring(256, 17).Trim() = "", 0, linhaRegistro.Substring(256, 15) & "," & linhaRegistro.Substring(271, 2)))
            ' The service-list item is kept as trimmed text with no numeric conversion, so its
            ' format stays exactly as in the record.
            pItemListaServico = linhaRegistro.Substring(273, 4).Trim()
            ' CNAE, municipal tax code and municipality of service go through CLng with no blank
            ' guard, so a blank slice in any of them throws during construction.
            pCodigoCNAE = CLng(linhaRegistro.Substring(277, 8))
            pCodigoTributacaoMunicipio = CLng(linhaRegistro.Substring(285, 20).Trim)
            pMunicipioPrestacaoServico = CLng(linhaRegistro.Substring(305, 7))
            ' Provider and customer CPF/CNPJ slices are 14 characters and are trimmed but not
            ' stripped of punctuation; GerarXML and Validar remove dots, slashes and hyphens when
            ' they need the digits.
            pCpfCnpjPrestador = linhaRegistro.Substring(312, 14).Trim()
            pInscricaoMunicipalPrestador = linhaRegistro.Substring(326, 15).Trim()
            pCpfCnpjTomador = linhaRegistro.Substring(341, 14).Trim()
            pInscricaoMunicipalTomador = linhaRegistro.Substring(355, 15).Trim()
            pRazaoSocialTomador = linhaRegistro.Substring(370, 115).Trim()
            pEnderecoTomador = linhaRegistro.Substring(485, 125).Trim()
            pNumeroTomador = linhaRegistro.Substring(610, 10).Trim()
            pComplementoTomador = linhaRegistro.Substring(620, 60).Trim()
            pBairroTomador = linhaRegistro.Substring(680, 60).Trim()
            ' The customer city is a 7-character numeric code; a blank slice becomes "0". Because
            ' of that the field is never empty after construction, and GerarXML always writes a
            ' Cidade element.
            pCidadeTomador = CLng(IIf(linhaRegistro.Substring(740, 7).Trim() = "", 0, linhaRegistro.Substring(740, 7).Trim()))
            pEstadoTomador = linhaRegistro.Substring(747, 2).Trim()
            pCepTomador = linhaRegistro.Substring(749, 8).Trim()
            ' The e-mail runs from offset 768 to the end of the line, so any trailing content on
            ' the record becomes part of it before trimming.
            pEmailTomador = linhaRegistro.Substring(768, linhaRegistro.Length - 768).Trim()
            ' The phone number sits between the postcode and the e-mail, at offset 757, 11
            ' characters long.
            pTelefoneTomador = linhaRegistro.Substring(757, 11).Trim()
        End Sub
#End Region

#Region " GerarXML "
        ''' <summary>
        ''' Appends one description line, skipping its first 3 characters, and adds a CRLF. Calling
        ''' it once per follow-up line builds a multi-line description in reading order. GerarXML's
        ''' Trim later removes the final CRLF.
        ''' </summary>
        Sub LerDescricao(ByVal linhaRegistro As String)
            pDiscriminacao += linhaRegistro.Substring(3, linhaRegistro.Length - 3) + vbCrLf
        End Sub

        ''' <summary>
        ''' Reads the intermediary from a follow-up line: name at 3–117, CPF/CNPJ at 119–132,
        ''' municipal registration at 134–148; characters 118 and 133 are skipped. A line shorter
        ''' than 149 characters makes Substring throw ArgumentOutOfRangeException. GerarXML does not
        ''' write these fields.
        ''' </summary>
        Sub LerIntermediario(ByVal linhaRegistro As String)
            pRazaoSocialIntermediarioServico = linhaRegistro.Substring(3, 115).Trim
            pCpfCnpjIntermediarioServico = linhaRegistro.Substring(119, 14).Trim
            pInscricaoMunicipalIntermediarioServico = linhaRegistro.Substring(134, 15).Trim
        End Sub

        ''' <summary>
        ''' Reads the work code from 3–17 and the ART from 19–33, skipping character 18. After this
        ''' call both fields are non-Nothing even if blank, so GerarXML will write the
        ''' construction-work group.
        ''' </summary>
        Sub LerObra(ByVal linhaRegistro As String)
            pCodigoObra = linhaRegistro.Substring(3, 15).Trim
            pART = linhaRegistro.Substring(19, 15).Trim
        End Sub

        ''' <summary>
        ''' Writes the Rps fragment into an in-memory StringWriter and returns its text. No
        ''' WriteStartDocument call is made, so there is no XML declaration and the fragment can be
        ''' embedded in a larger batch document.
        ''' </summary>
        Function GerarXML() As String
            Dim sw As New IO.StringWriter
            Dim w As New XmlTextWriter(sw)
            ' Every element goes into this one namespace URI. The "tc" prefix is declared on the
            ' outer elements, and WriteElementString children reuse it because the writer looks up
            ' the prefix for a namespace already in scope.
            Dim ns As String = My.Resources.SyraLorTiposComplexosSchemaUri
            Dim tomadorCpfCnpj As String = ""
            Dim tomadorInscricaoMunicipal As String = ""

            ' Foreign customers (state "EX") may have no CPF/CNPJ, so that branch guards against
            ' Nothing and trims. For domestic customers only the punctuation is stripped; for
            ' example "11.222.333/0001-44" becomes "11222333000144".
            If pEstadoTomador = "EX" Then
                If IsNothing(pCpfCnpjTomador) Then
                    tomadorCpfCnpj = ""
                Else
                    tomadorCpfCnpj = pCpfCnpjTomador.Replace(".", "").Replace("/", "").Replace("-", "").Trim
                End If

                ' Both outcomes give the same value; for a foreign customer with a blank
                ' registration, tomadorInscricaoMunicipal stays "", and the InscricaoMunicipal
                ' element is then left out further down.
                If pInscricaoMunicipalTomador = "" Then
                    tomadorInscricaoMunicipal = ""
                Else
                    tomadorInscricaoMunicipal = pInscricaoMunicipalTomador
                End If
            Else
                tomadorCpfCnpj = pCpfCnpjTomador.Replace(".", "").Replace("/", "").Replace("-", "")
                tomadorInscricaoMunicipal = pInscricaoMunicipalTomador
            End If

            With w
                ' Nesting order: Rps > InfRps > IdentificacaoRps (number, series, type); then the
                ' timestamp and flags; then Servico > Valores; then Prestador; then Tomador; then
                ' the optional ContrucaoCivil. Each WriteEndElement closes the innermost open
                ' element.
                .WriteStartElement("tc", "Rps", ns)
                .WriteStartElement("tc", "InfRps", ns)
                .WriteStartElement("tc", "IdentificacaoRps", ns)
                .WriteElementString("Numero", ns, pNumeroRPS)
                .WriteElementString("Serie", ns, pSerieRPS)
                .WriteElementString("Tipo", ns, pTipoRPS)
                .WriteEndElement()
                .WriteElementString("DataEmissao", ns, pDataEmissaoRPS)
                .WriteElementString("NaturezaOperacao", ns, pNaturezaOperacaoRPS)

                ' The constructor stores a blank regime as "0", so blank and zero both leave this
                ' element out; any other value is written as it stands.
                If pRegimeEspecialTributacao <> "" AndAlso CDbl(pRegimeEspecialTributacao) <> 0 Then
                    .WriteElementString("RegimeEspecialTributacao", ns, pRegimeEspecialTributacao)
                End If

                .WriteElementString("OptanteSimplesNacional", ns, pOptanteSimplesNacionalRPS)
                .WriteElementString("IncentivadorCultural", ns, pIncentivadorCulturalRPS)
                .WriteElementString("Status", ns, pStatusRPS)

                .WriteStartElement("tc", "Servico", ns)
                .WriteStartElement("tc", "Valores", ns)
                ' Decimal commas become dots. For example a stored "1234,56" is written as
                ' 1234.56; a value stored with no decimal part, such as "0", is written as it is.
                .WriteElementString("ValorServicos", ns, pValorServicos.Replace(",", "."))

                ' The constructor always stores a number here, so these non-empty checks matter
                ' only when a caller has set a property to "" directly.
                If pValorDeducoes <> "" Then
                    .WriteElementString("ValorDeducoes", ns, pValorDeducoes.Replace(",", "."))
                End If

                If pValorPis <> "" Then
                    .WriteElementString("ValorPis", ns, pValorPis.Replace(",", "."))
                End If

                If pValorCofins <> "" Then
                    .WriteElementString("ValorCofins", ns, pValorCofins.Replace(",", "."))
                End If

                If pValorInss <> "" Then
                    .WriteElementString("ValorInss", ns, pValorInss.Replace(",", "."))
                End If

                If pValorIr <> "" Then
                    .WriteElementString("ValorIr", ns, pValorIr.Replace(",", "."))
                End If

                If pValorCsll <> "" Then
                    .WriteElementString("ValorCsll", ns, pValorCsll.Replace(",", "."))
                End If

                .WriteElementString("IssRetido", ns, pIssRetido)

                If pOutrasRetencoes <> "" Then
                    .WriteElementString("OutrasRetencoes", ns, pOutrasRetencoes.Replace(",", "."))
                End If

                .WriteElementString("BaseCalculo", ns, pBaseCalculo.Replace(",", "."))
                .WriteElementString("Aliquota", ns, pAliquota.Replace(",", "."))
                .WriteElementString("ValorLiquidoNfse", ns, pValorLiquidoNfse.Replace(",", "."))

                ' Exactly one of the two ISS amounts holds the record's value and the other holds
                ' "0", so both elements are always written.
                If pValorISSRetido <> "" Then
                    .WriteElementString("ValorIssRetido", ns, pValorISSRetido.Replace(",", "."))
                Else
                    .WriteElementString("ValorIssRetido", ns, "0")
                End If

                If pValorISS <> "" Then
                    .WriteElementString("ValorIss", ns, pValorISS.Replace(",", "."))
                Else
                    .WriteElementString("ValorIss", ns, "0")
                End If

                .WriteElementString("DescontoCondicionado", ns, pDescontoCondicionado.Replace(",", "."))
                .WriteElementString("DescontoIncondicionado", ns, pDescontoIncondicionado.Replace(",", "."))
                .WriteEndElement()

                .WriteElementString("ItemListaServico", ns, pItemListaServico)
                ' CodigoCnae is left out only when the field is Nothing; after construction it
                ' always holds the text of a number.
                If Not IsNothing(pCodigoCNAE) Then
                    .WriteElementString("CodigoCnae", ns, pCodigoCNAE)
                End If
                .WriteElementString("CodigoTributacaoMunicipio", ns, pCodigoTributacaoMunicipio)

                ' The description is cut to its first 1999 characters before trimming, so any
                ' trailing CRLF and spaces at the cut point are removed as well.
                If pDiscriminacao.Length > 1999 Then
                    .WriteElementString("Discriminacao", ns, pDiscriminacao.Substring(0, 1999).Trim)
                Else
                    .WriteElementString("Discriminacao", ns, pDiscriminacao.Trim)
                End If

                .WriteElementString("MunicipioPrestacaoServico", ns, pMunicipioPrestacaoServico)
                .WriteEndElement()

                .WriteStartElement("tc", "Prestador", ns)
                .WriteStartElement("tc", "CpfCnpj", ns)

                ' A result of 11 digits is written as Cpf; any other length, including 0, is
                ' written as Cnpj. For example "111.222.333-44" becomes "11122233344", which is a
                ' Cpf.
                Dim prestadorCpfCnpjTrim As String = pCpfCnpjPrestador.Replace(".", "").Replace("/", "").Replace("-", "").Trim
                Select Case (prestadorCpfCnpjTrim.Length)
                    Case 11
                        .WriteElementString("Cpf", ns, prestadorCpfCnpjTrim)
                    Case Else
                        .WriteElementString("Cnpj", ns, prestadorCpfCnpjTrim)
                End Select

                .WriteEndElement()
                .WriteElementString("InscricaoMunicipal", ns, pInscricaoMunicipalPrestador)
                .WriteEndElement()

                .WriteStartElement("tc", "Tomador", ns)
                .WriteStartElement("tc", "IdentificacaoTomador", ns)
                .WriteStartElement("tc", "CpfCnpj", ns)

                ' Same length rule for the customer, using the value prepared above; a foreign
                ' customer with no document gets an empty Cnpj element.
                Select Case (tomadorCpfCnpj.Length)
                    Case 11
                        .WriteElementString("Cpf", ns, tomadorCpfCnpj)
                    Case Else
                        .WriteElementString("Cnpj", ns, tomadorCpfCnpj)
                End Select

                .WriteEndElement()
                If tomadorInscricaoMunicipal <> "" Then
                    .WriteElementString("InscricaoMunicipal", ns, tomadorInscricaoMunicipal)
                End If
                .WriteEndElement()

                .WriteElementString("RazaoSocial", ns, pRazaoSocialTomador)

                .WriteStartElement("tc", "Endereco", ns)

                ' Each address part is written only when it has non-blank text; Complemento tests
                ' the untrimmed length, which works the same here because the constructor already
                ' trimmed it.
                If pEnderecoTomador.Trim.Length > 0 Then
                    .WriteElementString("Endereco", ns, pEnderecoTomador)
                End If

                If pNumeroTomador.Trim.Length > 0 Then
                    .WriteElementString("Numero", ns, pNumeroTomador)
                End If

                If pComplementoTomador.Length > 0 Then
                    .WriteElementString("Complemento", ns, pComplementoTomador)
                End If

                If pBairroTomador.Trim.Length > 0 Then
                    .WriteElementString("Bairro", ns, pBairroTomador)
                End If

                If pCidadeTomador.Trim.Length > 0 Then
                    .WriteElementString("Cidade", ns, pCidadeTomador)
                End If

                If pEstadoTomador.Trim.Length > 0 Then
                    .WriteElementString("Estado", ns, pEstadoTomador)
                End If

                If pCepTomador.Trim.Length > 0 Then
                    .WriteElementString("Cep", ns, pCepTomador)
                End If

                .WriteEndElement()

                ' The phone is compared after removing parentheses and hyphens, so a value made
                ' only of those characters counts as empty. The Contato element opens only when a
                ' phone or an e-mail will be written inside it.
                If pTelefoneTomador.Replace("(", "").Replace(")", "").Replace("-", "").Trim.Length > 0 OrElse pEmailTomador.Length > 0 Then
                    .WriteStartElement("tc", "Contato", ns)
                    If pTelefoneTomador.Replace("(", "").Replace(")", "").Replace("-", "").Trim.Length > 0 Then
                        .WriteElementString("Telefone", ns, pTelefoneTomador.Replace("(", "").Replace(")", "").Replace("-", "").Trim)
                    End If
                    If pEmailTomador.Length > 0 Then
                        .WriteElementString("Email", ns, pEmailTomador)
                    End If
                    .WriteEndElement()
                End If

                .WriteEndElement()

                ' Both construction-work fields are non-Nothing only after LerObra has run or both
                ' properties have been set.
                If Not pCodigoObra Is Nothing AndAlso Not pART Is Nothing Then
                    .WriteStartElement("tc", "ContrucaoCivil", ns)
                    .WriteElementString("CodigoObra", ns, pCodigoObra)
                    .WriteElementString("Art", ns, pART)
                    .WriteEndElement()
                End If

                .WriteEndElement()
                ' Closes Rps as an explicit full end tag; Close then flushes the writer into the
                ' StringWriter before the text is read.
                .WriteFullEndElement()
                .Close()
            End With

            Return sw.ToString()
        End Function
#End Region

#Region " Validate "

        ''' <summary>
        ''' Applies the rules in a fixed order and throws LoteRPSInvalidoException at the first one
        ''' that fails, so only one problem is reported per call. It returns True when every rule
        ''' passes and has no path that returns False. Values are read after the constructor's
        ''' conversions, so a blank numeric slice shows up here as "0".
        ''' </summary>
        Public Function Validar() As Boolean

            Dim valoresDeducoes, valorLiquido As Decimal

            ' Checks that the rebuilt timestamp string parses as a date; impossible parts from the
            ' record, such as month 13, fail here.
            If Not IsDate(pDataEmissaoRPS) Then
                Throw New LoteRPSInvalidoException("O campo data Emissão do RPS " & pNumeroRPS & " não é uma data válida.")
            End If

            If pIssRetido <> "" Then
                If CInt(pIssRetido) <> 1 AndAlso CInt(pIssRetido) <> 2 Then
                    Throw New LoteRPSInvalidoException("Utilize um dos tipos: 1 para ISS Retido ou 2 para ISS não Retido. Erro no RPS " & pNumeroRPS & ".")
                End If
            Else
                Throw New LoteRPSInvalidoException("Campo ISSRetido inválido.")
            End If

            ' Type must be 1, 2 or 3; the constructor turns a blank type into "0", which is
            ' rejected here.
            If CDbl(pTipoRPS) < 1 OrElse CDbl(pTipoRPS) > 3 Then
                Throw New LoteRPSInvalidoException("Utilize um dos tipos especificados: RPS(1), RPS-C(2) ou RPS-M(3). Erro no RPS " & pNumeroRPS & ".")
            End If

            ' Matching is exact string equality against the trimmed registration, so extra padding
            ' or punctuation in either value makes them differ.
            If pLoteRPS.InscricaoMunicipalLote <> pInscricaoMunicipalPrestador Then
                Throw New LoteRPSInvalidoException("Inscrição Municipal do prestador especificada no lote não confere com o prestador informado no RPS. Erro no RPS " & pNumeroRPS & ".")
            End If

            ' Equal provider and customer registrations are taken to mean self-billing; two blank
            ' registrations also count as equal and are rejected.
            If pInscricaoMunicipalPrestador = pInscricaoMunicipalTomador Then
                Throw New LoteRPSInvalidoException("O tomador de serviços informado é o próprio prestador. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pOptanteSimplesNacionalRPS = "" Then
                Throw New LoteRPSInvalidoException("Campo de optante pelo simples nacional não informado. Utilize um dos tipos: 1 – Sim; 2 - Não. Erro no RPS " & pNumeroRPS & ".")
            End If

            If CInt(pOptanteSimplesNacionalRPS) < 1 OrElse CInt(pOptanteSimplesNacionalRPS) > 2 Then
                Throw New LoteRPSInvalidoException("Informação de optante pelo simples nacional inválida.. Utilize um dos tipos: 1 – Sim; 2 - Não. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pIncentivadorCulturalRPS = "" Then
                Throw New LoteRPSInvalidoException("Campo de incentivador cultural não informado. Utilize um dos tipos: 1 – Sim; 2 - Não. Erro no RPS " & pNumeroRPS & ".")
            End If

            If CInt(pIncentivadorCulturalRPS) < 1 OrElse CInt(pIncentivadorCulturalRPS) > 2 Then
                Throw New LoteRPSInvalidoException("Informação de incentivador cultural inválida. Utilize um dos tipos: 1 – Sim; 2 - Não. Erro no RPS " & pNumeroRPS & ".")
            End If

            ' CNAE is required only when the provider document has 14 digits (a CNPJ), measured
            ' after removing punctuation.
            If pCpfCnpjPrestador.Replace(".", "").Replace("/", "").Replace("-", "").Trim().Length = 14 AndAlso pCodigoCNAE = "" Then
                Throw New LoteRPSInvalidoException("Código CNAE não Informado. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pItemListaServico = "" Then
                Throw New LoteRPSInvalidoException("Item da lista de serviço não informado para a operação. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pCodigoTributacaoMunicipio = "" Then
                Throw New LoteRPSInvalidoException("Código de tributação inexistente. Erro no RPS " & pNumeroRPS & ".")
            End If

            Dim regimeTributacao As Integer = -1
            ' Regime must be a whole number from 0 to 4; TryParse failing on non-integer text
            ' short-circuits the OrElse before the CDbl calls can throw.
            If Not Integer.TryParse(pRegimeEspecialTributacao, regimeTributacao) OrElse CDbl(pRegimeEspecialTributacao) > 4 OrElse CDbl(pRegimeEspecialTributacao) < 0 Then
                Throw New LoteRPSInvalidoException("Regime especial de tributação não informado. Utilize um dos tipos: 0 - Nenhum; 1 – Microempresa Municipal; 2 – Estimativa; 3 – Sociedade de Profissionais; 4 – Cooperativa. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pRazaoSocialTomador.Length = 0 Then
                Throw New LoteRPSInvalidoException("Campo razão social do tomador não informado. Erro no RPS " & pNumeroRPS & ".")
            End If

            ' City, then document: a customer not marked "EX" must have some CPF/CNPJ text; this
            ' check sits in the Else branch, so it runs only when the city is non-empty.
            If pCidadeTomador.Length = 0 Then
                Throw New LoteRPSInvalidoException("Campo cidade do tomador não informado (obrigatório para tomador com CNPJ). Erro no RPS " & pNumeroRPS & ".")
            Else
                If pEstadoTomador <> "EX" AndAlso pCpfCnpjTomador.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("Campo CPFCNPJTomador informado incorretamente. Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' Zero (a blank slice) and values outside 1 to 6 throw the same message; the first
            ' check is fully covered by the second.
            If CInt(pNaturezaOperacaoRPS) = 0 Then
                Throw New LoteRPSInvalidoException("Natureza da operação não informada. Utilize um dos tipos: 1 – Tributação no municipio; 2 – Tributação fora do municipio; " & vbCrLf & "3 – Isenção; 4 – Imune; 5 – Exigibilidade suspensa por decisão judicial; 6 – Exigibilidade suspensa por procedimento administrativo." & vbCrLf & "Erro no RPS " & pNumeroRPS & ".")
            End If

            If CInt(pNaturezaOperacaoRPS) < 1 OrElse CInt(pNaturezaOperacaoRPS) > 6 Then
                Throw New LoteRPSInvalidoException("Natureza da operação não informada. Utilize um dos tipos: 1 – Tributação no municipio; 2 – Tributação fora do municipio; " & vbCrLf & "3 – Isenção; 4 – Imune; 5 – Exigibilidade suspensa por decisão judicial; 6 – Exigibilidade suspensa por procedimento administrativo." & vbCrLf & "Erro no RPS " & pNumeroRPS & ".")
            End If

            If pDiscriminacao.Trim.Length <= 0 Then
                Throw New LoteRPSInvalidoException("O campo discriminação dos serviços não foi preenchido. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pDataEmissaoRPS.Length <= 0 Then
                Throw New LoteRPSInvalidoException("Data da emissão do RPS não informada. Erro no RPS " & pNumeroRPS & ".")
            End If

            If Not IsDate(pDataEmissaoRPS) Then
                Throw New LoteRPSInvalidoException("Data da emissão do RPS inválida. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pEmailTomador.Length > 0 Then
                Dim emailTomadorRegex As New Regex("\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*")
                Dim emailTomadorMatch As Match = emailTomadorRegex.Match(pEmailTomador)
                If (Not emailTomadorMatch.Success) Then
                    Throw New LoteRPSInvalidoException("Campo e-mail do tomador informado incorretamente. Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' After construction the number, series and date are all non-empty, so this block
            ' always runs; a blank number slice was stored as "0", so CLng gives 0 and the RPS is
            ' reported as having no number.
            If pSerieRPS.Length > 0 OrElse pNumeroRPS <> "" OrElse pDataEmissaoRPS <> "" Then
                If pSerieRPS.Length = 0 Then
                    Throw New LoteRPSInvalidoException("Série do RPS não informada. Erro no RPS " & pNumeroRPS & ".")
                End If
                If pNumeroRPS = "" Then
                    Throw New LoteRPSInvalidoException("Número do RPS não informado. Erro no RPS " & pNumeroRPS & ".")
                End If
                If CLng(pNumeroRPS) = 0 Then
                    Throw New LoteRPSInvalidoException("Número do RPS não informado. Erro no RPS " & pNumeroRPS & ".")
                End If
                If pDataEmissaoRPS = "" Then
                    Throw New LoteRPSInvalidoException("Data da emissão do RPS não informada. Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            If pValorServicos.Length <= 0 Then
                Throw New LoteRPSInvalidoException("O valor dos serviços deverá ser superior a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
            End If

            If CDec(pValorServicos) <= 0 Then
                Throw New LoteRPSInvalidoException("O valor dos serviços deverá ser superior a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
            End If

            ' The two discounts together must be strictly less than the service value. For example
            ' services 100,00 with discounts 30,00 and 70,00 give 100 >= 100, and the RPS is
            ' rejected.
            If pDescontoCondicionado.Length <= 0 OrElse pDescontoIncondicionado.Length <= 0 Then
                Throw New LoteRPSInvalidoException("O valor dos descontos deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
            End If
            If CDec(pDescontoCondicionado) + CDec(pDescontoIncondicionado) >= CDec(pValorServicos) Then
                Throw New LoteRPSInvalidoException("O valor dos descontos deverá ser inferior ou igual ao valor dos serviços. Erro no RPS " & pNumeroRPS & ".")
            End If

            If pValorDeducoes <> "" Then
                If CDec(pValorDeducoes) < 0 Then
                    Throw New LoteRPSInvalidoException("O valor das deduções deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ''-------------- retenções ----------

            ' PIS
            If pValorPis <> "" Then
                If pValorPis.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("O valor do PIS deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
                If CDec(pValorPis) < 0 Then
                    Throw New LoteRPSInvalidoException("O valor do PIS deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' COFINS
            If pValorCofins <> "" Then
                If pValorCofins.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("O valor da Cofins deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
                If CDec(pValorCofins) < 0 Then
                    Throw New LoteRPSInvalidoException("O valor da Cofins deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' INSS
            If pValorInss <> "" Then
                If pValorInss.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("O valor do INSS deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
                If CDec(pValorInss) < 0 Then
                    Throw New LoteRPSInvalidoException("O valor do INSS deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' IR
            If pValorIr <> "" Then
                If pValorIr.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("O valor do IR deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
                If CDec(pValorIr) < 0 Then
                    Throw New LoteRPSInvalidoException("O valor do IR deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' CSLL
            If pValorCsll <> "" Then
                If pValorCsll.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("O valor da CSLL deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
                If CDec(pValorCsll) < 0 Then
                    Throw New LoteRPSInvalidoException("O valor da CSLL deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' OUTRAS RETENÇÕES
            If pOutrasRetencoes <> "" Then
                If pOutrasRetencoes.Length <= 0 Then
                    Throw New LoteRPSInvalidoException("O valor de Outras Retenções deverá ser superior ou igual a R$ 0,00 (zero). Erro no RPS " & pNumeroRPS & ".")
                End If
            End If

            ' BC
            If pBaseCalculo = "" Then
                Throw New LoteRPSInvalidoException("O valor da Base de Calculo deve ser maior R$ 0,00. Erro no RPS " & pNumeroRPS & ".")
            End If

            ' Item lista serviço
            If pItemListaServico.Length <= 0 Then
                Throw New LoteRPSInvalidoException("Item da lista de serviço não informado para a operação. Erro no RPS " & pNumeroRPS & ".")
            End If

            ' Aliquota
            If pAliquota = "" Then
                Throw New LoteRPSInvalidoException("O valor da Alíquota deve ser maior 0,00 %. Erro no RPS " & pNumeroRPS & ".")
            End If

            ' For simples-nacional providers the rate must lie between 2 and 5 inclusive; dots
            ' become commas before CDec so the text parses where the decimal separator is a comma.
            ' For example 3,5 passes and 1,5 fails.
            If pOptanteSimplesNacionalRPS = "1" Then
                If CDec(pAliquota.Replace(".", ",")) < 2 OrElse CDec(pAliquota.Replace(".", ",")) > 5 Then
                    Throw New LoteRPSInvalidoException("Aliquota Inválida.Informe uma aliquota entre 2% e 5%. Erro no RPS " & pNumeroRPS & ".")
                End If
            End If


            ' Retained ISS ("1") requires an amount, a customer municipal registration, and an
            ' amount no larger than the service value. Otherwise the ordinary ISS amount must not
            ' exceed the service value.
            Select Case pIssRetido
                Case ""
                    Throw New LoteRPSInvalidoException("Campo ISSRetido inválido. Erro no RPS " & pNumeroRPS & ".")

                Case Else
                    If CInt(pIssRetido) < 1 AndAlso CInt(pIssRetido) > 2 Then
                        Throw New LoteRPSInvalidoException("Campo ISSRetido inválido. Erro no RPS " & pNumeroRPS & ".")
                    ElseIf pIssRetido = "1" Then
                        If pValorISSRetido = "" Then
                            Throw New LoteRPSInvalidoException("Valor do ISS retido não informado. Erro no RPS " & pNumeroRPS & ".")
                        End If

                        If pInscricaoMunicipalTomador = "" Then
                            Throw New LoteRPSInvalidoException("Quando o imposto for retido = 'SIM', a inscrição municipal deve ser preenchida. Erro no RPS " & pNumeroRPS & ".")
                        End If

                        If CDec(pValorISSRetido) > CDec(pValorServicos) Then
                            Throw New LoteRPSInvalidoException("Valor da retenção deverá ser inferior ou igual ao valor dos serviços. Erro no RPS " & pNumeroRPS & ".")
                        End If
                    ElseIf CDec(pValorISS) > CDec(pValorServicos) Then
                        Throw New LoteRPSInvalidoException("Valor da retenção deverá ser inferior ou igual ao valor dos serviços. Erro no RPS " & pNumeroRPS & ".")
                    End If

            End Select

            ' Validando valor de descontos

            ' iniciando as variaveis de validação
            valoresDeducoes = 0
            ' Both accumulators start at zero, and every present retention and discount is added
            ' to valoresDeducoes below.
            valorLiquido = 0

            ' The net value is the service value minus retained ISS, PIS, COFINS, INSS, IR, CSLL,
            ' both discounts and other retentions; ValorDeducoes and ordinary ISS are not
            ' subtracted. When ISS is not retained its field holds "0" and adds nothing.
            If pValorISSRetido <> "" Then
                valoresDeducoes += CDec(pValorISSRetido.Replace(".", ","))
            End If
            If pValorPis <> "" Then
                valoresDeducoes += CDec(pValorPis.Replace(".", ","))
            End If
            If pValorCofins <> "" Then
                valoresDeducoes += CDec(pValorCofins.Replace(".", ","))
            End If
            If pValorInss <> "" Then
                valoresDeducoes += CDec(pValorInss.Replace(".", ","))
            End If
            If pValorIr <> "" Then
                valoresDeducoes += CDec(pValorIr.Replace(".", ","))
            End If
            If pValorCsll <> "" Then
                valoresDeducoes += CDec(pValorCsll.Replace(".", ","))
            End If
            If pDescontoCondicionado <> "" Then
                valoresDeducoes += CDec(pDescontoCondicionado.Replace(".", ","))
            End If
            If pDescontoIncondicionado <> "" Then
                valoresDeducoes += CDec(pDescontoIncondicionado.Replace(".", ","))
            End If
            If pOutrasRetencoes <> "" Then
                valoresDeducoes += CDec(pOutrasRetencoes.Replace(".", ","))
            End If

            ' Worked example: services 1000,00, PIS 6,50, COFINS 30,00, retained ISS 50,00,
            ' everything else 0, gives 913,50.
            valorLiquido = CDec(pValorServicos.Replace(".", ",")) - valoresDeducoes

            ' The comparison is exact Decimal equality, so the declared net value must match the
            ' computed one to the cent; in the example above, a declared 913,49 is rejected.
            If valorLiquido <> CDec(pValorLiquidoNfse.Replace(".", ",")) Then
                Throw New LoteRPSInvalidoException("Valor Líquido da nota não está de acordo com os dados informados. Erro no RPS " & pNumeroRPS & ".")
            End If


            Return True

        End Function

#End Region

    End Class

End Namespace
