' Defines a single operation that sends an XML string supplied by the caller.
Namespace ClassesBase
Public Interface EnvioRPSWebServiceBase

    Sub Enviar(ByVal xml As String)

End Interface
End Namespace
