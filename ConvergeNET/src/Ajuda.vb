''' <summary>
''' On load, points the browser control at Ajuda\index.html in the application's folder.
''' </summary>
Public Class Ajuda

  Private Sub Ajuda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim caminho As String = My.Application.Info.DirectoryPath & "\Ajuda\index.html"

    Dim uriCaminho As New Uri(caminho)

    WebBrowser1.Url = uriCaminho
  End Sub

End Class
