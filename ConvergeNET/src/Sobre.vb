''' <summary>
''' About box: the program's name, version and company; OK closes it.
''' </summary>
Public NotInheritable Class Sobre

    Private Sub Sobre_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Sobre " & My.Application.Info.ProductName
        lblProduto.Text = My.Application.Info.ProductName
        lblVersao.Text = "Versão " & My.Application.Info.Version.ToString
        lblEmpresa.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
