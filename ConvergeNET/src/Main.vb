' Loads an integration file into a batch object, shows its header and rows, sends it to a web
' service and queries the receipt, all on the UI thread. The current city is read from cidades.xml
' when the form is built and whenever the city changes. It decides which batch class parses the
' file and is passed to the log and receipt queries. The pLoteRps field is the shared state:
' processing sets it, sending and the receipt button use it, and Limpar drops it. Buttons are
' enabled in the order browse, process, send.
Imports System.IO
Imports System.Xml
Imports AbrasfAppCoreAPI
Imports AbrasfAppCoreAPI.ClassesBase
Imports AbrasfAppCoreAPI.DSF
Imports AbrasfAppCoreAPI.SyraLor
Imports AbrasfAppCoreAPI.Exceptions

Public Class Main
    ''' <summary>
    ''' Holds the current batch. It is Nothing until a file is processed and again after each
    ''' Limpar.
    ''' </summary>
    Private pLoteRps As LoteRPSBase
    ''' <summary>
    ''' Set by AtualizarCidade from cidades.xml. It chooses the batch class and is passed to the log
    ''' and query calls.
    ''' </summary>
    Public municipio As Municipio

    Private Sub btnProcurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcurar.Click


        ' Picking a file locks browsing until Apagar clears the form. Cancelling changes nothing.
        If AbreArquivo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtArquivo.Text = AbreArquivo.FileName
            btnProcurar.Enabled = False
            btnApagar.Enabled = True
        End If

    End Sub

    Private Sub btnProcessar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcessar.Click
        ' Stops before any batch is built when the path does not exist, for example an empty box
        ' after Limpar.
        If Not File.Exists(txtArquivo.Text) Then
            MsgBox("Arquivo de Integração não encontrado. Verifique!", MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
            Return
        End If

        Try

            ' Only these three cities use the DSF layout; every other city falls to SyraLor,
            ' so a new DSF city must be added to this Case.
            Select Case municipio
                Case Municipio.CampoGrande, Municipio.Teresina, Municipio.HomologacaoDSF
                    pLoteRps = New DSFLoteRPS(txtArquivo.Text, municipio)
                Case Else
                    pLoteRps = New SyraLorLoteRPS(txtArquivo.Text, municipio)
            End Select

            ' Buttons switch only after the constructor has returned. If any step throws, the
            ' handlers below reset the form.
            btnProcessar.Enabled = False
            btnEnviar.Enabled = True

            CarregaDadosNotas()

        Catch e1 As LoteRPSInvalidoException
            MsgBox(e1.Message, MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
            Limpar()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
            Limpar()
        End Try

    End Sub

    Private Sub block()
        btnEnviar.Enabled = False
    End Sub


    ''' <summary>
    ''' Copies the batch header into the text boxes and binds its rows to the grid. It needs
    ''' pLoteRps to be set.
    ''' </summary>
    Private Sub CarregaDadosNotas()
        Me.txtNrLote.Text = pLoteRps.NumeroLote
        Me.TxtCnpj.Text = pLoteRps.CnpjLote
        Me.TxtCae.Text = pLoteRps.InscricaoMunicipalLote

        Me.TxtQtde.Text = pLoteRps.QuantidadeRps

        dgRPS.DataSource = pLoteRps.GerarDataTableRps

    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Dir finds no match when cidades.xml is absent, so on first run the city dialog opens
        ' modally and its choice is read back.
        If Dir(My.Application.Info.DirectoryPath + "\cidades.xml") = "" Then
            Cidades.ShowDialog(True)
            AtualizarCidade()
        End If

        HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath + "\Ajuda\index.html"
    End Sub

    Private Sub btnApagar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApagar.Click
        Limpar()
    End Sub

    ''' <summary>
    ''' Restores the start state: only browsing and processing are enabled, every result field is
    ''' emptied, the grid is unbound and the batch is dropped. It runs after most failures, so a
    ''' later send cannot reuse a stale batch.
    ''' </summary>
    Public Sub Limpar()
        btnProcurar.Enabled = True
        btnProcessar.Enabled = True
        btnEnviar.Enabled = False
        btnApagar.Enabled = False

        txtNrLote.Text = ""
        TxtCnpj.Text = ""
        TxtCae.Text = ""

        TxtQtde.Text = ""
        txtArquivo.Text = ""

        dgRPS.DataSource = Nothing
        dgRPS.Refresh()

        txtCodErro.Text = ""
        txtMensagem.Text = ""
        txtSolucao.Text = ""

        txtDtEnvio.Text = ""
        txtNmLote.Text = ""
        txtProtocolo.Text = ""
        txtSit.Text = ""

        pLoteRps = Nothing
    End Sub

    Private Sub btnEnviar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnviar.Click
        Try
            ' After a send, the lot number, date and protocol are shown, then the receipt is
            ' queried on the second tab.
            Dim envio As RetornoEnvioBase = pLoteRps.Enviar()

            txtNmLote.Text = envio.NumeroLote
            txtDtEnvio.Text = envio.DataEnvio
            txtProtocolo.Text = envio.Protocolo


            ' The UI thread blocks 2 s here and about 10.1 s more in progressbar before the
            ' receipt is queried.
            System.Threading.Thread.Sleep(2000)

            ProgressBar1.Maximum = 100

            progressbar()

            TabControl1.SelectedIndex = 1

            ' A receipt error keeps the send results and only marks the situation as failed. The
            ' form is not reset.
            Try
                Dim resposta As RetornoReciboBase = pLoteRps.ConsultarRecibo
                txtSit.Text = resposta.Situacao
            Catch e1 As EnvioWebServiceException
                txtCodErro.Text = e1.CodigoErro
                txtMensagem.Text = e1.Mensagem
                txtSolucao.Text = e1.Solucao
                txtSit.Text = "Processado com Erro"
            End Try


        Catch en1 As EnvioWebServiceException
            txtCodErro.Text = en1.CodigoErro
            txtMensagem.Text = en1.Mensagem
            txtSolucao.Text = en1.Solucao
            TabControl1.SelectedIndex = 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
            Limpar()
        End Try
    End Sub


    Private Sub progressbar()
        Panel1.Visible = True
        Panel1.BringToFront()
        ' With Maximum 100 this runs 101 steps of 100 ms, about 10.1 s.
        For i As Integer = 0 To ProgressBar1.Maximum
            Threading.Thread.Sleep(100)
            ProgressBar1.Value = i
            ' No messages are pumped during the loop, so the panel and the bar are painted here.
            Panel1.Refresh()
        Next
        Panel1.Visible = False
        Panel1.SendToBack()
    End Sub

    Private Sub SairToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub SobreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SobreToolStripMenuItem.Click
        Sobre.Show()
    End Sub

    Private Sub AjudaToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AjudaToolStripMenuItem2.Click
        Ajuda.Show()
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Runs after InitializeComponent because it writes to controls and calls Limpar.
        AtualizarCidade()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub AlterarMunicipioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlterarMunicipioToolStripMenuItem.Click
        ' Rereading the city also clears any loaded batch.
        Cidades.ShowDialog(False)
        AtualizarCidade()
    End Sub

    Public Sub AtualizarCidade()
        Try
            Dim dc As New Xml.XmlDocument
            ' With no resolver, the document does not fetch external entities or DTDs.
            dc.XmlResolver = Nothing

            dc.Load(My.Application.Info.DirectoryPath + "\cidades.xml")

            ' Index 1 is the second top-level node. Its full inner text is taken as the city name,
            ' which becomes the status label and the Municipio value.
            statusMunicipioLabel.Text = "/ " + dc.ChildNodes(1).InnerText
            municipio = Util.GetEnumMunicipio(dc.ChildNodes(1).InnerText)

            Limpar()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
            Limpar()
        End Try
    End Sub

    Private Sub btnConsultaRecibo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConsultaRecibo.Click
        ' This is the same receipt query as after sending, without the progress panel. With no
        ' batch loaded, the general handler reports the error and resets.
        Threading.Thread.Sleep(2000)
        Try
            Dim resposta As RetornoReciboBase = pLoteRps.ConsultarRecibo
            txtSit.Text = resposta.Situacao
        Catch e1 As EnvioWebServiceException
            txtCodErro.Text = e1.CodigoErro
            txtMensagem.Text = e1.Mensagem
            txtSolucao.Text = e1.Solucao
            txtSit.Text = "Processado com Erro"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
            Limpar()
        End Try


    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        ' Entering the query tab reloads the send log for the current city from SyraLorLogManager,
        ' whichever layout the city uses.
        If (TabControl1.SelectedTab.Name = "TabConsultaSituacao") Then
            Me.dgEnvios.DataSource = SyraLorLogManager.getDataSetEnvios(municipio)
        End If
    End Sub

    Private Sub dgEnvios_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgEnvios.SelectionChanged
        ' Fills the CNPJ and protocol boxes from the cnpjLote and Protocolo columns of the first
        ' selected row.
        If Me.dgEnvios.SelectedRows.Count > 0 Then
            Me.txtCpfCnpjConsulta.Text = Me.dgEnvios.SelectedRows.Item(0).DataBoundItem("cnpjLote")
            Me.txtProtocoloConsulta.Text = Me.dgEnvios.SelectedRows.Item(0).DataBoundItem("Protocolo")
        End If
    End Sub

    Private Sub btnConsultar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConsultar.Click
        ' Earlier results are cleared so a failed query does not leave stale values.
        Me.txtCodErroConsulta.Text = ""
        Me.txtMensagemErroConsulta.Text = ""
        Me.txtSolucaoConsulta.Text = ""
        Me.txtSituacaoConsulta.Text = ""

        Try
            ' Queries by protocol and CNPJ, typed or picked from the log, without using pLoteRps.
            ' Errors here do not reset the form.
            Dim resposta As SyraLorLoteRPS.SyraLorWebServiceReciboRetorno = SyraLorEnvioRPSWebService.ConsultarRecibo(Me.municipio, Me.txtProtocoloConsulta.Text, Me.txtCpfCnpjConsulta.Text)
            Me.txtSituacaoConsulta.Text = resposta.Situacao

        Catch e1 As EnvioWebServiceException
            Me.txtCodErroConsulta.Text = e1.CodigoErro
            Me.txtMensagemErroConsulta.Text = e1.Mensagem
            Me.txtSolucaoConsulta.Text = e1.Solucao
            Me.txtSituacaoConsulta.Text = "Processado com Erro"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Notas Fiscais Eletrônicas")
        End Try

    End Sub
End Class
