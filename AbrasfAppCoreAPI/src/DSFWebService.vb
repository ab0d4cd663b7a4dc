''' <summary>
''' Points the inherited LoteRpsService proxy at the URL stored in application settings for the
''' given municipality; any other Municipio value leaves Url as the base constructor set it.
''' </summary>
Public Class DSFWebService
    Inherits AbrasfAppCoreAPI.DSFWebServiceNFSe.LoteRpsService


    Sub New(ByVal municipio As Municipio)
        MyBase.new()
        Select Case municipio
            Case Municipio.CampoGrande
                MyBase.Url = My.Settings.CampoGrandeWebServiceDSFUri
            Case Municipio.Teresina
                MyBase.Url = My.Settings.TeresinaWebServiceDSFUri
            Case Municipio.HomologacaoDSF
                MyBase.Url = My.Settings.HomologacaoWebServiceDSFUri
        End Select
    End Sub
End Class
