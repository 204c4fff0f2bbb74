Imports System.Data.SqlClient

''' <summary>
''' DB.ActualizarEstruturaBD as the program's start-up calls it, against the SQL Server stand-in
''' (stubs/SqlServer, started by .ci/run). Each test works in a database of its own.
''' </summary>
Public Class DBTests

    Friend Shared Function Conexao(BaseDados As String) As String
        Dim Porta As String = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        If String.IsNullOrEmpty(Porta) Then Porta = "14330"
        Return "Data Source=127.0.0.1," & Porta & ";Initial Catalog=" & BaseDados & Guid.NewGuid().ToString("N").Substring(0, 8) & ";User ID=sa;Password=sa;"
    End Function

    Friend Shared Function Actualizar(Conexao As String) As GalteTra.Resultado
        Dim BD As New GalteTra.DB With {.Produto = "MWW"}
        Return BD.ActualizarEstruturaBD("SQL", Conexao)
    End Function

    <Fact>
    Public Sub CriaAEstruturaNumaBaseDeDadosVazia()
        Dim Cnx As String = Conexao("GalteTraVazia")
        Dim R = Actualizar(Cnx)
        Assert.True(R.OK, R.Erro)
        ' The database dialog's check (ObsaRen) then finds every table and column it expects.
        Assert.True((New ObsaRen.DB).TestarEstruturaBD("SQL", Cnx))
    End Sub

    <Fact>
    Public Sub UmRegistoSobreviveASegundaActualizacao()
        Dim Cnx As String = Conexao("GalteTraDados")
        Dim R = Actualizar(Cnx)
        Assert.True(R.OK, R.Erro)

        ' Two rows, the first deleted: the kept row's identity key is 2, and stays 2 unless the
        ' update drops and re-adds the identity column.
        Using Ligacao As New SqlConnection(Cnx)
            Ligacao.Open()
            For Each Campo As String In {"Apagado", "DscOrdClb"}
                Using Cmd As New SqlCommand("INSERT INTO LogAuditPTs (UltAptLog, CodCampo, ValorNovo) VALUES (@UltAptLog, @CodCampo, @ValorNovo)", Ligacao)
                    Cmd.Parameters.AddWithValue("@UltAptLog", 7)
                    Cmd.Parameters.AddWithValue("@CodCampo", Campo)
                    Cmd.Parameters.AddWithValue("@ValorNovo", "Bomba 2")
                    Cmd.ExecuteNonQuery()
                End Using
            Next
            Using Cmd As New SqlCommand("DELETE FROM LogAuditPTs WHERE CodCampo = @CodCampo", Ligacao)
                Cmd.Parameters.AddWithValue("@CodCampo", "Apagado")
                Cmd.ExecuteNonQuery()
            End Using
        End Using

        R = Actualizar(Cnx)
        Assert.True(R.OK, R.Erro)

        Using Ligacao As New SqlConnection(Cnx)
            Ligacao.Open()
            Using Cmd As New SqlCommand("SELECT UltAptLogReg, UltAptLog, ValorNovo FROM LogAuditPTs WHERE CodCampo = @CodCampo", Ligacao)
                Cmd.Parameters.AddWithValue("@CodCampo", "DscOrdClb")
                Using Leitor = Cmd.ExecuteReader()
                    Assert.True(Leitor.Read())
                    Assert.Equal(2, Leitor.GetInt32(0))
                    Assert.Equal(7, Leitor.GetInt32(1))
                    Assert.Equal("Bomba 2", Leitor.GetString(2))
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AlargaUmaColunaUnicaDeTexto()
        ' An option name column narrower than its definition, as an older structure may hold it.
        Dim Cnx As String = Conexao("GalteTraUnico")
        Dim R = Actualizar(Cnx)
        Assert.True(R.OK, R.Erro)
        Using Ligacao As New SqlConnection(Cnx)
            Ligacao.Open()
            Using Cmd As New SqlCommand("DROP TABLE WebOpcoes", Ligacao)
                Cmd.ExecuteNonQuery()
                Cmd.CommandText = "CREATE TABLE WebOpcoes (IdOpcoes_ int IDENTITY(1,1) CONSTRAINT PKWebOpcoes PRIMARY KEY, NomeOpcao nvarchar(10) NOT NULL, Descricao nvarchar(100), ValorOpca nvarchar(200))"
                Cmd.ExecuteNonQuery()
            End Using
        End Using

        R = Actualizar(Cnx)
        Assert.True(R.OK, R.Erro)

        Using Ligacao As New SqlConnection(Cnx)
            Ligacao.Open()
            Using Cmd As New SqlCommand("SELECT max_length FROM sys.columns WHERE object_id = OBJECT_ID('WebOpcoes') AND name = 'NomeOpcao'", Ligacao)
                Assert.Equal(30, CInt(Cmd.ExecuteScalar()))
                Cmd.CommandText = "SELECT COUNT(*) FROM sys.indexes WHERE object_id = OBJECT_ID('WebOpcoes') AND is_primary_key = 1"
                Assert.Equal(1, CInt(Cmd.ExecuteScalar()))
                Cmd.CommandText = "SELECT COUNT(*) FROM sys.indexes WHERE object_id = OBJECT_ID('WebOpcoes') AND is_unique_constraint = 1"
                Assert.Equal(1, CInt(Cmd.ExecuteScalar()))
            End Using
        End Using
    End Sub

    <Theory>
    <InlineData("ORACLE", "Data Source=127.0.0.1,1;Initial Catalog=Nenhuma;User ID=sa;Password=sa;")>
    <InlineData("SQL", " ")>
    Public Sub RecusaSemAbrirLigacao(TipoBD As String, Conexao As String)
        Dim BD As New GalteTra.DB With {.Produto = "MWW"}
        Assert.False(BD.ActualizarEstruturaBD(TipoBD, Conexao).OK)
    End Sub

End Class
