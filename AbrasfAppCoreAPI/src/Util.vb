Imports System.Data
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Helpers shared by the layouts: the SHA-1 digest of the DSF signature string and the city
''' chosen in the program's Cidades dialog.
''' </summary>
Public Module Util

    ''' <summary>
    ''' SHA-1 digest of the text's UTF-8 bytes as 40 lower-case hex digits.
    ''' </summary>
    Public Function HashSHA1(ByVal texto As String) As String
        Dim hex As New StringBuilder
        Using sha As SHA1 = SHA1.Create()
            For Each b As Byte In sha.ComputeHash(Encoding.UTF8.GetBytes(texto))
                hex.Append(b.ToString("x2"))
            Next
        End Using
        Return hex.ToString
    End Function

    ''' <summary>
    ''' Matches a city name as Cidades shows it ("Três Corações", "Homologação-DSF") with the
    ''' Municipio of the same letters, ignoring accents, spaces, hyphens and case. A name that
    ''' matches none throws ArgumentException.
    ''' </summary>
    Public Function GetEnumMunicipio(ByVal nome As String) As Municipio
        Dim letras As New StringBuilder
        For Each c As Char In nome.Normalize(NormalizationForm.FormD)
            If Char.IsLetterOrDigit(c) Then letras.Append(c)
        Next
        For Each m As Municipio In [Enum].GetValues(GetType(Municipio))
            If String.Equals(m.ToString, letras.ToString, StringComparison.OrdinalIgnoreCase) Then Return m
        Next
        Throw New ArgumentException("Município não atendido: " & nome)
    End Function

    ''' <summary>
    ''' The empty table of RPS that both layouts fill for the program's grid, with the column
    ''' names that its columns bind.
    ''' </summary>
    Friend Function NovaTabelaRps() As DataTable
        Dim dt As New DataTable
        With dt.Columns
            .Add("NumeroRPS", GetType(String))
            .Add("CpfCnpjTomador", GetType(String))
            .Add("RazaoSocialTomador", GetType(String))
            .Add("ValorLiquido", GetType(Decimal))
            .Add("ValorImposto", GetType(Decimal))
            .Add("Retido", GetType(String))
            .Add("Aliquota", GetType(Decimal))
            .Add("DtEmissao", GetType(DateTime))
        End With
        Return dt
    End Function

End Module
