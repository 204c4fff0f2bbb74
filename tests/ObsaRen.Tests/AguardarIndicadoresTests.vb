Imports ObsaRen

''' <summary>
''' The work-order indicator worker (AguardarIndicadores.BWIndOT) as the forms start it: an input
''' queued in InputIndOTS, then RunWorkerAsync, on the database BaseDados sets up.
''' </summary>
<Collection("BaseDados")>
Public Class AguardarIndicadoresTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}

    Private Shared Function Campo(Nome As String, Tipo As DbType, Valor As Object) As Functions.Param
        Return New Functions.Param With {.Campo = Nome, .Tipo = Tipo, .Valor = Valor}
    End Function

    Private Sub OT(Codigo As String, Objecto As String, Tipo As String, Estado As String, Data As Date)
        Assert.True(F.BDInserir("Calibra", {
            Campo("CodOrdClb", DbType.String, Codigo), Campo("CodObjeto", DbType.String, Objecto),
            Campo("CodTipTrb", DbType.String, Tipo), Campo("StaOrdClb", DbType.String, Estado),
            Campo("FlgTipEnt", DbType.String, "I"), Campo("CodCenCst", DbType.String, ""),
            Campo(If(Estado = "NR", "DatNaoRel", "DatFimClb"), DbType.DateTime, Data)}))
    End Sub

    <Fact>
    Public Sub BWIndOTContaAsOrdensTerminadasENaoRealizadasPorMesETipoDeTrabalho()
        For Each T In {("PRV", True, True), ("CND", True, False), ("COR", False, False)}
            Assert.True(F.BDInserir("TipTrabalho", {Campo("CodTipTrb", DbType.String, T.Item1), Campo("FlgPlando", DbType.Boolean, T.Item2), Campo("FlgSistem", DbType.Boolean, T.Item3)}))
        Next
        Assert.True(F.BDInserir("Objectos", {Campo("CodObjeto", DbType.String, "IND-PAI"), Campo("CodEstObj", DbType.String, "IND-PAI"), Campo("CodObjLng", DbType.String, "IND-PAI")}))
        Assert.True(F.BDInserir("Objectos", {Campo("CodObjeto", DbType.String, "IND-FILHO"), Campo("CodPaiObj", DbType.String, "IND-PAI"), Campo("CodEstObj", DbType.String, "IND-PAI.1"), Campo("CodObjLng", DbType.String, "IND-PAI.1")}))
        OT("IND-OT1", "IND-FILHO", "PRV", "TM", New Date(2031, 3, 10))
        OT("IND-OT2", "IND-FILHO", "COR", "HI", New Date(2031, 3, 20))
        OT("IND-OT3", "IND-PAI", "CND", "NR", New Date(2031, 5, 2))
        OT("IND-OT4", "IND-FILHO", "PRV", "EM", New Date(2031, 3, 11))
        ' A stored figure of the year that the worker must replace.
        Assert.True(F.BDInserir("Indicadores", {Campo("CodTipEnt", DbType.String, "P"), Campo("CodTipInd", DbType.String, "NOT"), Campo("AnoIndCal", DbType.Double, 2031), Campo("TotIndCal", DbType.Double, 99)}))

        Using Janela As New AguardarIndicadores With {.Produto = BaseDados.Produto}
            Janela.InputIndOTS.Add(New InputIndicador With {.Ano = 2031, .CodObjeto = "IND-FILHO", .CodSistema = "", .FlgTipEntidade = "I", .CodEntidade = ""})
            Janela.BWIndOT.RunWorkerAsync()
            Do While Janela.BWIndOT.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.Empty(Janela.InputIndOTS)
        End Using

        Using DS As DataSet = F.BDSelect("SELECT CodTipEnt, CodObjeto, CodTipInd, MarIndCal, MaiIndCal, TotIndCal FROM Indicadores WHERE AnoIndCal = 2031")
            Dim Linhas = DS.Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(R) R("CodTipEnt") & "/" & R("CodObjeto") & "/" & R("CodTipInd"), Function(R) (CDbl(R("MarIndCal")), CDbl(R("MaiIndCal")), CDbl(R("TotIndCal"))))
            Assert.Equal((2.0, 0.0, 2.0), Linhas("P//NOT"))
            Assert.Equal((1.0, 0.0, 1.0), Linhas("P//NOTP"))
            Assert.Equal((1.0, 0.0, 1.0), Linhas("P//NAV"))
            Assert.Equal((0.0, 1.0, 1.0), Linhas("P//NOTR"))
            Assert.Equal((0.0, 1.0, 1.0), Linhas("P//NOTRN"))
            Assert.False(Linhas.ContainsKey("P//NOTCD"))
            ' Objects: each order counts for its object and every ancestor.
            Assert.Equal((2.0, 0.0, 2.0), Linhas("O/IND-FILHO/NOT"))
            Assert.Equal((2.0, 0.0, 2.0), Linhas("O/IND-PAI/NOT"))
            Assert.Equal((0.0, 1.0, 1.0), Linhas("O/IND-PAI/NOTR"))
            Assert.False(Linhas.ContainsKey("O/IND-FILHO/NOTR"))
        End Using
    End Sub

    <Fact>
    Public Sub BWIndIndisponibilidadesGuardaAsHorasTRQDosDoisTiposDoMesmoDia()
        For Each T In {(9101, "O", New Date(2032, 3, 10, 8, 0, 0), 2.0), (9102, "I", New Date(2032, 3, 10, 10, 0, 0), 1.0)}
            Assert.True(F.BDInserir("Indisponibilidades", {Campo("UltAptInd", DbType.Double, T.Item1), Campo("CodTipInd", DbType.String, T.Item2), Campo("CodTipReg", DbType.String, "P"), Campo("FlgIndAct", DbType.Boolean, True), Campo("FlgIndTrq", DbType.Boolean, True)}))
            Assert.True(F.BDInserir("IndisponibilidadesTRQ", {Campo("UltAptInd", DbType.Double, T.Item1), Campo("CodTipReg", DbType.String, "P"), Campo("DatIniInd", DbType.DateTime, T.Item3), Campo("ValTmpInd", DbType.Double, T.Item4)}))
        Next

        ' The window is never shown, as the main window's indicator window.
        Using Janela As New AguardarIndicadores With {.Produto = BaseDados.Produto}
            Janela.InputIndIndisponibilidades.Add(New InputIndicador With {.Ano = 2032, .CodObjeto = "", .CodSistema = "", .FlgTipEntidade = "I", .CodEntidade = ""})
            Janela.BWIndIndisponibilidades.RunWorkerAsync()
            Do While Janela.BWIndIndisponibilidades.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using

        Using DS As DataSet = F.BDSelect("SELECT CodTipInd, MarIndCal FROM Indicadores WHERE AnoIndCal = 2032 AND CodTipEnt = 'P'")
            Dim Horas = DS.Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(R) CStr(R("CodTipInd")).Trim, Function(R) CDbl(R("MarIndCal")))
            Assert.Equal(2.0, Horas("TIM"))
            Assert.Equal(1.0, Horas("TIA"))
        End Using
    End Sub

    <Fact>
    Public Sub CalcularTempoTRQContaAteAMeiaNoiteUmIntervaloQueAPassa()
        Dim Dia As New Date(2032, 3, 10)
        Using Janela As New AguardarIndicadores
            Assert.Equal(2.0, Janela.CalcularTempoTRQ(New List(Of AguardarIndicadores.Indisp) From {New AguardarIndicadores.Indisp With {.Data = Dia, .Hora = Dia.AddHours(22), .Tempo = 4}}).TempoTRQ)
        End Using
    End Sub

    <Fact>
    Public Sub CalcularRegFuncObjectoNaoLevaParaOAnoSeguinteOsDiasQueAsLeiturasNaoCobrem()
        ' 1 a day through 2034, 2 a day from January to June 2035, nothing read after 1 July 2035.
        For Each L In {(48001, New Date(2034, 1, 1), 0.0), (48002, New Date(2035, 1, 1), 365.0), (48003, New Date(2035, 7, 1), 727.0)}
            Assert.True(F.BDInserir("Cadap", {Campo("UltAptReg", DbType.Double, L.Item1), Campo("CodTipReg", DbType.String, "A"), Campo("CodObjeto", DbType.String, "RF-LEIT"),
                                              Campo("DatAptReg", DbType.DateTime, L.Item2), Campo("ObjRegAtu", DbType.Double, L.Item3)}))
        Next
        Call New Indicadores With {.Produto = BaseDados.Produto}.CalcularRegFuncObjecto(New Functions.Objecto With {.CodObjecto = "RF-LEIT", .CalcRegistos = True, .UndFuncionamento = "h"}, 2034, 2035)
        Using DS As DataSet = F.BDSelect("SELECT AnoIndCal, DezIndCal, TotIndCal FROM Indicadores WHERE CodObjeto = 'RF-LEIT' AND CodTipInd = 'RF' ORDER BY AnoIndCal")
            Assert.Equal({(2034.0, 31.0, 365.0), (2035.0, 0.0, 362.0)}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) (CDbl(R("AnoIndCal")), CDbl(R("DezIndCal")), CDbl(R("TotIndCal")))).ToArray())
        End Using
    End Sub

End Class
