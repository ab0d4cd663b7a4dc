''' <summary>
''' Splash screen shown while Main is created: the program's name, version and company.
''' </summary>
Public NotInheritable Class Entrada

    Private Sub Entrada_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProduto.Text = My.Application.Info.ProductName
        lblVersao.Text = "Versão " & My.Application.Info.Version.ToString
        lblEmpresa.Text = My.Application.Info.CompanyName
    End Sub

End Class
