Imports System.IO
Imports AbrasfAppCoreAPI
Imports Log
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Drives the program's forms and its send log. The city saved through the Cidades dialog is what
''' Main loads on start. A send through Main shows progress and the server's reply in its fields,
''' and the log keeps a bounded history on disk. Tests share the saved city and log.bin, so they run
''' one at a time.
''' </summary>
Public Class ProgramaTestes

    ''' <summary>
    ''' The program's folder, where log.bin is kept.
    ''' </summary>
    Private ReadOnly pasta As String = New ApplicationBase().Info.DirectoryPath

    <Fact>
    Public Sub Inicio_TomaOMunicipioGravadoPorCidades()
        EscolherCidade("Três Corações")

        Using main As New Converge.NET.Main
            Assert.Equal(Municipio.TresCoracoes, main.municipio)
            Assert.Equal("/ Três Corações", main.statusMunicipioLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Enviar_PintaOProgressoEMostraASituacao()
        IniciarServidor()
        EscolherCidade("Cuiabá")

        Using main As New Converge.NET.Main
            main.Show()
            main.txtArquivo.Text = Dados("abrasf.txt")
            main.btnProcessar.PerformClick()
            Dim pinturas As Integer = 0
            ' The handler is attached only after processing, so the count comes from the send
            ' alone.
            AddHandler main.Panel1.Paint, Sub() pinturas += 1

            main.btnEnviar.PerformClick()

            ' The progress panel is painted at each of its 101 steps, though no messages are pumped.
            Assert.True(pinturas > main.ProgressBar1.Maximum, pinturas.ToString)
            Assert.Equal({"123", "Processado com Sucesso"}, {main.txtNmLote.Text, main.txtSit.Text})
        End Using
    End Sub

    ''' <summary>
    ''' Chooses the city in the Cidades dialog, as the program asks on its first run.
    ''' </summary>
    Private Sub EscolherCidade(ByVal cidade As String)
        Using cidades As New Converge.NET.Cidades
            cidades.Show()
            cidades.cbxCidade.SelectedItem = cidade
            cidades.btnGravar.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Log_GuardaOsUltimos30EnviosEIgnoraArquivoIlegivel()
        Dim envios = LogManager.GetLog()
        For i = 1 To 31
            envios.add(New LogManager.ItemLog With {.Protocolo = "L" & i})
        Next
        envios.Salvar()

        Dim lidos = LogManager.GetLog().Items
        Assert.Equal(30, lidos.Count)
        ' The 31st addition pushes out the oldest entry, so L1 is gone and the order is kept.
        Assert.Equal({"L2", "L31"}, {lidos.First.Protocolo, lidos.Last.Protocolo})

        File.WriteAllText(Path.Combine(pasta, "log.bin"), "ilegível")
        ' An unreadable log file yields an empty log instead of an exception.
        Assert.Empty(LogManager.GetLog().Items)
    End Sub

End Class
