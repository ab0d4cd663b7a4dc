<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtQtde = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtCae = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtCnpj = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNrLote = New System.Windows.Forms.TextBox()
        Me.dgRPS = New System.Windows.Forms.DataGridView()
        Me.NrRPS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CpfCnpjTomador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RzSocial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vl_liquido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vl_imposto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Retido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Al = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dtEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtArquivo = New System.Windows.Forms.TextBox()
        Me.btnProcurar = New System.Windows.Forms.Button()
        Me.AbreArquivo = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnProcessar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEnviar = New System.Windows.Forms.Button()
        Me.btnApagar = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnConsultaRecibo = New System.Windows.Forms.Button()
        Me.txtSit = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.grRecibo = New System.Windows.Forms.GroupBox()
        Me.txtProtocolo = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtNmLote = New System.Windows.Forms.TextBox()
        Me.txtDtEnvio = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GrErros = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCodErro = New System.Windows.Forms.TextBox()
        Me.txtSolucao = New System.Windows.Forms.TextBox()
        Me.txtMensagem = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabConsultaSituacao = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txtSituacaoConsulta = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnConsultar = New System.Windows.Forms.Button()
        Me.txtProtocoloConsulta = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtCpfCnpjConsulta = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgEnvios = New System.Windows.Forms.DataGridView()
        Me.DtEnvio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CnpjLote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Protocolo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtCodErroConsulta = New System.Windows.Forms.TextBox()
        Me.txtSolucaoConsulta = New System.Windows.Forms.TextBox()
        Me.txtMensagemErroConsulta = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AjudaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AjudaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AjudaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SobreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlterarMunicipioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusMunicipioLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SyraLorRPSBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgRPS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grRecibo.SuspendLayout()
        Me.GrErros.SuspendLayout()
        Me.TabConsultaSituacao.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgEnvios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SyraLorRPSBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.dgRPS)
        Me.GroupBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.GroupBox1.Location = New System.Drawing.Point(3, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(752, 293)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Detalhes do Arquivo"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TxtQtde)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TxtCae)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TxtCnpj)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtNrLote)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(734, 69)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Detalhes do Lote"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(549, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Quantidade de RPS"
        '
        'TxtQtde
        '
        Me.TxtQtde.Location = New System.Drawing.Point(552, 43)
        Me.TxtQtde.Name = "TxtQtde"
        Me.TxtQtde.ReadOnly = True
        Me.TxtQtde.Size = New System.Drawing.Size(172, 20)
        Me.TxtQtde.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(368, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(146, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Inscrição Municipal Prestador"
        '
        'TxtCae
        '
        Me.TxtCae.Location = New System.Drawing.Point(371, 43)
        Me.TxtCae.Name = "TxtCae"
        Me.TxtCae.ReadOnly = True
        Me.TxtCae.Size = New System.Drawing.Size(172, 20)
        Me.TxtCae.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.CausesValidation = False
        Me.Label3.Location = New System.Drawing.Point(187, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "CPF/CNPJ Prestador"
        '
        'TxtCnpj
        '
        Me.TxtCnpj.Location = New System.Drawing.Point(190, 43)
        Me.TxtCnpj.Name = "TxtCnpj"
        Me.TxtCnpj.ReadOnly = True
        Me.TxtCnpj.Size = New System.Drawing.Size(172, 20)
        Me.TxtCnpj.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Número do Lote"
        '
        'txtNrLote
        '
        Me.txtNrLote.Location = New System.Drawing.Point(9, 43)
        Me.txtNrLote.Name = "txtNrLote"
        Me.txtNrLote.ReadOnly = True
        Me.txtNrLote.Size = New System.Drawing.Size(172, 20)
        Me.txtNrLote.TabIndex = 0
        '
        'dgRPS
        '
        Me.dgRPS.AllowUserToAddRows = False
        Me.dgRPS.AllowUserToDeleteRows = False
        Me.dgRPS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgRPS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NrRPS, Me.CpfCnpjTomador, Me.RzSocial, Me.Vl_liquido, Me.Vl_imposto, Me.Retido, Me.Al, Me.dtEmissao})
        Me.dgRPS.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.dgRPS.GridColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgRPS.Location = New System.Drawing.Point(9, 97)
        Me.dgRPS.Margin = New System.Windows.Forms.Padding(0)
        Me.dgRPS.Name = "dgRPS"
        Me.dgRPS.ReadOnly = True
        Me.dgRPS.RowHeadersVisible = False
        Me.dgRPS.Size = New System.Drawing.Size(734, 190)
        Me.dgRPS.TabIndex = 0
        '
        'NrRPS
        '
        Me.NrRPS.DataPropertyName = "NumeroRPS"
        Me.NrRPS.HeaderText = "RPS nº"
        Me.NrRPS.Name = "NrRPS"
        Me.NrRPS.ReadOnly = True
        Me.NrRPS.Width = 50
        '
        'CpfCnpjTomador
        '
        Me.CpfCnpjTomador.DataPropertyName = "CpfCnpjTomador"
        Me.CpfCnpjTomador.HeaderText = "CPF/CNPJ Tomador"
        Me.CpfCnpjTomador.Name = "CpfCnpjTomador"
        Me.CpfCnpjTomador.ReadOnly = True
        Me.CpfCnpjTomador.Width = 120
        '
        'RzSocial
        '
        Me.RzSocial.DataPropertyName = "RazaoSocialTomador"
        Me.RzSocial.HeaderText = "Razão Social do Tomador"
        Me.RzSocial.Name = "RzSocial"
        Me.RzSocial.ReadOnly = True
        Me.RzSocial.Width = 170
        '
        'Vl_liquido
        '
        Me.Vl_liquido.DataPropertyName = "ValorLiquido"
        Me.Vl_liquido.HeaderText = "Valor Líquido"
        Me.Vl_liquido.Name = "Vl_liquido"
        Me.Vl_liquido.ReadOnly = True
        '
        'Vl_imposto
        '
        Me.Vl_imposto.DataPropertyName = "ValorImposto"
        Me.Vl_imposto.HeaderText = "Valor Imposto"
        Me.Vl_imposto.Name = "Vl_imposto"
        Me.Vl_imposto.ReadOnly = True
        '
        'Retido
        '
        Me.Retido.DataPropertyName = "Retido"
        Me.Retido.HeaderText = "Retido"
        Me.Retido.Name = "Retido"
        Me.Retido.ReadOnly = True
        Me.Retido.Width = 50
        '
        'Al
        '
        Me.Al.DataPropertyName = "Aliquota"
        Me.Al.HeaderText = "Alíquota"
        Me.Al.Name = "Al"
        Me.Al.ReadOnly = True
        Me.Al.Width = 50
        '
        'dtEmissao
        '
        Me.dtEmissao.DataPropertyName = "DtEmissao"
        Me.dtEmissao.HeaderText = "Data emissão"
        Me.dtEmissao.Name = "dtEmissao"
        Me.dtEmissao.ReadOnly = True
        '
        'txtArquivo
        '
        Me.txtArquivo.Location = New System.Drawing.Point(102, 27)
        Me.txtArquivo.Name = "txtArquivo"
        Me.txtArquivo.Size = New System.Drawing.Size(427, 20)
        Me.txtArquivo.TabIndex = 1
        '
        'btnProcurar
        '
        Me.btnProcurar.Location = New System.Drawing.Point(536, 25)
        Me.btnProcurar.Name = "btnProcurar"
        Me.btnProcurar.Size = New System.Drawing.Size(100, 23)
        Me.btnProcurar.TabIndex = 2
        Me.btnProcurar.Text = "Procurar"
        Me.btnProcurar.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnProcessar)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtArquivo)
        Me.GroupBox2.Controls.Add(Me.btnProcurar)
        Me.GroupBox2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.GroupBox2.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(751, 63)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Arquivo"
        '
        'btnProcessar
        '
        Me.btnProcessar.Location = New System.Drawing.Point(642, 25)
        Me.btnProcessar.Name = "btnProcessar"
        Me.btnProcessar.Size = New System.Drawing.Size(100, 23)
        Me.btnProcessar.TabIndex = 3
        Me.btnProcessar.Text = "Processar"
        Me.btnProcessar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Nome do Arquivo:"
        '
        'btnEnviar
        '
        Me.btnEnviar.Enabled = False
        Me.btnEnviar.Location = New System.Drawing.Point(639, 374)
        Me.btnEnviar.Name = "btnEnviar"
        Me.btnEnviar.Size = New System.Drawing.Size(100, 23)
        Me.btnEnviar.TabIndex = 5
        Me.btnEnviar.Text = "Enviar Lote"
        Me.btnEnviar.UseVisualStyleBackColor = True
        '
        'btnApagar
        '
        Me.btnApagar.Enabled = False
        Me.btnApagar.Location = New System.Drawing.Point(533, 374)
        Me.btnApagar.Name = "btnApagar"
        Me.btnApagar.Size = New System.Drawing.Size(100, 23)
        Me.btnApagar.TabIndex = 6
        Me.btnApagar.Text = "Apagar"
        Me.btnApagar.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabConsultaSituacao)
        Me.TabControl1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TabControl1.Location = New System.Drawing.Point(125, 28)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(776, 440)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.btnApagar)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.btnEnviar)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(768, 411)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Envio"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnConsultaRecibo)
        Me.TabPage2.Controls.Add(Me.txtSit)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.grRecibo)
        Me.TabPage2.Controls.Add(Me.GrErros)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(768, 411)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Recepção"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnConsultaRecibo
        '
        Me.btnConsultaRecibo.Location = New System.Drawing.Point(540, 355)
        Me.btnConsultaRecibo.Name = "btnConsultaRecibo"
        Me.btnConsultaRecibo.Size = New System.Drawing.Size(203, 23)
        Me.btnConsultaRecibo.TabIndex = 12
        Me.btnConsultaRecibo.Text = "Consulta Recibo"
        Me.btnConsultaRecibo.UseVisualStyleBackColor = True
        '
        'txtSit
        '
        Me.txtSit.Location = New System.Drawing.Point(96, 232)
        Me.txtSit.Name = "txtSit"
        Me.txtSit.ReadOnly = True
        Me.txtSit.Size = New System.Drawing.Size(658, 20)
        Me.txtSit.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(5, 235)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Situação do Lote"
        '
        'grRecibo
        '
        Me.grRecibo.Controls.Add(Me.txtProtocolo)
        Me.grRecibo.Controls.Add(Me.Label11)
        Me.grRecibo.Controls.Add(Me.Label10)
        Me.grRecibo.Controls.Add(Me.txtNmLote)
        Me.grRecibo.Controls.Add(Me.txtDtEnvio)
        Me.grRecibo.Controls.Add(Me.Label9)
        Me.grRecibo.Location = New System.Drawing.Point(5, 6)
        Me.grRecibo.Name = "grRecibo"
        Me.grRecibo.Size = New System.Drawing.Size(749, 57)
        Me.grRecibo.TabIndex = 8
        Me.grRecibo.TabStop = False
        Me.grRecibo.Text = "Dados Envio"
        '
        'txtProtocolo
        '
        Me.txtProtocolo.Location = New System.Drawing.Point(393, 23)
        Me.txtProtocolo.Name = "txtProtocolo"
        Me.txtProtocolo.ReadOnly = True
        Me.txtProtocolo.Size = New System.Drawing.Size(346, 20)
        Me.txtProtocolo.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(338, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Protocolo"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(169, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Numero Lote"
        '
        'txtNmLote
        '
        Me.txtNmLote.Location = New System.Drawing.Point(240, 24)
        Me.txtNmLote.Name = "txtNmLote"
        Me.txtNmLote.ReadOnly = True
        Me.txtNmLote.Size = New System.Drawing.Size(88, 20)
        Me.txtNmLote.TabIndex = 8
        '
        'txtDtEnvio
        '
        Me.txtDtEnvio.Location = New System.Drawing.Point(70, 23)
        Me.txtDtEnvio.Name = "txtDtEnvio"
        Me.txtDtEnvio.ReadOnly = True
        Me.txtDtEnvio.Size = New System.Drawing.Size(88, 20)
        Me.txtDtEnvio.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Data Envio"
        '
        'GrErros
        '
        Me.GrErros.Controls.Add(Me.Label6)
        Me.GrErros.Controls.Add(Me.Label8)
        Me.GrErros.Controls.Add(Me.txtCodErro)
        Me.GrErros.Controls.Add(Me.txtSolucao)
        Me.GrErros.Controls.Add(Me.txtMensagem)
        Me.GrErros.Controls.Add(Me.Label7)
        Me.GrErros.Location = New System.Drawing.Point(5, 69)
        Me.GrErros.Name = "GrErros"
        Me.GrErros.Size = New System.Drawing.Size(749, 115)
        Me.GrErros.TabIndex = 6
        Me.GrErros.TabStop = False
        Me.GrErros.Text = "Erros"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Código Erro"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Solução"
        '
        'txtCodErro
        '
        Me.txtCodErro.Location = New System.Drawing.Point(71, 23)
        Me.txtCodErro.Name = "txtCodErro"
        Me.txtCodErro.ReadOnly = True
        Me.txtCodErro.Size = New System.Drawing.Size(88, 20)
        Me.txtCodErro.TabIndex = 0
        '
        'txtSolucao
        '
        Me.txtSolucao.Location = New System.Drawing.Point(71, 79)
        Me.txtSolucao.Name = "txtSolucao"
        Me.txtSolucao.ReadOnly = True
        Me.txtSolucao.Size = New System.Drawing.Size(667, 20)
        Me.txtSolucao.TabIndex = 4
        '
        'txtMensagem
        '
        Me.txtMensagem.Location = New System.Drawing.Point(71, 50)
        Me.txtMensagem.Name = "txtMensagem"
        Me.txtMensagem.ReadOnly = True
        Me.txtMensagem.Size = New System.Drawing.Size(667, 20)
        Me.txtMensagem.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Mensagem"
        '
        'TabConsultaSituacao
        '
        Me.TabConsultaSituacao.Controls.Add(Me.GroupBox7)
        Me.TabConsultaSituacao.Controls.Add(Me.GroupBox5)
        Me.TabConsultaSituacao.Controls.Add(Me.GroupBox4)
        Me.TabConsultaSituacao.Controls.Add(Me.GroupBox6)
        Me.TabConsultaSituacao.Location = New System.Drawing.Point(4, 25)
        Me.TabConsultaSituacao.Name = "TabConsultaSituacao"
        Me.TabConsultaSituacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConsultaSituacao.Size = New System.Drawing.Size(768, 411)
        Me.TabConsultaSituacao.TabIndex = 2
        Me.TabConsultaSituacao.Text = "Consultar Situação"
        Me.TabConsultaSituacao.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtSituacaoConsulta)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 195)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(756, 48)
        Me.GroupBox7.TabIndex = 13
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Situação do Lote"
        '
        'txtSituacaoConsulta
        '
        Me.txtSituacaoConsulta.Location = New System.Drawing.Point(7, 17)
        Me.txtSituacaoConsulta.Name = "txtSituacaoConsulta"
        Me.txtSituacaoConsulta.ReadOnly = True
        Me.txtSituacaoConsulta.Size = New System.Drawing.Size(739, 20)
        Me.txtSituacaoConsulta.TabIndex = 12
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnConsultar)
        Me.GroupBox5.Controls.Add(Me.txtProtocoloConsulta)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.txtCpfCnpjConsulta)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 133)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(756, 51)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Filtro da Consulta"
        '
        'btnConsultar
        '
        Me.btnConsultar.Location = New System.Drawing.Point(666, 17)
        Me.btnConsultar.Name = "btnConsultar"
        Me.btnConsultar.Size = New System.Drawing.Size(73, 23)
        Me.btnConsultar.TabIndex = 4
        Me.btnConsultar.Text = "Consultar"
        Me.btnConsultar.UseVisualStyleBackColor = True
        '
        'txtProtocoloConsulta
        '
        Me.txtProtocoloConsulta.Location = New System.Drawing.Point(412, 19)
        Me.txtProtocoloConsulta.Name = "txtProtocoloConsulta"
        Me.txtProtocoloConsulta.Size = New System.Drawing.Size(208, 20)
        Me.txtProtocoloConsulta.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(354, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Protocolo"
        '
        'txtCpfCnpjConsulta
        '
        Me.txtCpfCnpjConsulta.Location = New System.Drawing.Point(69, 19)
        Me.txtCpfCnpjConsulta.Name = "txtCpfCnpjConsulta"
        Me.txtCpfCnpjConsulta.Size = New System.Drawing.Size(200, 20)
        Me.txtCpfCnpjConsulta.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(59, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "CPF/CNPJ"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dgEnvios)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(756, 121)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Últimos Envios"
        '
        'dgEnvios
        '
        Me.dgEnvios.AllowUserToAddRows = False
        Me.dgEnvios.AllowUserToDeleteRows = False
        Me.dgEnvios.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEnvios.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DtEnvio, Me.CnpjLote, Me.Protocolo})
        Me.dgEnvios.Location = New System.Drawing.Point(6, 19)
        Me.dgEnvios.MultiSelect = False
        Me.dgEnvios.Name = "dgEnvios"
        Me.dgEnvios.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgEnvios.Size = New System.Drawing.Size(744, 98)
        Me.dgEnvios.TabIndex = 0
        '
        'DtEnvio
        '
        Me.DtEnvio.DataPropertyName = "DtEnvio"
        Me.DtEnvio.HeaderText = "Data de Envio"
        Me.DtEnvio.Name = "DtEnvio"
        Me.DtEnvio.ReadOnly = True
        '
        'CnpjLote
        '
        Me.CnpjLote.DataPropertyName = "cnpjLote"
        Me.CnpjLote.HeaderText = "Cpf/Cnpj"
        Me.CnpjLote.Name = "CnpjLote"
        Me.CnpjLote.ReadOnly = True
        '
        'Protocolo
        '
        Me.Protocolo.DataPropertyName = "Protocolo"
        Me.Protocolo.HeaderText = "Protocolo"
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.ReadOnly = True
        Me.Protocolo.Width = 250
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.txtCodErroConsulta)
        Me.GroupBox6.Controls.Add(Me.txtSolucaoConsulta)
        Me.GroupBox6.Controls.Add(Me.txtMensagemErroConsulta)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Location = New System.Drawing.Point(7, 259)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(755, 115)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Erros"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 13)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Código Erro"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 82)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(46, 13)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Solução"
        '
        'txtCodErroConsulta
        '
        Me.txtCodErroConsulta.Location = New System.Drawing.Point(71, 23)
        Me.txtCodErroConsulta.Name = "txtCodErroConsulta"
        Me.txtCodErroConsulta.ReadOnly = True
        Me.txtCodErroConsulta.Size = New System.Drawing.Size(88, 20)
        Me.txtCodErroConsulta.TabIndex = 0
        '
        'txtSolucaoConsulta
        '
        Me.txtSolucaoConsulta.Location = New System.Drawing.Point(71, 79)
        Me.txtSolucaoConsulta.Name = "txtSolucaoConsulta"
        Me.txtSolucaoConsulta.ReadOnly = True
        Me.txtSolucaoConsulta.Size = New System.Drawing.Size(667, 20)
        Me.txtSolucaoConsulta.TabIndex = 4
        '
        'txtMensagemErroConsulta
        '
        Me.txtMensagemErroConsulta.Location = New System.Drawing.Point(71, 50)
        Me.txtMensagemErroConsulta.Name = "txtMensagemErroConsulta"
        Me.txtMensagemErroConsulta.ReadOnly = True
        Me.txtMensagemErroConsulta.Size = New System.Drawing.Size(667, 20)
        Me.txtMensagemErroConsulta.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 53)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(59, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Mensagem"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Location = New System.Drawing.Point(119, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(795, 470)
        Me.Panel1.TabIndex = 12
        Me.Panel1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(136, 194)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(460, 23)
        Me.ProgressBar1.TabIndex = 11
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AjudaToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(106, 26)
        '
        'AjudaToolStripMenuItem
        '
        Me.AjudaToolStripMenuItem.Name = "AjudaToolStripMenuItem"
        Me.AjudaToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.AjudaToolStripMenuItem.Text = "Ajuda"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.AjudaToolStripMenuItem1, Me.AlterarMunicipioToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.ShowItemToolTips = True
        Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SairToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.FileToolStripMenuItem.Text = "Arquivo"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Image = CType(resources.GetObject("SairToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.ShortcutKeyDisplayString = "Alt+F4"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'AjudaToolStripMenuItem1
        '
        Me.AjudaToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AjudaToolStripMenuItem2, Me.SobreToolStripMenuItem})
        Me.AjudaToolStripMenuItem1.Name = "AjudaToolStripMenuItem1"
        Me.AjudaToolStripMenuItem1.Size = New System.Drawing.Size(50, 20)
        Me.AjudaToolStripMenuItem1.Text = "Ajuda"
        '
        'AjudaToolStripMenuItem2
        '
        Me.AjudaToolStripMenuItem2.Image = CType(resources.GetObject("AjudaToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.AjudaToolStripMenuItem2.Name = "AjudaToolStripMenuItem2"
        Me.AjudaToolStripMenuItem2.ShortcutKeyDisplayString = "F1"
        Me.AjudaToolStripMenuItem2.Size = New System.Drawing.Size(124, 22)
        Me.AjudaToolStripMenuItem2.Text = "Ajuda"
        '
        'SobreToolStripMenuItem
        '
        Me.SobreToolStripMenuItem.Image = CType(resources.GetObject("SobreToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SobreToolStripMenuItem.Name = "SobreToolStripMenuItem"
        Me.SobreToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.SobreToolStripMenuItem.Text = "Sobre"
        '
        'AlterarMunicipioToolStripMenuItem
        '
        Me.AlterarMunicipioToolStripMenuItem.Name = "AlterarMunicipioToolStripMenuItem"
        Me.AlterarMunicipioToolStripMenuItem.Size = New System.Drawing.Size(111, 20)
        Me.AlterarMunicipioToolStripMenuItem.Text = "Alterar Município"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Enabled = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.statusMunicipioLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 455)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(897, 25)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(152, 20)
        Me.ToolStripStatusLabel1.Text = "Fornecedora Exemplo S/A"
        '
        'statusMunicipioLabel
        '
        Me.statusMunicipioLabel.Name = "statusMunicipioLabel"
        Me.statusMunicipioLabel.Size = New System.Drawing.Size(0, 20)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(-1, -1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(120, 550)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 0)
        Me.ToolStripContainer1.Location = New System.Drawing.Point(119, -1)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 23)
        Me.ToolStripContainer1.TabIndex = 17
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SyraLorRPSBindingSource
        '
        Me.SyraLorRPSBindingSource.DataSource = GetType(AbrasfAppCoreAPI.SyraLor.SyraLorRPS)
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(897, 480)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.HelpProvider1.SetHelpKeyword(Me, "F1")
        Me.HelpProvider1.SetHelpString(Me, "testettt")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converge.net"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgRPS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.grRecibo.ResumeLayout(False)
        Me.grRecibo.PerformLayout()
        Me.GrErros.ResumeLayout(False)
        Me.GrErros.PerformLayout()
        Me.TabConsultaSituacao.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgEnvios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.SyraLorRPSBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtArquivo As System.Windows.Forms.TextBox
    Friend WithEvents btnProcurar As System.Windows.Forms.Button
    Friend WithEvents AbreArquivo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnProcessar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnEnviar As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtCae As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtCnpj As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNrLote As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtQtde As System.Windows.Forms.TextBox
    Friend WithEvents btnApagar As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSolucao As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMensagem As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCodErro As System.Windows.Forms.TextBox
    Friend WithEvents GrErros As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtNmLote As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDtEnvio As System.Windows.Forms.TextBox
    Friend WithEvents grRecibo As System.Windows.Forms.GroupBox
    Friend WithEvents txtProtocolo As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSit As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AjudaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents AjudaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SobreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AjudaToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents AlterarMunicipioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents statusMunicipioLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnConsultaRecibo As System.Windows.Forms.Button
    Friend WithEvents dgRPS As System.Windows.Forms.DataGridView
    Friend WithEvents SyraLorRPSBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents NrRPS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CpfCnpjTomador As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RzSocial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vl_liquido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vl_imposto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Retido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Al As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dtEmissao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabConsultaSituacao As System.Windows.Forms.TabPage
    Friend WithEvents dgEnvios As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnConsultar As System.Windows.Forms.Button
    Friend WithEvents txtProtocoloConsulta As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtCpfCnpjConsulta As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSituacaoConsulta As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCodErroConsulta As System.Windows.Forms.TextBox
    Friend WithEvents txtSolucaoConsulta As System.Windows.Forms.TextBox
    Friend WithEvents txtMensagemErroConsulta As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents DtEnvio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CnpjLote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Protocolo As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
