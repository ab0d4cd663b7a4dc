' STAND-IN for Windows' certificate dialog (System.Security.Cryptography.X509Certificates.
' X509Certificate2UI), which Mono does not implement. Compiled into AbrasfAppCoreAPI only where
' the OS is not Windows; a type declared in the project's own source takes precedence over the
' framework's, so DSFLoteRPS's call stays as it is. It stands in for the user's pick.

Namespace Global.System.Security.Cryptography.X509Certificates

    Public NotInheritable Class X509Certificate2UI

        ''' <summary>
        ''' Picks the first certificate of the collection that has a private key, as a user would
        ''' pick a signing certificate; an empty collection when none has one, as when the dialog
        ''' is cancelled.
        ''' </summary>
        Public Shared Function SelectFromCollection(ByVal certificates As X509Certificate2Collection, ByVal title As String, ByVal message As String, ByVal selectionFlag As X509SelectionFlag) As X509Certificate2Collection
            Dim escolhidos As New X509Certificate2Collection
            For Each certificado As X509Certificate2 In certificates
                If certificado.HasPrivateKey Then
                    escolhidos.Add(certificado)
                    Exit For
                End If
            Next
            Return escolhidos
        End Function

    End Class

End Namespace
