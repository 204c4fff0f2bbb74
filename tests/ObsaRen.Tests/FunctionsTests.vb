Imports ObsaRen

''' <summary>
''' The data layer of Functions (BDInserir, BDSelect, BDActualizar, BDDelete, CalcularCodigo) as the
''' forms call it, on the database BaseDados sets up.
''' </summary>
<Collection("BaseDados")>
Public Class FunctionsTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}

    Private Shared Function Campo(Nome As String, Tipo As DbType, Valor As Object) As Functions.Param
        Return New Functions.Param With {.Campo = Nome, .Tipo = Tipo, .Valor = Valor}
    End Function

    Private Function Inventario(Codigo As String) As DataRow
        Using DS As DataSet = F.BDSelect("SELECT UltInvTar, CodInvTar, DatInvTar, PctRlzInv, FlgCnsLid FROM Inventario WHERE CodInvTar = '" & F.FixString(Codigo) & "'")
            Return If(DS.Tables(0).Rows.Count = 0, Nothing, DS.Tables(0).Rows(0))
        End Using
    End Function

    <Fact>
    Public Sub BDInserirGuardaCadaTipoEBDSelectLeOComOMesmoTipo()
        Dim Data As New Date(2024, 3, 1, 14, 30, 5)
        Assert.True(F.BDInserir("Inventario", {
            Campo("UltInvTar", DbType.Double, 11),
            Campo("CodInvTar", DbType.String, "  INV-11 "),
            Campo("DatInvTar", DbType.DateTime, Data),
            Campo("PctRlzInv", DbType.Double, 12.5),
            Campo("FlgCnsLid", DbType.Boolean, True)}))

        Dim Linha = Inventario("INV-11")
        Assert.NotNull(Linha)
        Assert.IsType(Of String)(Linha("CodInvTar"))
        Assert.Equal(Data, Assert.IsType(Of Date)(Linha("DatInvTar")))
        Assert.Equal(12.5, Assert.IsType(Of Double)(Linha("PctRlzInv")))
        Assert.True(Assert.IsType(Of Boolean)(Linha("FlgCnsLid")))

        ' The program writes date filters as 'yyyyMMdd HH:mm:ss' literals (Functions.23).
        Using DS As DataSet = F.BDSelect("SELECT CodInvTar FROM Inventario WHERE DatInvTar >= '20240301 14:30:00' AND DatInvTar < '20240301 14:31:00'")
            Assert.Equal("INV-11", DS.Tables(0).Rows.Cast(Of DataRow).Single()("CodInvTar"))
        End Using
    End Sub

    <Fact>
    Public Sub BDActualizarEBDDeleteMudamSoAsLinhasDaCondicao()
        For Each Codigo In {21, 22}
            Assert.True(F.BDInserir("Inventario", {Campo("UltInvTar", DbType.Double, Codigo), Campo("CodInvTar", DbType.String, "INV-" & Codigo), Campo("PctRlzInv", DbType.Double, 0)}))
        Next

        Assert.True(F.BDActualizar("Inventario", {Campo("PctRlzInv", DbType.Double, 75), Campo("FlgCnsLid", DbType.Boolean, False)}, "UltInvTar = 21"))
        Assert.Equal(75.0, Inventario("INV-21")("PctRlzInv"))
        Assert.False(Inventario("INV-21")("FlgCnsLid"))
        Assert.Equal(0.0, Inventario("INV-22")("PctRlzInv"))

        Assert.True(F.BDDelete("DELETE FROM Inventario WHERE UltInvTar = 22"))
        Assert.Null(Inventario("INV-22"))
        Assert.NotNull(Inventario("INV-21"))
    End Sub

    <Fact>
    Public Sub UmaConsultaQueFalhaMostraOErroEDevolveUmDataSetVazio()
        EsperaErro = True
        Using DS As DataSet = F.BDSelect("SELECT Nada FROM TabelaQueNaoExiste")
            Assert.Equal(0, DS.Tables.Count)
        End Using
        Assert.Single(Resposta.Mensagens)
    End Sub

    <Fact>
    Public Sub ComAuditoriaLigadaUmaTabelaSemRegistoDeAuditoriaDevolveSucesso()
        Dim U As New Parametros.Funcionario With {.CodFuncionario = "ADMIN"}
        Assert.True(F.BDActualizar("INSERT INTO Options (FlgAudLog, ChgAudLog) VALUES (1, 0)"))
        Try
            Assert.True(F.BDInserir("Inventario", {Campo("UltInvTar", DbType.Double, 31), Campo("CodInvTar", DbType.String, "INV-31")}, U))
            Assert.True(F.BDActualizar("Inventario", {Campo("PctRlzInv", DbType.Double, 50)}, "UltInvTar = 31", U))
            Assert.Equal(50.0, Inventario("INV-31")("PctRlzInv"))
            Assert.True(F.BDDelete("DELETE FROM Inventario WHERE UltInvTar = 31", U))
            Assert.Null(Inventario("INV-31"))
        Finally
            F.BDActualizar("DELETE FROM Options WHERE FlgAudLog = 1")
        End Try
    End Sub

    <Fact>
    Public Sub CalcularCodigoDaOProximoCodigoDaTabela()
        Assert.Equal(1, F.CalcularCódigoMovimento())

        Assert.True(F.BDInserir("Movimentos", {Campo("UltMovMto", DbType.Double, 41)}))
        Assert.Equal(42, F.CalcularCódigoMovimento())
    End Sub

    <Fact>
    Public Sub AplicarUmPlanoDaBibliotecaNaFichaSoLevaAsPrevisoesEDocumentosSemTarefa()
        Assert.True(F.BDInserir("Biblioteca", {Campo("UltPlnMan", DbType.Double, 4701), Campo("CodPlnMan", DbType.String, "BIB-4701")}))
        Assert.True(F.BDInserir("TarefasFicha", {Campo("UltAptTrf", DbType.Double, 1), Campo("UltAptFic", DbType.Double, 4701), Campo("CodTipPrp", DbType.String, "B"), Campo("CodPlnMan", DbType.String, "OUTRA")}))
        For Each Tarefa In {"1", ""}
            Assert.True(F.BDInserir("PrevisaoFicha", {Campo("UltAptPrv", DbType.Double, If(Tarefa = "", 2, 1)), Campo("UltAptFic", DbType.Double, 4701), Campo("UltAptTrf", DbType.Double, Tarefa)}))
            Assert.True(F.BDInserir("LinksFichas", {Campo("UltAptFic", DbType.Double, 4701), Campo("UltAptTrf", DbType.Double, Tarefa), Campo("NomDocMto", DbType.String, "doc" & Tarefa)}))
        Next

        F.ActualizarBiblioFMPActiva("BIB-4701", 4701)

        ' The earlier task keeps its rows; only the sheet's own rows go to the new task 2.
        Using DS As DataSet = F.BDSelect("SELECT UltAptTrf FROM PrevisaoFicha WHERE UltAptFic = 4701 ORDER BY UltAptPrv")
            Assert.Equal({1, 2}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(L) CInt(L("UltAptTrf"))))
        End Using
        Using DS As DataSet = F.BDSelect("SELECT UltAptTrf FROM LinksFichas WHERE UltAptFic = 4701 ORDER BY NomDocMto")
            Assert.Equal({2, 1}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(L) CInt(L("UltAptTrf"))))
        End Using
    End Sub

    <Fact>
    Public Sub CalcularOTRegDataSemLeiturasProjectaDaLeituraInicialDoObjecto()
        Assert.True(F.BDInserir("Objectos", {Campo("CodObjeto", DbType.String, "REG-PROJ"), Campo("DatObjeto", DbType.DateTime, New Date(2024, 1, 1)),
            Campo("RegObjeto", DbType.Double, 0), Campo("ObjFunDia", DbType.Double, 10), Campo("ObjRegAtu", DbType.Double, 5000)}))

        ' No reading in Cadap: 1000 is reached 100 days after the reference date at 10 a day.
        Assert.Equal(New Date(2024, 4, 10), F.CalcularOTRegData("REG-PROJ", 1000))
    End Sub

End Class
