''' <summary>
''' The annual work plan (PlanoTrabalhos, built by AguardarPlanoTrabalhos into PlanoTrab) of an asset
''' with recurring plans, each with its scheduled order.
''' </summary>
<Collection("BaseDados")>
Public Class PlanoTrabalhosRecorrenteTests
    Implements IDisposable

    Private Shared Fichas As Integer
    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Objecto As String = "OBJ" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        If Fichas = 0 Then BD.Inserir("TipTrabalho", ("CodTipTrb", DbType.String, "LUB"), ("DscTipTrb", DbType.String, "Lubrificação"), ("FlgPlando", DbType.Boolean, True), ("FlgSistem", DbType.Boolean, True))
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Bomba"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        ' The asset list of the main window.
        Principal.CondiçãoObjecto = "SELECT Objectos.CodObjeto FROM Objectos WHERE Objectos.CodObjeto = '" & Objecto & "'"
    End Sub

    ''' <summary>A plan of the asset every so many months, followed by itself, and its scheduled order.</summary>
    Private Sub Plano(Ficha As String, Meses As Integer, Data As Date)
        Fichas += 1
        BD.Inserir("Fichas", ("UltAptFic", DbType.Double, Fichas), ("CodFicha_", DbType.String, Ficha), ("DscFicha_", DbType.String, "Lubrificar"), ("CodObjeto", DbType.String, Objecto),
                   ("CodTipTrb", DbType.String, "LUB"), ("PrdFicha_", DbType.Double, 2), ("NroPrdFic", DbType.Double, Meses), ("CodFicPrx", DbType.String, Ficha))
        BD.Inserir("Calibra", ("UltOrdClb", DbType.Double, Fichas), ("CodOrdClb", DbType.String, Objecto & "-" & Fichas), ("CodObjeto", DbType.String, Objecto), ("DscOrdClb", DbType.String, "Lubrificar"),
                   ("StaOrdClb", DbType.String, "PR"), ("CodTipTrb", DbType.String, "LUB"), ("CodFicha_", DbType.String, Ficha), ("FlgTipEnt", DbType.String, "I"),
                   ("DatProClb", DbType.DateTime, Data), ("DatProCld", DbType.DateTime, Data))
    End Sub

    ''' <summary>The rows of the monthly plan of 2027 (the work plan unless another report is chosen), by grid row and period.</summary>
    Private Function PlanoMensal(Optional Relatorio As String = "PlanoTrabalhos") As DataRow()
        Resposta.Responder("AguardarPlanoTrabalhos") = Sub(F)
                                                       End Sub
        With Principal.ImpPlanoTrabalhos
            .Show()
            .Ano.Text = "2027"
            .CBPlanoTrabalhos.SelectedIndex = 1
            .CBMaoObra.SelectedIndex = 2
            .CBMateriais.SelectedIndex = 2
            .CBCustosPlaneados.SelectedIndex = 1
            .CBSistematico.Checked = True
            DirectCast(.Controls.Find("Op" & Relatorio, True)(0), RadioButton).Checked = True
        End With
        Using Aguardar As New AguardarPlanoTrabalhos
            Assert.Equal(Windows.Forms.DialogResult.OK, Aguardar.ShowDialog())
            Using DS As DataSet = BD.F.BDSelect("SELECT PrdPlnTrb, CodObjMsc, CodFicha_, CodEspCld, CodArtigo, TotHorMab FROM PlanoTrab WHERE UltPlnTrb = " & Aguardar.CodIntPlano & " ORDER BY CodObjMsc, CodEspCld, CodArtigo, PrdPlnTrb")
                Return DS.Tables(0).Rows.Cast(Of DataRow).ToArray()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub OPlanoMensalMostraCadaOcorrenciaDoPlanoNoSeuMes()
        Plano("LUB3M", 3, New Date(2027, 2, 10))
        Dim Linhas = PlanoMensal().Where(Function(R) CStr(R("CodFicha_")) = "LUB3M" OrElse CInt(R("PrdPlnTrb")) = 60)
        Assert.Equal({2, 5, 8, 11, 60}, Linhas.Select(Function(R) CInt(R("PrdPlnTrb"))))
        ' One row of the grid, and its summary counts the four.
        Assert.Single(Linhas.Select(Function(R) CStr(R("CodObjMsc"))).Distinct())
        Assert.Equal(4, CInt(Linhas.Last()("TotHorMab")))
    End Sub

    <Fact>
    Public Sub DoisPlanosComOrdensAnterioresAoAnoTemCadaUmSuaLinha()
        Plano("LUB1M", 1, New Date(2026, 12, 20))
        Plano("FIL6M", 6, New Date(2026, 11, 5))
        Dim Linhas = PlanoMensal()
        ' Each plan has a grid row of its own: the 12 months, its occurrences, and a summary row counting them.
        For Each P In {(Ficha:="LUB1M", Meses:=Enumerable.Range(1, 12)), (Ficha:="FIL6M", Meses:={5, 11}.AsEnumerable())}
            Dim Linha As String = Linhas.Where(Function(R) CStr(R("CodFicha_")) = P.Ficha).Select(Function(R) CStr(R("CodObjMsc"))).Distinct().Single()
            Dim DaLinha = Linhas.Where(Function(R) CStr(R("CodObjMsc")) = Linha)
            Assert.Equal(Enumerable.Range(1, 12).Append(60), DaLinha.Select(Function(R) CInt(R("PrdPlnTrb"))))
            Assert.Equal(P.Meses, DaLinha.Where(Function(R) CStr(R("CodFicha_")) = P.Ficha).Select(Function(R) CInt(R("PrdPlnTrb"))))
            Assert.Equal(P.Meses.Count(), CInt(DaLinha.Last()("TotHorMab")))
        Next
    End Sub

    ''' <summary>The forecast of the plan and of its order: 2 h of a mechanic, 1 of article A1 and 3 of A2.</summary>
    Private Sub Previsao(Ficha As String)
        For Each P In {("H", "MEC", 2.0, "", 0.0), ("M", "", 0.0, "A1", 1.0), ("M", "", 0.0, "A2", 3.0)}
            BD.Inserir("PrevisaoFicha", ("CodFicha_", DbType.String, Ficha), ("CodObjeto", DbType.String, Objecto), ("CodTipReg", DbType.String, P.Item1),
                       ("CodEspCld", DbType.String, P.Item2), ("NroHorPrv", DbType.Double, P.Item3), ("CodArtigo", DbType.String, P.Item4), ("QtdArtigo", DbType.Double, P.Item5))
            BD.Inserir("PrevisaoPlan", ("UltAptPrv", DbType.Double, New Random().Next()), ("CodOrdClb", DbType.String, Objecto & "-" & Fichas), ("CodTipReg", DbType.String, P.Item1),
                       ("CodEspCld", DbType.String, P.Item2), ("NroHorPrv", DbType.Double, P.Item3), ("CodArtigo", DbType.String, P.Item4), ("QtdArtigo", DbType.Double, P.Item5))
        Next
    End Sub

    <Fact>
    Public Sub AsHorasEOsArtigosPlaneadosTemCadaMesDoAno()
        Plano("LUB3M", 3, New Date(2027, 2, 10))
        Previsao("LUB3M")
        ' Each specialty and article has all 12 months, its quantity in those of the plan (Feb, May, Aug, Nov).
        For Each P In {(Relatorio:="MaoObra", Campo:="CodEspCld", Codigo:="MEC", Qtd:=2), (Relatorio:="Materiais", Campo:="CodArtigo", Codigo:="A1", Qtd:=1), (Relatorio:="Materiais", Campo:="CodArtigo", Codigo:="A2", Qtd:=3)}
            Dim Linhas = PlanoMensal(P.Relatorio).Where(Function(R) CStr(R(P.Campo)) = P.Codigo)
            Assert.Equal(Enumerable.Range(1, 12), Linhas.Select(Function(R) CInt(R("PrdPlnTrb"))))
            Assert.Equal(Enumerable.Range(1, 12).Select(Function(M) If(M Mod 3 = 2, P.Qtd, 0)), Linhas.Select(Function(R) CInt(R("TotHorMab"))))
        Next
    End Sub

    <Fact>
    Public Sub OsCustosPlaneadosTemCadaOcorrenciaDoPlano()
        Plano("LUB3M", 3, New Date(2027, 2, 10))
        Previsao("LUB3M")
        ' The order in February (a row per forecast type) and its next three occurrences, each with the plan's 2 h once.
        Dim Linhas = PlanoMensal("CustosPlaneados")
        Assert.Equal({2, 5, 8, 11}, Linhas.Select(Function(R) CInt(R("PrdPlnTrb"))).Distinct())
        Assert.Equal(8, Linhas.Sum(Function(R) CInt(R("TotHorMab"))))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Principal.ImpPlanoTrabalhos.Hide()
        Resposta.Dispose()
    End Sub
End Class
