<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cidades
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Cidades))
        Me.cbxCidade = New System.Windows.Forms.ComboBox
        Me.btnGravar = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cbxCidade
        '
        Me.cbxCidade.FormattingEnabled = True
        Me.cbxCidade.Items.AddRange(New Object() {"Anápolis", "Bonito", "Campo Grande", "Cascavel", "Cuiabá", "Lorena", "Naviraí", "São Vicente", "Serrana", "Sidrolândia", "Teresina", "Nova Olímpia", "Três Corações", "Vilhena", "Xanxerê", "Homologação", "Homologação-DSF"})
        Me.cbxCidade.Location = New System.Drawing.Point(12, 86)
        Me.cbxCidade.Name = "cbxCidade"
        Me.cbxCidade.Size = New System.Drawing.Size(268, 21)
        Me.cbxCidade.TabIndex = 0
        '
        'btnGravar
        '
        Me.btnGravar.Location = New System.Drawing.Point(104, 118)
        Me.btnGravar.Name = "btnGravar"
        Me.btnGravar.Size = New System.Drawing.Size(75, 23)
        Me.btnGravar.TabIndex = 1
        Me.btnGravar.Text = "Gravar"
        Me.btnGravar.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBox1.Size = New System.Drawing.Size(268, 59)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "Antes de processar os arquivos de RPS é necessário selecionar o município desejad" & _
            "o."
        '
        'Cidades
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 148)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnGravar)
        Me.Controls.Add(Me.cbxCidade)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Cidades"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cidades"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbxCidade As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents btnGravar As System.Windows.Forms.Button
End Class
