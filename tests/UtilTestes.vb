Imports AbrasfAppCoreAPI

''' <summary>
''' Checks the helpers for hashing and for turning a city name into a Municipio value.
''' </summary>
Public Class UtilTestes

    <Fact>
    Public Sub HashSHA1_DaOResumoEmHexadecimal()
        ' This is the standard SHA-1 test vector for "abc", expected as lowercase hex.
        Assert.Equal("a9993e364706816aba3e25717850c26c9cd0d89d", Util.HashSHA1("abc"))
    End Sub

    <Fact>
    Public Sub GetEnumMunicipio_AtendeCadaCidadeDoDialogo()
        Using cidades As New Converge.NET.Cidades
            For Each nome As String In cidades.cbxCidade.Items
                ' Any name in the dialog's list that this doesn't know would throw and fail the
                ' test.
                Util.GetEnumMunicipio(nome)
            Next
        End Using
        Assert.Equal(Municipio.TresCoracoes, Util.GetEnumMunicipio("Três Corações"))
        Assert.Equal(Municipio.HomologacaoDSF, Util.GetEnumMunicipio("Homologação-DSF"))
        Assert.Equal(Municipio.Homologacao, Util.GetEnumMunicipio("Homologação"))
        Assert.Equal(Municipio.CampoGrande, Util.GetEnumMunicipio("Campo Grande"))
        Assert.Equal(Municipio.Cuiaba, Util.GetEnumMunicipio("Cuiabá"))
    End Sub

    <Fact>
    Public Sub GetEnumMunicipio_RecusaCidadeDesconhecida()
        ' An unknown name raises ArgumentException rather than returning a default.
        Assert.Throws(Of ArgumentException)(Function() Util.GetEnumMunicipio("Gotham"))
    End Sub

End Class
