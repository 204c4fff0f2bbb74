''' <summary>
''' The formula a simple indicator builds from its stored parameters when it has a numerator and no
''' denominator, and a work schedule's day whose work hours are typed while it has a break.
''' </summary>
<Collection("BaseDados")>
Public Class IndicadoresHorariosTests
    Private ReadOnly BD As BaseDados

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    <Fact>
    Public Sub UmIndicadorSoComNumeradorTemFormulaSemDivisao()
        Dim Codigo As Integer = 43001
        BD.Inserir("AnalisesParam", ("UltAnlInd", DbType.Double, Codigo), ("UltPrmInd", DbType.Double, 1), ("CodTipPrm", DbType.String, "N"),
                   ("FlgPrmInd", DbType.Boolean, False), ("PrmManInd", DbType.String, "UR1"), ("OprPrmInd", DbType.Double, -1))
        Using Janela As New RegIndSimples
            GetType(RegIndSimples).GetField("CodRegisto", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Janela, Codigo)
            Assert.Equal("PMan(UR1)", Janela.LerFormula())
        End Using
    End Sub

    <Fact>
    Public Sub AsHorasDeTrabalhoDeUmDiaComPausaGuardamOFimQueMostram()
        Using Janela As New RegHorarioTrab With {.Tag = "IncluirHorTrab"}
            Janela.Show()
            Janela.CLBDias.SelectedIndex = 0
            Janela.InicioTrab.Text = "09:00"
            Janela.TempoParagem.Text = "1"
            Janela.TempoTrabalho.Text = "8"
            Dim Dias = CType(GetType(RegHorarioTrab).GetField("Dias", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Janela), List(Of RegHorarioTrab.Horario))
            Assert.Equal("18:00", Janela.FimTrab.Text)
            Assert.Equal(Janela.FimTrab.Text, Dias(0).HoraFimTrab.ToString("HH:mm"))
        End Using
    End Sub
End Class
