' Result of a receipt query, exposing only a status string.
Namespace ClassesBase
Public Interface RetornoReciboBase

    Property Situacao() As String

End Interface
End Namespace
