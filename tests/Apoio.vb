Imports System.IO
Imports System.Security.Cryptography.X509Certificates

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the stand-in server on the port of stubs/ConvergeNET.exe.config (the
''' tests' config), the sample files in data/ and copies of them with some lines changed.
''' </summary>
Module Apoio

    Private servidor As Net.HttpListener

    Sub IniciarServidor()
        If servidor Is Nothing Then servidor = NfseServer.Servidor.Iniciar(18089)
    End Sub

    Function Dados(ByVal nome As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(Apoio).Assembly.Location), "data", nome)
    End Function

    ''' <summary>
    ''' A copy of data/nome in a temporary file with each line passed through mudar.
    ''' </summary>
    Function Alterado(ByVal nome As String, ByVal mudar As Func(Of String, String)) As String
        Dim latin1 = Text.Encoding.GetEncoding("ISO-8859-1")
        Dim linhas = File.ReadAllLines(Dados(nome), latin1).Select(mudar).Where(Function(l) l IsNot Nothing)
        Dim arquivo = Path.GetTempFileName()
        File.WriteAllLines(arquivo, linhas, latin1)
        Return arquivo
    End Function

    Private certificado As X509Certificate2

    ''' <summary>
    ''' Makes a self-signed certificate with openssl and puts it, with its key, in Mono's personal
    ''' store with certmgr, as the README tells a user to; once a run, taken out when the run ends.
    ''' Mono's store reads some keys back without them (about one in twenty), so a certificate
    ''' whose key the store doesn't give back is replaced by a new one.
    ''' </summary>
    Sub CertificadoNoRepositorio()
        If certificado IsNot Nothing Then Return
        Dim tentativas As Integer = 0
        While certificado Is Nothing
            tentativas += 1
            Dim pasta = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            Directory.CreateDirectory(pasta)
            Dim pfx = Path.Combine(pasta, "teste.pfx")
            Executar("openssl", $"req -x509 -newkey rsa:2048 -nodes -keyout {pasta}/k.pem -out {pasta}/c.pem -days 2 -subj /CN=Teste")
            Executar("openssl", $"pkcs12 -export -inkey {pasta}/k.pem -in {pasta}/c.pem -out {pfx} -passout pass:teste -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1")
            Executar("certmgr", $"-add -c -p teste My {pfx}")
            Dim novo As New X509Certificate2(Path.Combine(pasta, "c.pem"))
            Dim repositorio As New X509Store(StoreName.My, StoreLocation.CurrentUser)
            repositorio.Open(OpenFlags.ReadWrite)
            If repositorio.Certificates.Find(X509FindType.FindByThumbprint, novo.Thumbprint, False)(0).HasPrivateKey Then
                certificado = novo
            ElseIf tentativas < 5 Then
                repositorio.Remove(novo)
            Else
                Throw New InvalidOperationException("O repositório do Mono não lê a chave dos certificados.")
            End If
            repositorio.Close()
        End While
        AddHandler AppDomain.CurrentDomain.ProcessExit,
            Sub()
                Dim repositorio As New X509Store(StoreName.My, StoreLocation.CurrentUser)
                repositorio.Open(OpenFlags.ReadWrite)
                repositorio.Remove(certificado)
                repositorio.Close()
            End Sub
    End Sub

    Private Sub Executar(ByVal programa As String, ByVal argumentos As String)
        Dim info As New ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(info)
            p.StandardOutput.ReadToEnd()
            p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException(programa & " " & argumentos)
        End Using
    End Sub

End Module
