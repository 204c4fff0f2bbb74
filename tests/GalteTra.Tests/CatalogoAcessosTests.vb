Imports System.Data.SqlClient

''' <summary>
''' The access-profile catalogue that the structure update leaves on a new database (DB.21 →
''' CriarPerfis and CriarPerfisHelper.PreencherCodigo), as the profile editor (PluginAcessos) reads it.
''' </summary>
Public Class CatalogoAcessosTests

    <Fact>
    Public Sub UmaBaseNovaTemAsRotinasDoProgramaNoCatalogoENoPerfilAdmin()
        Dim Cnx As String = DBTests.Conexao("GalteTraCatalogo")
        Dim R = DBTests.Actualizar(Cnx)
        Assert.True(R.OK, R.Erro)

        Using Ligacao As New SqlConnection(Cnx)
            Ligacao.Open()
            Using Cmd As New SqlCommand("SELECT AcessosAutorizacaoItem.Codigo, COUNT(WebPerfis.IdPerfil_) FROM AcessosAutorizacaoItem LEFT JOIN AcessosPerfilAutorizacao ON AcessosPerfilAutorizacao.IdAutorizacao = AcessosAutorizacaoItem.IdAutorizacao LEFT JOIN WebPerfis ON WebPerfis.IdPerfil_ = AcessosPerfilAutorizacao.IdPerfil AND WebPerfis.NomePerfi = @Admin GROUP BY AcessosAutorizacaoItem.Codigo", Ligacao)
                Cmd.Parameters.AddWithValue("@Admin", "admin")
                Dim Catalogo As New Dictionary(Of String, Integer)
                Using Leitor = Cmd.ExecuteReader()
                    While Leitor.Read()
                        Catalogo(Leitor.GetString(0)) = Leitor.GetInt32(1)
                    End While
                End Using
                ' The routines the program checks with VerificarAcesso, each granted to the admin profile.
                For Each Rotina In {"WIZ001", "MAN001", "MAT001", "PAR001", "ENC001", "CST001", "ANE001", "ANL001", "PMAN01"}
                    Assert.Equal(1, Catalogo(Rotina))
                Next
            End Using
        End Using
    End Sub

End Class
