Imports ObsaRen

''' <summary>
''' The recalculation of a year's automatic parameters (ActualizarParamAuto, Calcular), and the
''' Indicadores figures it rests on (formula value, articles of a year, fixed daily running), on the
''' database BaseDados sets up.
''' </summary>
<Collection("BaseDados")>
Public Class ActualizarParamAutoTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}

    Private Shared Function Campo(Nome As String, Tipo As DbType, Valor As Object) As Functions.Param
        Return New Functions.Param With {.Campo = Nome, .Tipo = Tipo, .Valor = Valor}
    End Function

    <Fact>
    Public Sub CalcularRefazOsIndicadoresDoAnoParaTodosOsObjectos()
        Assert.True(F.BDInserir("Objectos", {Campo("CodObjeto", DbType.String, "PA-OBJ")}))
        Assert.True(F.BDInserir("Calibra", {Campo("CodOrdClb", DbType.String, "PA-OT1"), Campo("CodObjeto", DbType.String, "PA-OBJ"),
                                            Campo("StaOrdClb", DbType.String, "TM"), Campo("DatFimClb", DbType.DateTime, New Date(2032, 7, 4))}))

        Using Janela As New ActualizarParamAuto With {.Produto = BaseDados.Produto}
            Janela.Show()
            Janela.Controls.Find("Ano", True)(0).Text = "2032"
            DirectCast(Janela.Controls.Find("Calcular", True)(0), Button).PerformClick()
            Do While Janela.BWParamAuto.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using

        Using DS As DataSet = F.BDSelect("SELECT CodTipEnt, CodObjeto, JulIndCal FROM Indicadores WHERE AnoIndCal = 2032 AND CodTipInd = 'NOT'")
            Dim Linhas = DS.Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(R) R("CodTipEnt") & "/" & R("CodObjeto"), Function(R) CDbl(R("JulIndCal")))
            Assert.Equal(1.0, Linhas("P/"))
            Assert.Equal(1.0, Linhas("O/PA-OBJ"))
        End Using
    End Sub

    <Fact>
    Public Sub CalcularFormulaTrocaSoOProdutoCalculadoESomaAposUmResultadoNegativo()
        ' "2*3" also occurs inside "12*3"; only the product just computed is replaced.
        Assert.Equal(42.0, New Indicadores().CalcularFormula("2*3+12*3"))
        ' "5-10" leaves "-5+20", whose only minus is a sign: the sum still follows.
        Assert.Equal(15.0, New Indicadores().CalcularFormula("5-10+20"))
    End Sub

    <Fact>
    Public Sub OsArtigosDe31DeDezembroAposAs2359ContamNoAno()
        Assert.True(F.BDInserir("Cadap", {Campo("UltAptReg", DbType.Double, 47001), Campo("CodTipReg", DbType.String, "A"), Campo("CodArtigo", DbType.String, "ART-DEZ"),
                                          Campo("DatAptReg", DbType.DateTime, New Date(2033, 12, 31, 23, 59, 30)), Campo("QtdArtigo", DbType.Double, 5)}))
        Dim Ind = New Indicadores With {.Produto = BaseDados.Produto}.CarregarValoresArtigos(New RegIndicador With {.AnoIndCal = 2033, .CodTipEntidade = "P", .CodIndicador = "ART-DEZ"})
        Assert.Equal((5.0, 5.0), (Ind.DezIndCal, Ind.TotIndCal))
    End Sub

    <Fact>
    Public Sub ORegistoDeFuncionamentoFixoContaTodosOsDiasDoAno()
        Assert.True(F.BDInserir("Objectos", {Campo("CodObjeto", DbType.String, "RF-OBJ"), Campo("FlgCalcul", DbType.Boolean, False), Campo("ObjFunDia", DbType.Double, 2)}))
        Call New Indicadores With {.Produto = BaseDados.Produto}.CalcularRegFuncObjecto("RF-OBJ", 2021)
        Using DS As DataSet = F.BDSelect("SELECT JanIndCal, DezIndCal, TotIndCal FROM Indicadores WHERE CodTipEnt = 'O' AND CodObjeto = 'RF-OBJ' AND CodTipInd = 'RF' AND AnoIndCal = 2021")
            Dim R = DS.Tables(0).Rows(0)
            Assert.Equal((62.0, 62.0, 730.0), (CDbl(R("JanIndCal")), CDbl(R("DezIndCal")), CDbl(R("TotIndCal"))))
        End Using
    End Sub

End Class
