' Holds one service item of an RPS, parsed from a fixed-width record line, and writes it as an
' Item XML fragment. The constructor slices the line. Validar checks the quantity and amounts and
' rewrites them in normalised form, throwing LoteRPSInvalidoException on the first bad field.
' GerarXML then reads the resulting strings. Amounts are stored with a comma before the last two
' digits and read back with the current culture.
Option Strict On
Imports AbrasfAppCoreAPI.Exceptions
Imports System.Xml
Imports System.Globalization
Imports System.IO


Namespace DSF
''' <summary>Classe que representa um item de serviço de um RPS</summary>
Public Class DSFItemRPS

#Region " Campos Privados"
    Private pDiscriminacaoServico As String
    Private pQuantidade As String
    Private pValorUnitario As String
    Private pValorTotal As String


#End Region

#Region " Propriedades Públicas "

    Public Property DiscriminacaoServico() As String
        Get
            Return pDiscriminacaoServico
        End Get
        Set(ByVal value As String)
            pDiscriminacaoServico = value
        End Set
    End Property


    Public Property Quantidade() As String
        Get
            Return pQuantidade
        End Get
        Set(ByVal value As String)
            pQuantidade = value
        End Set
    End Property

    Public Property ValorUnitario() As String
        Get
            Return pValorUnitario
        End Get
        Set(ByVal value As String)
            pValorUnitario = value
        End Set
    End Property

    Public Property ValorTotal() As String
        Get
            Return pValorTotal
        End Get
        Set(ByVal value As String)
            pValorTotal = value
        End Set
    End Property

#End Region


#Region " Construtor da Classe "

    ''' <summary>
    ''' Fields sit at fixed positions: description 3-252, quantity 253-254 and unit value 263-277,
    ''' with characters 255-262 not read, then total 278-292. Lines shorter than 293 characters make
    ''' Substring throw. Amounts get a comma before the final two digits, so "0000000000150" and
    ''' "00" become "0000000000150,00".
    ''' </summary>
    Public Sub New(ByVal linhaRegistro As String)
        Me.pDiscriminacaoServico = linhaRegistro.Substring(3, 250).Trim
        Me.pQuantidade = linhaRegistro.Substring(253, 2).Trim
        Me.pValorUnitario = linhaRegistro.Substring(263, 13) & "," & linhaRegistro.Substring(276, 2)
        Me.pValorTotal = linhaRegistro.Substring(278, 13) & "," & linhaRegistro.Substring(291, 2)


    End Sub

#End Region


    'Este método gera o XML de envio do lote para o verificador
    Public Function GerarXML() As String
        Dim strWriter As New System.IO.StringWriter
        Dim xmlWriter As New System.Xml.XmlTextWriter(strWriter)
        Dim nfi As New System.Globalization.NumberFormatInfo
        nfi.CurrencyDecimalSeparator = "."

        With xmlWriter
            .WriteStartElement("Item")
            .WriteElementString("DiscriminacaoServico", DiscriminacaoServico)
            ' Quantity is written as stored. After Validar, "05" becomes "5"; without Validar, the
            ' trimmed text goes out unchanged.
            .WriteElementString("Quantidade", Quantidade)
            ' A new NumberFormatInfo gives "." as decimal point, so 150,00 is written as 150.00
            ' with two decimals.
            .WriteElementString("ValorUnitario", CDec(ValorUnitario).ToString("0.00", nfi))
            .WriteElementString("ValorTotal", CDec(ValorTotal).ToString("0.00", nfi))
            .WriteFullEndElement()
            .Close()
        End With

        Return strWriter.ToString
    End Function


    'Este método valida os campos deste objeto
    Public Function Validar() As Boolean
        Dim valorDecimal As Decimal
        Dim valorInteiro As Integer

        If pDiscriminacaoServico.Trim.Length = 0 Then
            Throw New LoteRPSInvalidoException("Discriminação do Item de Serviço do RPS não informada.")
        End If

        If pQuantidade.Length = 0 Then
            Throw New LoteRPSInvalidoException("A quantidade do Item de Serviço do RPS não foi informada.")
        End If
        If Not Integer.TryParse(pQuantidade, valorInteiro) Then
            Throw New LoteRPSInvalidoException("Quantidade do Item de Serviço do RPS inválida.")
        End If
        ' Normalising drops leading zeros, and GerarXML then writes this form.
        pQuantidade = CStr(valorInteiro)


        If Not Decimal.TryParse(pValorUnitario, valorDecimal) Then
            Throw New LoteRPSInvalidoException("Valor Unitário do Item de Serviço do RPS inválido.")
        End If
        pValorUnitario = CStr(valorDecimal)

        If Not Decimal.TryParse(pValorTotal, valorDecimal) Then
            Throw New LoteRPSInvalidoException("Valor Total do Item de Serviço do RPS inválido.")
        End If
        pValorTotal = CStr(valorDecimal)


        Return True
    End Function
End Class

End Namespace
