Imports ObsaRen

''' <summary>
''' The stock recalculation (Functions.ConsolidarArtigo) of an article counted in a physical
''' inventory, with the movements MovArmazem's consolidation writes.
''' </summary>
<Collection("BaseDados")>
Public Class StockInventarioTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}

    Private Sub Inserir(Tabela As String, ParamArray Campos() As (Campo As String, Tipo As DbType, Valor As Object))
        Assert.True(F.BDInserir(Tabela, Campos.Select(Function(C) New Functions.Param With {.Campo = C.Campo, .Tipo = C.Tipo, .Valor = C.Valor}).ToArray()))
    End Sub

    Private Sub Movimento(Tipo As String, Dias As Integer, Quantidade As Double, ParamArray Outros() As (Campo As String, Tipo As DbType, Valor As Object))
        Dim Campos As New List(Of (Campo As String, Tipo As DbType, Valor As Object)) From {
            ("UltMovMto", DbType.Double, F.CalcularCódigoMovimento()), ("CodMovMto", DbType.String, Tipo), ("DatMovMto", DbType.DateTime, Now.Date.AddDays(Dias)),
            ("CodArmaze", DbType.String, "A1"), ("CodArtigo", DbType.String, "ROL6204"), ("QtdMovMto", DbType.Double, Quantidade),
            ("CstMovMto", DbType.Double, 2), ("FlgCnsLid", DbType.Boolean, True)}
        Campos.AddRange(Outros)
        Inserir("Movimentos", Campos.ToArray())
    End Sub

    <Fact>
    Public Sub OInventarioPoeOStockNaContagemEOsMovimentosSeguintesMovemNo()
        Dim Inventario As Integer = F.CalcularCódigoInventario()
        Inserir("Artigos", ("CodArtigo", DbType.String, "ROL6204"), ("CodArmaze", DbType.String, "A1"))
        Inserir("It_Inventario", ("UltItmInv", DbType.Double, Inventario), ("UltInvTar", DbType.Double, Inventario), ("CodArtigo", DbType.String, "ROL6204"),
                ("QtdInvTar", DbType.Double, 28), ("CstInvTar", DbType.Double, 2), ("FlgContdo", DbType.Boolean, True), ("CodLotArt", DbType.String, ""))
        ' A receipt of 30, the inventory's movement for a count of 28 (written with no lot code)
        ' and a return of 1.
        Movimento("E", -3, 30, ("CodLotArt", DbType.String, ""))
        Movimento("I", -2, -2, ("UltInvTar", DbType.Double, Inventario), ("QtdTotArt", DbType.Double, 28))
        Movimento("D", -1, 1, ("CodLotArt", DbType.String, ""))

        F.ConsolidarArtigo("A1", "ROL6204")

        Using DS As DataSet = F.BDSelect("SELECT SldExsArt FROM Artigos WHERE CodArmaze = 'A1' AND CodArtigo = 'ROL6204'")
            Assert.Equal(29.0, CDbl(DS.Tables(0).Rows(0)("SldExsArt")))
        End Using
    End Sub

    <Fact>
    Public Sub UmaEntradaSemQuantidadeNaoEscondeUmaSaidaQueDeixaOStockNegativo()
        ' A consumed receipt saved without a quantity, then an issue of 5 from an empty stock.
        Inserir("Artigos", ("CodArtigo", DbType.String, "ROL6301"), ("CodArmaze", DbType.String, "A1"))
        For Each M In {("E", -2, CObj(DBNull.Value)), ("S", -1, CObj(-5.0))}
            Inserir("Movimentos", ("UltMovMto", DbType.Double, F.CalcularCódigoMovimento()), ("CodMovMto", DbType.String, M.Item1), ("DatMovMto", DbType.DateTime, Now.Date.AddDays(M.Item2)),
                    ("CodArmaze", DbType.String, "A1"), ("CodArtigo", DbType.String, "ROL6301"), ("QtdMovMto", DbType.Double, M.Item3), ("FlgCnsLid", DbType.Boolean, True))
        Next

        Assert.False(F.VerificarMovArtigo("A1", "ROL6301"))
    End Sub
End Class
