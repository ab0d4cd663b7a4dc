' Contract for a batch that can be sent, have its receipt queried and list its entries as a
' DataTable. Every identifying field is a string, including the entry count.
Imports Microsoft.VisualBasic
Imports System.Data

Namespace ClassesBase
Public Interface LoteRPSBase

    Function Enviar() As RetornoEnvioBase
    Function ConsultarRecibo() As RetornoReciboBase
    Function GerarDataTableRps() As DataTable

    Property NumeroLote() As String
    Property InscricaoMunicipalLote() As String
    Property CnpjLote() As String
    Property QuantidadeRps() As String

End Interface
End Namespace
