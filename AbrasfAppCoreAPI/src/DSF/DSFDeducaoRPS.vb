' Parses one fixed-width deduction record of an RPS into string fields and writes them as a
' Deducao XML fragment. The constructor cuts the line at fixed offsets. Validar then checks the
' numeric fields and rewrites them in normalised form, throwing LoteRPSInvalidoException on the
' first bad one. GerarXML reads the same fields to build the XML. Amounts are kept as strings with
' a comma before the last two digits and are read back with the current culture. Calling Validar
' before GerarXML turns malformed numbers into descriptive exceptions instead of cast errors.
Option Strict On
Imports AbrasfAppCoreAPI.Exceptions
Imports System.Xml
Imports System.Globalization
Imports System.IO


Namespace DSF
''' <summary>Classe que representa uma dedução de um RPS</summary>
Public Class DSFDeducaoRPS

#Region " Campos Privados"
    Private pDeducaoPor As String
    Private pTipoDeducao As String
    Private pCPFCNPJReferencia As String
    Private pNumeroNFReferencia As String
    Private pValorTotalReferencia As String
    Private pPercentualDeduzir As String
    Private pValorDeduzir As String

#End Region

#Region " Propriedades Públicas "

    Public Property DeducaoPor() As String
        Get
            Return pDeducaoPor
        End Get
        Set(ByVal value As String)
            pDeducaoPor = value
        End Set
    End Property

    Public Property TipoDeducao() As String
        Get
            Return pTipoDeducao
        End Get
        Set(ByVal value As String)
            pTipoDeducao = value
        End Set
    End Property

    Public Property CPFCNPJReferencia() As String
        Get
            Return pCPFCNPJReferencia
        End Get
        Set(ByVal value As String)
            pCPFCNPJReferencia = value
        End Set
    End Property

    Public Property NumeroNFReferencia() As String
        Get
            Return pNumeroNFReferencia
        End Get
        Set(ByVal value As String)
            pNumeroNFReferencia = value
        End Set
    End Property

    Public Property ValorTotalReferencia() As String
        Get
            Return pValorTotalReferencia
        End Get
        Set(ByVal value As String)
            pValorTotalReferencia = value
        End Set
    End Property

    Public Property PercentualDeduzir() As String
        Get
            Return pPercentualDeduzir
        End Get
        Set(ByVal value As String)
            pPercentualDeduzir = value
        End Set
    End Property

    Public Property ValorDeduzir() As String
        Get
            Return pValorDeduzir
        End Get
        Set(ByVal value As String)
            pValorDeduzir = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Slices the record by fixed positions: characters 0-2 are not read and text fields are
    ''' trimmed. Each amount is 13 integer digits plus 2 decimals joined with a comma, so
    ''' "0000000001234" and "56" give "0000000001234,56". The line must hold at least 347
    ''' characters, otherwise Substring throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(ByVal linhaRegistro As String)
        pDeducaoPor = linhaRegistro.Substring(3, 20).Trim
        pTipoDeducao = linhaRegistro.Substring(23, 255).Trim
        pCPFCNPJReferencia = linhaRegistro.Substring(278, 14).Trim
        pNumeroNFReferencia = linhaRegistro.Substring(292, 10).Trim
        pValorTotalReferencia = linhaRegistro.Substring(302, 13) & "," & linhaRegistro.Substring(315, 2)
        pPercentualDeduzir = linhaRegistro.Substring(317, 13) & "," & linhaRegistro.Substring(330, 2)
        pValorDeduzir = linhaRegistro.Substring(332, 13) & "," & linhaRegistro.Substring(345, 2)


    End Sub

    'Este método gera o XML de envio do lote para o verificador
    Public Function GerarXML() As String
        Dim strWriter As New System.IO.StringWriter
        Dim xmlWriter As New System.Xml.XmlTextWriter(strWriter)
        Dim nfi As New System.Globalization.NumberFormatInfo
        nfi.CurrencyDecimalSeparator = "."


        With xmlWriter
            .WriteStartElement("Deducao")
            .WriteElementString("DeducaoPor", Me.DeducaoPor)
            .WriteElementString("TipoDeducao", Me.TipoDeducao)
            .WriteElementString("CPFCNPJReferencia", Me.CPFCNPJReferencia)
            ' CInt drops leading zeros, so "0000000042" is written as 42. A non-numeric value
            ' throws here unless Validar rejected it first.
            .WriteElementString("NumeroNFReferencia", CStr(CInt(Me.NumeroNFReferencia)))
            ' A fresh NumberFormatInfo uses "." as decimal point, so 1234,56 read under the
            ' current culture is written as 1234.56, always with exactly two decimals.
            .WriteElementString("ValorTotalReferencia", CDec(Me.ValorTotalReferencia).ToString("0.00", nfi))
            .WriteElementString("PercentualDeduzir", CDec(Me.PercentualDeduzir).ToString("0.00", nfi))
            .WriteElementString("ValorDeduzir", CDec(Me.ValorDeduzir).ToString("0.00", nfi))
            ' WriteFullEndElement emits an explicit closing tag. No XML declaration is written, so
            ' the string is a fragment meant to be embedded in a larger document.
            .WriteFullEndElement()
            .Close()

        End With

        Return strWriter.ToString
    End Function


    'Este método valida os campos deste objeto
    Public Function Validar() As Boolean
        Dim valorDecimal As Decimal
        Dim valorInteiro As Integer

        If pDeducaoPor.Length = 0 Then
            Throw New LoteRPSInvalidoException("Campo Dedução Por inválido.")
        End If

        If pCPFCNPJReferencia.Length = 0 Then
            Throw New LoteRPSInvalidoException("CPFCNPJ de Referência da Dedução do RPS não foi informado.")
        End If
        ' The 14-character slot holds either an 11-digit or a 14-digit number after trimming, so
        ' every other length is rejected.
        If pCPFCNPJReferencia.Length <> 11 AndAlso pCPFCNPJReferencia.Length <> 14 Then
            Throw New LoteRPSInvalidoException("CPFCNPJ de Referência da Dedução do RPS inválido.")
        End If

        If pNumeroNFReferencia.Length = 0 Then
            Throw New LoteRPSInvalidoException("O Número da NF de Referência da Dedução do RPS não foi informado.")
        End If
        ' The 10-character slot can exceed Integer.MaxValue (2147483647), and such values fail
        ' here as well.
        If Not Integer.TryParse(pNumeroNFReferencia, valorInteiro) Then
            Throw New LoteRPSInvalidoException("Número da NF de Referência da Dedução do RPS inválido.")
        End If
        pNumeroNFReferencia = CStr(valorInteiro)


        ' TryParse uses the current culture, the same one CDec in GerarXML uses, so a value
        ' accepted here also converts there.
        If Not Decimal.TryParse(pValorTotalReferencia, valorDecimal) Then
            Throw New LoteRPSInvalidoException("Valor Total da NF de Referência da Dedução do RPS inválido.")
        End If
        ' CStr writes the parsed value back with the current culture's separator, keeping the
        ' string readable by GerarXML.
        pValorTotalReferencia = CStr(valorDecimal)

        If Not Decimal.TryParse(pPercentualDeduzir, valorDecimal) Then
            Throw New LoteRPSInvalidoException("Percentual a deduzir da Dedução do RPS inválido.")
        End If
        pPercentualDeduzir = CStr(valorDecimal)

        If Not Decimal.TryParse(pValorDeduzir, valorDecimal) Then
            Throw New LoteRPSInvalidoException("Valor a Deduzir da Dedução do RPS inválido.")
        End If
        pValorDeduzir = CStr(valorDecimal)

        Return True
    End Function

End Class

End Namespace
