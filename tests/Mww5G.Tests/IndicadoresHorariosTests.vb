''' <summary>
''' The formula a simple indicator builds from its stored parameters when it has a numerator and no
''' denominator, and its calculation for each period, also with its list sorted mid-run; a work
''' schedule's day whose work hours are typed while it has a break; a required time whose Monday runs
''' past midnight with no hours stored, taken as the template of a new one and opened itself; and a
''' simple indicator's formula holding a name that is no parameter reference.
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

    ''' <summary>
    ''' The five-year calculation (BWInd5Anos) selects and fills each entity's row on the window's thread: from the worker,
    ''' Mono's list scrolled while the window painted it, and the program hung in about half the runs.
    ''' </summary>
    <Fact>
    Public Sub OCalculoACincoAnosPreencheAsLinhasNaJanela()
        Dim Codigo As Integer = 43002
        If BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = 'ANE001'").Tables(0).Rows.Count = 0 Then
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "ANE001"))
        End If
        BD.Inserir("Analises", ("UltAnlInd", DbType.Double, Codigo), ("CodTipInd", DbType.String, "ES"), ("CodAnlInd", DbType.String, "IND5"), ("DscAnlInd", DbType.String, "Cinco anos"), ("PrdAnlInd", DbType.Double, 2),
                   ("DatAnlInd", DbType.DateTime, New Date(Now.Year - 5, 1, 1)), ("FrmAnlInd", DbType.String, "2*3"), ("VlrAnlInd", DbType.Double, 0), ("DesAnlInd", DbType.Double, 1), ("LngAnlInd", DbType.Double, 2))
        For Each Sistema In {"SIS5A", "SIS5B"}
            BD.Inserir("Sistemas", ("CodSistem", DbType.String, Sistema), ("DscSistem", DbType.String, "Linha"), ("FlgActivo", DbType.Boolean, True))
            BD.Inserir("AnalisesInd", ("UltAnlInd", DbType.Double, Codigo), ("CodEntInd", DbType.String, Sistema))
        Next
        ' The indicator list of the window that opens it, with the indicator selected.
        Dim Lista = Principal.IndicadorE.LVAnalise
        Dim Fios As New List(Of Threading.Thread)
        Using Resposta As New Respostas, Anfitriao As New Form, Janela As New RegIndSimples With {.Tag = "AbrirIndE"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Lista.Items.Add(New ListViewItem({"IND5", "", ""}) With {.Tag = Codigo}).Selected = True
            Janela.Show()
            AddHandler Janela.LVIndicador.ItemSelectionChanged, Sub() Fios.Add(Threading.Thread.CurrentThread)
            Janela.CalcularIndE()
            Do While Janela.BWInd5Anos.IsBusy
                Application.DoEvents()
            Loop
            Principal.IndicadorE.Controls.Add(Lista)
            Assert.Equal(6.0.ToDecimal, Janela.LVIndicador.Items(1).SubItems(5).Text)
            Assert.Equal({Threading.Thread.CurrentThread}, Fios.Distinct())
        End Using
    End Sub

    ''' <summary>
    ''' The calculation for the calendar year (BWIndAno) and for the last twelve months (BWInd12Meses) selects and fills
    ''' each entity's row on the window's thread, as the five-year one does.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub OCalculoAnualEA12MesesPreencheAsLinhasNaJanela(Periodo As Integer)
        Dim Codigo As Integer = 43003 + Periodo
        If BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = 'ANE001'").Tables(0).Rows.Count = 0 Then
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "ANE001"))
        End If
        BD.Inserir("Analises", ("UltAnlInd", DbType.Double, Codigo), ("CodTipInd", DbType.String, "ES"), ("CodAnlInd", DbType.String, "INDP" & Periodo), ("DscAnlInd", DbType.String, "Periodo"), ("PrdAnlInd", DbType.Double, Periodo),
                   ("DatAnlInd", DbType.DateTime, New Date(Now.Year - 1, 1, 1)), ("FrmAnlInd", DbType.String, "2*3"), ("VlrAnlInd", DbType.Double, 0), ("DesAnlInd", DbType.Double, 1), ("LngAnlInd", DbType.Double, 2))
        For Each Sistema In {"SIS" & Periodo & "A", "SIS" & Periodo & "B"}
            BD.Inserir("Sistemas", ("CodSistem", DbType.String, Sistema), ("DscSistem", DbType.String, "Linha"), ("FlgActivo", DbType.Boolean, True))
            BD.Inserir("AnalisesInd", ("UltAnlInd", DbType.Double, Codigo), ("CodEntInd", DbType.String, Sistema))
        Next
        Dim Lista = Principal.IndicadorE.LVAnalise
        Dim Fios As New List(Of Threading.Thread)
        Using Resposta As New Respostas, Anfitriao As New Form, Janela As New RegIndSimples With {.Tag = "AbrirIndE"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Lista.Items.Add(New ListViewItem({"INDP" & Periodo, "", ""}) With {.Tag = Codigo}).Selected = True
            Janela.Show()
            AddHandler Janela.LVIndicador.ItemSelectionChanged, Sub() Fios.Add(Threading.Thread.CurrentThread)
            Janela.CalcularIndE()
            Do While Janela.BWIndAno.IsBusy OrElse Janela.BWInd12Meses.IsBusy
                Application.DoEvents()
            Loop
            Principal.IndicadorE.Controls.Add(Lista)
            Assert.Equal(6.0.ToDecimal, Janela.LVIndicador.Items(1).SubItems(1).Text)
            Assert.Equal({Threading.Thread.CurrentThread}, Fios.Distinct())
        End Using
    End Sub

    ''' <summary>
    ''' A click on a column header while a calculation runs sorts the list on the window's thread; the calculation
    ''' still goes through every entity, for each period.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub OrdenarAListaDuranteOCalculoNaoOInterrompe(Periodo As Integer)
        Dim Codigo As Integer = 43010 + Periodo
        If BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = 'ANE001'").Tables(0).Rows.Count = 0 Then
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "ANE001"))
        End If
        BD.Inserir("Analises", ("UltAnlInd", DbType.Double, Codigo), ("CodTipInd", DbType.String, "ES"), ("CodAnlInd", DbType.String, "INDO" & Periodo), ("DscAnlInd", DbType.String, "Ordenar"), ("PrdAnlInd", DbType.Double, Periodo),
                   ("DatAnlInd", DbType.DateTime, New Date(Now.Year - If(Periodo = 2, 5, 1), 1, 1)), ("FrmAnlInd", DbType.String, "2*3"), ("VlrAnlInd", DbType.Double, 0), ("DesAnlInd", DbType.Double, 1), ("LngAnlInd", DbType.Double, 2))
        For Linha = 1 To 6
            Dim Sistema = "SISO" & Periodo & Linha
            BD.Inserir("Sistemas", ("CodSistem", DbType.String, Sistema), ("DscSistem", DbType.String, "Linha " & (7 - Linha)), ("FlgActivo", DbType.Boolean, True))
            BD.Inserir("AnalisesInd", ("UltAnlInd", DbType.Double, Codigo), ("CodEntInd", DbType.String, Sistema))
        Next
        Dim Lista = Principal.IndicadorE.LVAnalise
        Dim Erro As Exception = Nothing
        Dim Seleccionadas As Integer = 0
        Using Resposta As New Respostas, Anfitriao As New Form, Janela As New RegIndSimples With {.Tag = "AbrirIndE"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Lista.Items.Add(New ListViewItem({"INDO" & Periodo, "", ""}) With {.Tag = Codigo}).Selected = True
            Janela.Show()
            AddHandler Janela.LVIndicador.ItemSelectionChanged, Sub(s, e) If e.IsSelected Then Seleccionadas += 1
            AddHandler Janela.BWIndAno.RunWorkerCompleted, Sub(s, e) Erro = e.Error
            AddHandler Janela.BWInd12Meses.RunWorkerCompleted, Sub(s, e) Erro = e.Error
            AddHandler Janela.BWInd5Anos.RunWorkerCompleted, Sub(s, e) Erro = e.Error
            Janela.CalcularIndE()
            Dim Ordenada As Boolean = False
            Do While Janela.BWIndAno.IsBusy OrElse Janela.BWInd12Meses.IsBusy OrElse Janela.BWInd5Anos.IsBusy
                If Not Ordenada AndAlso Seleccionadas >= 2 Then
                    ' The user clicks the first column's header.
                    GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Janela.LVIndicador, {New ColumnClickEventArgs(0)})
                    Ordenada = True
                End If
                Application.DoEvents()
            Loop
            Principal.IndicadorE.Controls.Add(Lista)
            Assert.True(Ordenada)
            Assert.Null(Erro)
            Dim Entidades = Janela.LVIndicador.Items.Cast(Of ListViewItem).Where(Function(X) X.Font.Style = FontStyle.Regular).ToList()
            Assert.Equal(6, Entidades.Count)
            Assert.All(Entidades, Sub(X) Assert.Equal(6.0.ToDecimal, X.SubItems(1).Text))
        End Using
        Assert.Equal(6, BD.F.BDSelect("SELECT CodEntInd FROM AnalisesInd WHERE UltAnlInd = " & Codigo & " AND JanAnlInd = 6").Tables(0).Rows.Count)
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

    <Fact>
    Public Sub UmTempoRequeridoQuePassaDaMeiaNoiteSemHorasGuardadasMostraAsHorasDoTurno()
        Dim Dia As Date = Now.Date.AddDays(-1)
        BD.Inserir("Sistemas", ("CodSistem", DbType.String, "SIS43"), ("DscSistem", DbType.String, "Linha"), ("FlgActivo", DbType.Boolean, True))
        ' Monday 22:00 to 06:00 on the record's date, hours not stored: 8 hours, as the time boxes count them.
        BD.Inserir("TempoReq", ("UltAptTmp", DbType.Double, 43101), ("UltPaiTmp", DbType.Double, -1), ("CodTipReg", DbType.String, "P"),
                   ("DatAptTmp", DbType.DateTime, Dia), ("SegTmpIni", DbType.DateTime, Dia.AddHours(22)), ("SegTmpFim", DbType.DateTime, Dia.AddHours(6)))
        Using Janela As New RegTempoReq With {.Tag = "IncluirSistemasReq"}
            Janela.CodEntidade.Tag = "SIS43"
            Janela.Show()
            Assert.Equal(8.0.ToDecimal, Janela.SegTempo.Text)
        End Using
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem("Geral") With {.Tag = 43101}).Selected = True
        Tempos.ListView = Lista
        Using Anfitriao As New Form, Janela As New RegTempoReq With {.Tag = "AbrirSistemasReq"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Janela.Show()
            Assert.Equal(8.0.ToDecimal, Janela.SegTempo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UmaFormulaComUmNomeQueNaoEReferenciaNaoEAceite()
        Using Resposta As New Respostas, Janela As New RegIndSimples
            Janela.Formula.Tag = "PMan(UR1) * UR2"
            Assert.False(Janela.ValidarFormula())
            Assert.Equal({New ObsaRen.Functions With {.Produto = BaseDados.Produto}.LoadString("F1895")}, Resposta.Mensagens)
        End Using
    End Sub
End Class
