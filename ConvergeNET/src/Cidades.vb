' Lets the user choose a municipality and saves it to cidades.xml beside the executable.
' ShowDialog(Boolean) preselects the saved city before showing the form. If selection is required,
' closing the form without saving exits the application.
Imports System.IO
Imports System.Xml

Public Class Cidades
  Private foiSelecionado As Boolean = False
  Private selecaoObrigatoria As Boolean


  ''' <summary>
  ''' Overwrites cidades.xml with a single CidadeEnvio element holding the chosen city.
  ''' </summary>
  Private Sub btnGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGravar.Click

    If Not cbxCidade.SelectedItem Is Nothing Then
      Dim cidadeEnvio As String = CType(cbxCidade.SelectedItem, String)

      Dim sw As New StringWriter

      Dim writer As New XmlTextWriter(sw)

      With writer
        .WriteStartDocument()
        .WriteElementString("CidadeEnvio", cidadeEnvio)
      End With

      Dim xdoc As New XmlDocument
      xdoc.LoadXml(sw.ToString)
      xdoc.Save(My.Application.Info.DirectoryPath & "\cidades.xml")

      ' Set before Close so FormClosed does not end the application.
      foiSelecionado = True
      Me.Close()

    Else
      MsgBox("Selecione uma cidade.", MsgBoxStyle.Critical, "Converge.NET")
    End If
  End Sub

  Private Sub Cidades_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    If Not foiSelecionado AndAlso selecaoObrigatoria Then
      Application.Exit()
    End If
  End Sub

  Private Sub Cidades_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.TextBox1.Text = "Antes de processar os arquivos de RPS é necessário selecionar o município desejado."
  End Sub

  Public Overloads Sub ShowDialog(ByVal selecaoObrigatoria As Boolean)
    Me.selecaoObrigatoria = selecaoObrigatoria

    Try
      Dim CidadesDoc As New XmlDocument
      CidadesDoc.Load(My.Application.Info.DirectoryPath & "\cidades.xml")

      ' ChildNodes(1) is the element after the XML declaration. A city that is not in the list
      ' gives index -1, which clears the selection, and a missing file is ignored.
      Me.cbxCidade.SelectedIndex = cbxCidade.Items.IndexOf(CidadesDoc.ChildNodes(1).InnerText)
    Catch ex As Exception

    End Try

    MyBase.ShowDialog()
  End Sub

End Class
