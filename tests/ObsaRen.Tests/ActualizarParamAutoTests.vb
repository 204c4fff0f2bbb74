' Seeds an asset and a finished order dated 2032 in the shared database. It then runs
' ActualizarParamAuto's Calcular for that year and waits for its background worker to end. The NOT
' indicator rows of 2032 are read back. Campo is a short helper that builds a Functions.Param.
Imports ObsaRen

''' <summary>
''' The recalculation of a year's automatic parameters (ActualizarParamAuto, Calcular) on the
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
        ' Only this test uses the PA- codes and the year 2032, so the counts below come from its
        ' own rows.
        Assert.True(F.BDInserir("Objectos", {Campo("CodObjeto", DbType.String, "PA-OBJ")}))
        Assert.True(F.BDInserir("Calibra", {Campo("CodOrdClb", DbType.String, "PA-OT1"), Campo("CodObjeto", DbType.String, "PA-OBJ"),
                                            Campo("StaOrdClb", DbType.String, "TM"), Campo("DatFimClb", DbType.DateTime, New Date(2032, 7, 4))}))

        Using Janela As New ActualizarParamAuto With {.Produto = BaseDados.Produto}
            Janela.Show()
            Janela.Controls.Find("Ano", True)(0).Text = "2032"
            DirectCast(Janela.Controls.Find("Calcular", True)(0), Button).PerformClick()
            ' Messages are pumped while BWParamAuto works, so the assertions run only after the
            ' calculation has ended.
            Do While Janela.BWParamAuto.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using

        Using DS As DataSet = F.BDSelect("SELECT CodTipEnt, CodObjeto, JulIndCal FROM Indicadores WHERE AnoIndCal = 2032 AND CodTipInd = 'NOT'")
            ' Rows are keyed CodTipEnt/CodObjeto. "P/" is the row of type P with an empty object,
            ' and "O/PA-OBJ" is the asset's row. Each holds 1 for the single finished order.
            Dim Linhas = DS.Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(R) R("CodTipEnt") & "/" & R("CodObjeto"), Function(R) CDbl(R("JulIndCal")))
            Assert.Equal(1.0, Linhas("P/"))
            Assert.Equal(1.0, Linhas("O/PA-OBJ"))
        End Using
    End Sub

End Class
