Imports ObsaRen

<Collection("BaseDados")>
Public Class TrabalhosTests
    Inherits TesteBD

    Private Shared Function Campo(Nome As String, Tipo As DbType, Valor As Object) As Functions.Param
        Return New Functions.Param With {.Campo = Nome, .Tipo = Tipo, .Valor = Valor}
    End Function

    <Fact>
    Public Sub GravarOTProximaGravaATarefaAsPrevisoesEOsDocumentosDaOrdem()
        Dim F As New Functions With {.Produto = BaseDados.Produto}
        Dim Tarefa As New Trabalhos.NotasTarefa With {.CodTarefa = "LUB", .DscTarefa = "Lubrificar", .TDMTarefa = 1.5, .TxtTarefa = "Lubrificar os rolamentos"}
        Dim Previsoes As New List(Of Trabalhos.NotasPrevisao) From {
            New Trabalhos.NotasPrevisao With {.TipoPrevisao = "M", .CodArtigo = "OLEO", .QtdArtigo = 2, .CstArtigo = 3, .CstPrevisto = 6}}
        Dim Documentos As New List(Of URLDoc) From {
            New URLDoc With {.CodDocMto = "MAN", .URLDocMto = True, .NomDocMto = "http://127.0.0.1/manual"}}

        Dim Trabalhos As New Trabalhos With {.Produto = BaseDados.Produto}
        Trabalhos.GravarOTProxima("OT-GRAVAR", Tarefa, Previsoes, Documentos)
        Trabalhos.GravarOTProxima("OT-GRAVAR", Tarefa, New List(Of Trabalhos.NotasPrevisao), New List(Of URLDoc))

        Using DS As DataSet = F.BDSelect("SELECT UltAptTrf, NroPlnMan, CodPlnPrp, TxtPlnManEN, TdmPlnPrp FROM TarefasOts WHERE CodOrdClb = 'OT-GRAVAR' ORDER BY NroPlnMan")
            Dim Tarefas = DS.Tables(0).Rows
            Assert.Equal(2, Tarefas.Count)
            Assert.Equal(1.0, CDbl(Tarefas(0)("NroPlnMan")))
            Assert.Equal(2.0, CDbl(Tarefas(1)("NroPlnMan")))
            Assert.Equal("LUB", Tarefas(0)("CodPlnPrp"))
            Assert.Equal("Lubrificar os rolamentos", Tarefas(0)("TxtPlnManEN"))
            Assert.Equal(1.5, CDbl(Tarefas(0)("TdmPlnPrp")))
            Dim Chave = CInt(Tarefas(0)("UltAptTrf"))

            Using Prev As DataSet = F.BDSelect("SELECT UltAptTrf, CodArtigo, QtdArtigo, ValAptPrv FROM PrevisaoPlan WHERE CodOrdClb = 'OT-GRAVAR'")
                Dim Linha = Prev.Tables(0).Rows.Cast(Of DataRow).Single()
                Assert.Equal(Chave, CInt(Linha("UltAptTrf")))
                Assert.Equal("OLEO", Linha("CodArtigo"))
                Assert.Equal(6.0, CDbl(Linha("ValAptPrv")))
            End Using
            Using Docs As DataSet = F.BDSelect("SELECT UltAptTrf, CodDocMto, URLDocMto, NomDocMto FROM LinksOts WHERE CodOrdClb = 'OT-GRAVAR'")
                Dim Linha = Docs.Tables(0).Rows.Cast(Of DataRow).Single()
                Assert.Equal(Chave, CInt(Linha("UltAptTrf")))
                Assert.True(CBool(Linha("URLDocMto")))
                Assert.Equal("http://127.0.0.1/manual", Linha("NomDocMto"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RepetirPlanManutDaLinhaAsPrevisoesEDocumentosCopiadosOCodigoNovoDaFicha()
        Dim F As New Functions With {.Produto = BaseDados.Produto}
        For Each Ficha In {({"4702", "OBJ-4702A"}), ({"4703", "OBJ-4702B"})}
            Assert.True(F.BDInserir("Fichas", {Campo("UltAptFic", DbType.Double, Ficha(0)), Campo("CodFicha_", DbType.String, "L-01"), Campo("CodObjeto", DbType.String, Ficha(1)), Campo("CodTipTrb", DbType.String, "L")}))
        Next
        Assert.True(F.BDInserir("PrevisaoFicha", {Campo("UltAptPrv", DbType.Double, 1), Campo("UltAptFic", DbType.Double, 4702), Campo("CodFicha_", DbType.String, "L-01"), Campo("CodObjeto", DbType.String, "OBJ-4702A")}))
        Assert.True(F.BDInserir("LinksFichas", {Campo("UltAptFic", DbType.Double, 4702), Campo("CodFicha_", DbType.String, "L-01"), Campo("CodObjeto", DbType.String, "OBJ-4702A"), Campo("NomDocMto", DbType.String, "doc")}))

        ' The destination already holds L-01, so the copy becomes L-02.
        Dim RepFMP As New List(Of Parque.RepetirFMP) From {New Parque.RepetirFMP With {.CodOrigemFich = "L-01"}}
        Assert.True(New Parque With {.Produto = BaseDados.Produto}.RepetirPlanManut("OBJ-4702A", "OBJ-4702B", RepFMP, New Parametros.Funcionario))
        Assert.Equal("L-02", RepFMP(0).CodDestinoFich)

        For Each Tabela In {"PrevisaoFicha", "LinksFichas"}
            Using DS As DataSet = F.BDSelect("SELECT CodFicha_ FROM " & Tabela & " WHERE CodObjeto = 'OBJ-4702B'")
                Assert.Equal("L-02", DS.Tables(0).Rows.Cast(Of DataRow).Single()("CodFicha_"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CalcularIndisponibilidadeRefazOsDiasSeguintesAUmHorarioNovoSemOsDuplicar()
        Dim F As New Functions With {.Produto = BaseDados.Produto}
        Dim Hora As New Date(1899, 12, 30, 8, 0, 0)
        ' 8 h a day from January, 4 h a day from Tuesday 5 March; the outage runs Monday to Wednesday.
        For Each T In {(9201, New Date(2024, 1, 1), 8.0), (9202, New Date(2024, 3, 5), 4.0)}
            Assert.True(F.BDInserir("TempoReq", {Campo("UltAptTmp", DbType.Double, T.Item1),
                Campo("CodTipReg", DbType.String, "O"), Campo("CodObjeto", DbType.String, "TRB-INDISP"),
                Campo("DatAptTmp", DbType.DateTime, T.Item2), Campo("FlgAptTmp", DbType.Boolean, False),
                Campo("SegTmpIni", DbType.DateTime, Hora), Campo("SegTmpVal", DbType.Double, T.Item3),
                Campo("TerTmpIni", DbType.DateTime, Hora), Campo("TerTmpVal", DbType.Double, T.Item3),
                Campo("QuaTmpIni", DbType.DateTime, Hora), Campo("QuaTmpVal", DbType.Double, T.Item3)}))
        Next
        Assert.True(F.BDInserir("Indisponibilidades", {Campo("UltAptInd", DbType.Double, 9201),
            Campo("CodTipReg", DbType.String, "O"), Campo("CodObjeto", DbType.String, "TRB-INDISP"),
            Campo("FlgIndAct", DbType.Boolean, True),
            Campo("DatIniInd", DbType.DateTime, New Date(2024, 3, 4, 8, 0, 0)),
            Campo("DatFimInd", DbType.DateTime, New Date(2024, 3, 6, 18, 0, 0))}))

        Dim Trabalhos As New Trabalhos With {.Produto = BaseDados.Produto}
        Trabalhos.CalcularIndisponibilidade(9201)

        Using DS As DataSet = F.BDSelect("SELECT DatIniInd, ValTmpInd FROM IndisponibilidadesTRQ WHERE UltAptInd = 9201 ORDER BY DatIniInd")
            Assert.Equal({8.0, 4.0, 4.0}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CDbl(R("ValTmpInd"))))
        End Using
    End Sub

End Class
