' Result of a send: the batch number as an Integer, with the send date and protocol as strings.
Namespace ClassesBase
Public Interface RetornoEnvioBase

    Property NumeroLote() As Integer
    Property DataEnvio() As String
    Property Protocolo() As String

End Interface
End Namespace
