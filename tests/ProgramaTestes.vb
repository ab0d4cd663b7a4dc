Imports System.IO
Imports AbrasfAppCoreAPI
Imports Log
Imports Microsoft.VisualBasic.ApplicationServices

Public Class ProgramaTestes

    Private ReadOnly pasta As String = New ApplicationBase().Info.DirectoryPath

    <Fact>
    Public Sub Inicio_TomaOMunicipioGravadoPorCidades()
        Using cidades As New Converge.NET.Cidades
            cidades.Show()
            cidades.cbxCidade.SelectedItem = "Três Corações"
            cidades.btnGravar.PerformClick()
        End Using

        Using main As New Converge.NET.Main
            Assert.Equal(Municipio.TresCoracoes, main.municipio)
            Assert.Equal("/ Três Corações", main.statusMunicipioLabel.Text)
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
        Assert.Equal({"L2", "L31"}, {lidos.First.Protocolo, lidos.Last.Protocolo})

        File.WriteAllText(Path.Combine(pasta, "log.bin"), "ilegível")
        Assert.Empty(LogManager.GetLog().Items)
    End Sub

End Class
