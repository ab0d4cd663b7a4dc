Imports System.Data
Imports System.Xml
Imports Log

Namespace SyraLor

    ''' <summary>
    ''' Reads the ABRASF sends kept in Log's send log for the Consultar Situação tab.
    ''' </summary>
    Public Class SyraLorLogManager

        ''' <summary>
        ''' One row per logged send of the city, oldest first: DtEnvio, cnpjLote (the CPF or CNPJ
        ''' of the sent LoteRps) and Protocolo.
        ''' </summary>
        Public Shared Function getDataSetEnvios(ByVal municipio As Municipio) As DataTable
            Dim dt As New DataTable
            dt.Columns.Add("DtEnvio", GetType(DateTime))
            dt.Columns.Add("cnpjLote", GetType(String))
            dt.Columns.Add("Protocolo", GetType(String))

            For Each item As LogManager.ItemLog In LogManager.GetLog().Items
                If item.Municipio = municipio.ToString Then
                    Dim xml As New XmlDocument
                    xml.LoadXml(item.Xml)
                    Dim cpfCnpj As XmlNode = xml.SelectSingleNode("/*/*[local-name()='LoteRps']/*[local-name()='CpfCnpj']")
                    dt.Rows.Add(item.DataEnvio, cpfCnpj.InnerText, item.Protocolo)
                End If
            Next
            Return dt
        End Function

    End Class

End Namespace
