' Declares the Substitutos layout and returns VerificarTabela's Resultado unchanged. Its key is
' CodArtigo plus CodArtSbs, both non-nullable nvarchar 40; the other columns are a text field with
' Tamanho -1 and a nullable bit.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class DB

#Region "Verificar tabela"
    Private Function VerificarTabelaSubstitutos(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = True})
        ' With both fields in the key, each CodArtigo can have several CodArtSbs rows, but no pair
        ' can repeat.
        Campos.Add(New Campos With {.NomeCampo = "CodArtSbs", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "TxtArtSbs", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgArtSbs", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Substitutos", Campos)
    End Function

#End Region

End Class
