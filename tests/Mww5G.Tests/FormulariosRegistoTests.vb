''' <summary>
''' Record forms on good input: a maintenance request opened from PedidosMan and
''' approved or rejected in EstadoPedido; the analyses (RegParametros) of the asset selected in the
''' main window, by year; a user added from the user list (Param2) with and without a birth date, and
''' its profile box stacked above the access editor; a second user added after Aplicar with the default schedule; an energy analysis with a meter, from the main
''' window's indicators menu; a contract order's planned days edited in RegContratoRecursos; the supply
''' records (RegAbastecimento) of an asset whose newest reading has no partial value, shown after another asset's,
''' and of an asset with two readings; an article added twice to a transport guide (RegGuiaTransporteItem); a new
''' mounting location (RegArtigoAplicado) typed in Romanian;
''' a work order rescheduled (OTAvancado) that has no planned reading; an asset (RegObjecto) without
''' responsible, status, warranty or contract dates, edited and saved; a reading (RegFunc) stored with
''' initial and counter values but no total, opened from the readings list; an employee's availability
''' (RegFuncDisponibilidade) stepped back a month from February.
''' </summary>
<Collection("BaseDados")>
Public Class FormulariosRegistoTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    Private Sub Conceder(ParamArray Rotinas() As String)
        For Each Rotina In Rotinas
            If BD.F.BDSelect("SELECT * FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = '" & Rotina & "'").Tables(0).Rows.Count = 0 Then
                BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, Rotina))
            End If
        Next
    End Sub

    <Fact>
    Public Sub UmPedidoPendenteEAprovadoEOutroRejeitado()
        Conceder("MAN003", "MAN004")
        BD.Inserir("Cencusto", ("CodCenCst", DbType.String, "CC27"), ("DscCenCst", DbType.String, "Oficina"))
        Dim Pedidos As New List(Of PedidosManObjListView)
        For Each Nro In {27001, 27002}
            BD.Inserir("PTs", ("NroPedTrb", DbType.String, CStr(Nro)), ("DatNcsPed", DbType.DateTime, Now), ("DscPedTrb", DbType.String, "Fuga"),
                       ("StaPedTrb", DbType.String, "P"), ("FlgTipEnt", DbType.String, "I"), ("CodCenCst", DbType.String, "CC27"), ("CodFunCnr", DbType.String, "ADMIN"))
            Pedidos.Add(New PedidosManObjListView With {.NroPedido = Nro, .Estado = "P"})
        Next
        With PedManutenção
            .Show()
            For Each Passo In {(Pedidos(0), "Aprovar"), (Pedidos(1), "Rejeitar")}
                ' The list as the request window's load leaves it (its worker reloads it after each request).
                .LVPedidos.SetObjects(Pedidos)
                Resposta.Responder("EstadoPedido") = Sub(F)
                                                         CType(F.Controls.Find(Passo.Item2, True)(0), Button).PerformClick()
                                                         CType(F, EstadoPedido).OK.PerformClick()
                                                     End Sub
                .LVPedidos.SelectedObject = Passo.Item1
                .AbrirPedido()
            Next
            .Hide()
        End With
        Assert.Equal({"A", "N"}, BD.F.BDSelect("SELECT StaPedTrb FROM PTs WHERE NroPedTrb IN ('27001', '27002') ORDER BY NroPedTrb").Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
    End Sub

    <Fact>
    Public Sub AsAnalisesDeUmObjectoAbremNoAnoCorrenteEMudamDeAno()
        Dim Objecto As String = "OBJ" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Bomba"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        For Each Ind In {("NOT", Now.Year, 3.0), ("CM", Now.Year - 2, 100.0)}
            BD.Inserir("Indicadores", ("CodTipEnt", DbType.String, "O"), ("CodObjeto", DbType.String, Objecto), ("CodTipInd", DbType.String, Ind.Item1),
                       ("AnoIndCal", DbType.Double, Ind.Item2), ("JanIndCal", DbType.Double, Ind.Item3), ("TotIndCal", DbType.Double, Ind.Item3))
        Next
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem({Objecto, "Bomba"})).Selected = True
        Principal.ListView = Lista
        Using Anfitriao As New Form, Janela As New RegParametros With {.Tag = "Objectos"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Janela.Show()
            Application.DoEvents()
            Dim Indicadores = Function() Janela.LVParametros.Items.Cast(Of ListViewItem).Select(Function(I) CStr(I.Tag) & "=" & I.SubItems(13).Text).ToArray()
            Assert.Equal(CStr(Now.Year), Janela.CBAno.Text)
            Assert.Equal({"NOT=" & 3.0.ToDecimal}, Indicadores())
            Janela.CBAno.Focus()
            Janela.CBAno.SelectedIndex = Janela.CBAno.FindStringExact(CStr(Now.Year - 2))
            Assert.Equal({"CM=" & 100.0.ToDecimal}, Indicadores())
        End Using
    End Sub

    <Fact>
    Public Sub UmUtilizadorGravaComESemDataDeNascimento()
        Conceder("WIZ001")
        For Each Novo In {("U27SEM", ""), ("U27COM", New Date(1980, 3, 15).ToShortDateString())}
            Resposta.Responder("RegUtilizador") = Sub(F)
                                                      With CType(F, RegUtilizador)
                                                          .CodUtilizador.Text = Novo.Item1
                                                          .NomeUtilizador.Text = "Técnico"
                                                          .CodEspecialidade.Text = "MEC" : .CodEspecialidade.Tag = "MEC"
                                                          .CodRubrica.Text = "R1" : .CodRubrica.Tag = "R1"
                                                          .CustoHH.Text = "12"
                                                          .DataNascimento.DateValue = Novo.Item2
                                                          .DataAdmissao.DateValue = Now.ToShortDateString()
                                                          .HoraInicio.Text = "08:00" : .HoraFim.Text = "17:00"
                                                          .OK.PerformClick()
                                                      End With
                                                  End Sub
            SelUtilizadores.IncluirUtilizador()
        Next
        Dim Gravados = BD.F.BDSelect("SELECT CodFunCnr, DatNascim FROM Funcionario WHERE CodFunCnr LIKE 'U27%' ORDER BY CodFunCnr").Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal({"U27COM=" & New Date(1980, 3, 15), "U27SEM="}, Gravados.Select(Function(R) R(0) & "=" & If(R.IsNull(1), "", CStr(R(1)))).ToArray())
    End Sub

    <Fact>
    Public Sub OSegundoUtilizadorIncluidoSeguidoGravaOHorarioPorDefeito()
        Conceder("WIZ001")
        BD.Inserir("HorarioTrab", ("CodHorTrb", DbType.String, "H27"), ("DscHorTrb", DbType.String, "Normal"))
        BD.F.BDActualizar("UPDATE Options SET CodHorTrb = 'H27'")
        Try
            Resposta.Responder("RegUtilizador") = Sub(F)
                                                      With CType(F, RegUtilizador)
                                                          For Each Codigo In {"H27UA", "H27UB"}
                                                              .CodUtilizador.Text = Codigo
                                                              .NomeUtilizador.Text = "Técnico"
                                                              .CodEspecialidade.Text = "MEC" : .CodEspecialidade.Tag = "MEC"
                                                              .CodRubrica.Text = "R1" : .CodRubrica.Tag = "R1"
                                                              .CustoHH.Text = "12"
                                                              .DataAdmissao.DateValue = Now.ToShortDateString()
                                                              ' Aplicar saves and clears the form for the next user; OK saves the second.
                                                              If Codigo = "H27UA" Then .Aplicar.PerformClick() Else .OK.PerformClick()
                                                          Next
                                                      End With
                                                  End Sub
            SelUtilizadores.IncluirUtilizador()
        Finally
            BD.F.BDActualizar("UPDATE Options SET CodHorTrb = NULL")
        End Try
        Dim Gravados = BD.F.BDSelect("SELECT CodFunCnr, CodHorTrb FROM Funcionario WHERE CodFunCnr LIKE 'H27U%' ORDER BY CodFunCnr").Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal({"H27UA=H27", "H27UB=H27"}, Gravados.Select(Function(R) R(0) & "=" & If(R.IsNull(1), "", CStr(R(1)))).ToArray())
    End Sub

    <Fact>
    Public Sub AGestaoDeEnergiaAbreDosIndicadoresECriaUmaAnaliseComContador()
        Conceder("ANL001")
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, "CONT27"), ("DscObjeto", DbType.String, "Contador"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        Dim Lidos As String() = Nothing
        Resposta.Responder("GestEngContador") = Sub(F)
                                                    With CType(F, GestEngContador)
                                                        .CodObjecto.Tag = "CONT27" : .CarregarObjecto()
                                                        .TipoEnergia.Text = "Electricidade" : .Kgep.Text = "0.29"
                                                        .CustoUnitário.Text = "0.15" : .CustoUnitário.Tag = "0.15"
                                                        .OK.PerformClick()
                                                    End With
                                                End Sub
        Resposta.Responder("GestEnergia") = Sub(F)
                                                With CType(F, GestEnergia)
                                                    If CStr(.Tag) = "AbrirEnergia" Then
                                                        Lidos = { .Codigo.Text}.Concat(.LVContadores.Items.Cast(Of ListViewItem).Select(Function(I) I.Text & "/" & I.SubItems(3).Text)).ToArray()
                                                        .DialogResult = Windows.Forms.DialogResult.Cancel
                                                    Else
                                                        .Codigo.Text = "E27" : .Descricao.Text = "Oficina"
                                                        .Incluir.PerformClick()
                                                        .OK.PerformClick()
                                                    End If
                                                End With
                                            End Sub
        Resposta.Responder("Analise1") = Sub(F)
                                             With CType(F, Analise1)
                                                 .Incluir.PerformClick()
                                                 .LVAnalise.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "E27").Selected = True
                                                 .Abrir.PerformClick()
                                                 .DialogResult = Windows.Forms.DialogResult.Cancel
                                             End With
                                         End Sub
        Using Janela As New Principal(BaseDados.Produto, "ADMIN")
            ' The shared windows as the main window's Load configures them.
            Janela.CarregarFormularios()
            Janela.BFIndicadoresGestEnergeticaMenuItem.PerformClick()
        End Using
        Assert.Contains("Analise1:Energia", Resposta.Abertas)
        Assert.Equal({"E27", "CONT27/Electricidade"}, Lidos)
    End Sub

    <Fact>
    Public Sub UmaOrdemSemRegistoProgramadoReprogramaSemErro()
        Dim OT As New ObsaRen.OTPeriodicidade With {.CodOT = "OT27", .DataProgramadaCalendario = Now.Date.AddDays(3).AddHours(8), .RegistoRegisto = -1}
        Using Janela As New OTAvancado With {.OT = OT}
            Janela.Show()
            Application.DoEvents()
            Janela.OK.PerformClick()
            ' Nothing was changed, so the dialog ends without asking.
            Assert.Equal(Windows.Forms.DialogResult.Cancel, Janela.DialogResult)
            Assert.Empty(Resposta.Mensagens)
        End Using
    End Sub

    ' Under Mono each control is an X window (Handle its inner window): the place of its outer window among the
    ' parent's, bottom first, as the X server stacks them and draws and hit-tests them.
    Private Declare Function XQueryTree Lib "libX11" (Ecra As IntPtr, Janela As IntPtr, ByRef Raiz As IntPtr, ByRef Pai As IntPtr, ByRef Filhos As IntPtr, ByRef N As Integer) As Integer

    Private Shared Function Camada(C As Control) As Integer
        Dim Ecra = CType(GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("DisplayHandle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IntPtr)
        Dim Raiz, Moldura, Pai, Filhos As IntPtr, N As Integer
        XQueryTree(Ecra, C.Handle, Raiz, Moldura, Filhos, N)
        XQueryTree(Ecra, C.Parent.Handle, Raiz, Pai, Filhos, N)
        Return Enumerable.Range(0, N).First(Function(I) Runtime.InteropServices.Marshal.ReadIntPtr(Filhos, I * IntPtr.Size) = Moldura)
    End Function

    <Fact>
    Public Sub OPerfilDoUtilizadorFicaPorCimaDoEditorDeAcessos()
        Conceder("WIZ001")
        Dim Camadas As Integer() = Nothing
        Resposta.Responder("RegUtilizador") = Sub(F)
                                                  With CType(F, RegUtilizador)
                                                      .TB1.SelectedTab = .TBAcessos
                                                      Application.DoEvents()
                                                      Camadas = { Camada(.EditorAcessos), Camada(.CBPerfisUtilizador)}
                                                      .DialogResult = Windows.Forms.DialogResult.Cancel
                                                  End With
                                              End Sub
        SelUtilizadores.IncluirUtilizador()
        Assert.True(Camadas(1) > Camadas(0), "profile box " & Camadas(1) & ", access editor " & Camadas(0))
    End Sub

    ''' <summary>A contract's planned days typed in RegContratoRecursos are saved when the user moves to the next order.</summary>
    <Fact>
    Public Sub OsDiasDeUmaOrdemDoContratoGravamAoPassarAOrdemSeguinte()
        Conceder("CST009")
        Dim Ordem As String = "OC" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        RegContrato.LV1 = New ListView
        For Each Sufixo In {"-1", "-2"}
            BD.Inserir("Calibra", ("CodOrdClb", DbType.String, Ordem & Sufixo), ("DscOrdClb", DbType.String, "Rever"),
                       ("NroHorCon", DbType.Double, 2), ("NroDiaCon", DbType.Double, 1), ("NroEvtCon", DbType.Double, 1))
            RegContrato.LV1.Items.Add(New ListViewItem(Ordem & Sufixo) With {.Tag = Ordem & Sufixo})
        Next
        ' The contract window holding its order list.
        Using Anfitriao As New Form, Janela As New RegContratoRecursos
            Anfitriao.Controls.Add(RegContrato.LV1)
            Anfitriao.Show()
            RegContrato.LV1.Items(0).Selected = True
            Janela.Show()
            Application.DoEvents()
            Janela.NroDias.Text = "3"
            Janela.MoveNext.PerformClick()
            Assert.Equal("2 / 2", Janela.Registo.Text)
        End Using
        Assert.Equal(3.0, CDbl(BD.F.BDSelect("SELECT NroDiaCon FROM Calibra WHERE CodOrdClb = '" & Ordem & "-1'").Tables(0).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub AsLeiturasDeUmObjectoSemParcialNaoFicamComAsDoObjectoAnterior()
        Dim Sufixo As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim Registo As Integer = New Random().Next(500000, 900000)
        For Each Objecto In {("OA" & Sufixo, 100.0), ("OB" & Sufixo, 10.0)}
            BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto.Item1), ("DscObjeto", DbType.String, "Viatura"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
            For Dia = 1 To 4
                Registo += 1
                BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Registo), ("CodTipReg", DbType.String, "A"), ("CodObjeto", DbType.String, Objecto.Item1),
                           ("DatAptReg", DbType.DateTime, Today.AddDays(Dia - 10)), ("ObjRegAtu", DbType.Double, Objecto.Item2 * Dia))
            Next
        Next
        Using Janela As New RegAbastecimento
            Janela.Show()
            Janela.CarregarObjecto("OA" & Sufixo)
            Janela.CarregarObjecto("OB" & Sufixo)
        End Using
        Assert.Equal(40.0, CDbl(BD.F.BDSelect("SELECT ObjRegPar FROM Objectos WHERE CodObjeto = 'OB" & Sufixo & "'").Tables(0).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub UmObjectoComDuasLeiturasGuardaALeituraActual()
        Dim Objecto As String = "OR" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim Registo As Integer = New Random().Next(500000, 900000)
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Viatura"), ("FlgActivo", DbType.Boolean, True),
                   ("FlgTipEnt", DbType.String, "I"), ("ObjRegAtu", DbType.Double, 200.0))
        For Dia = 1 To 2
            BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Registo + Dia), ("CodTipReg", DbType.String, "A"), ("CodObjeto", DbType.String, Objecto),
                       ("DatAptReg", DbType.DateTime, Today.AddDays(Dia - 10)), ("ObjRegAtu", DbType.Double, 100.0 * Dia))
        Next
        Using Janela As New RegAbastecimento
            Janela.Show()
            Janela.CarregarObjecto(Objecto)
        End Using
        Assert.Equal(200.0, CDbl(BD.F.BDSelect("SELECT ObjRegAtu FROM Objectos WHERE CodObjeto = '" & Objecto & "'").Tables(0).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub OMesmoArtigoIncluidoDuasVezesNaGuiaFicaNumaSoLinha()
        Dim Guia As Integer = New Random().Next(500000, 900000)
        Dim Artigo As String = "AG" & Guia
        BD.Inserir("MestreArtigos", ("CodArtigo", DbType.String, Artigo), ("DscArtigo", DbType.String, "Parafuso"))
        Using Janela As New RegGuiaTransporteItem With {.Tag = "IncluirArtigo", .CodIntGuiaTransporte = Guia}
            Janela.Show()
            ' The article picked twice, with Aplicar after each.
            For Each Quantidade In {"2", "3"}
                Janela.CodItem.Tag = Artigo : Janela.CarregarArtigo()
                Janela.Quantidade.Text = Quantidade
                Janela.Aplicar.PerformClick()
            Next
        End Using
        Assert.Equal(1, CInt(BD.F.BDSelect("SELECT COUNT(*) FROM GuiasTransporteItems WHERE UltGuiTrm = " & Guia).Tables(0).Rows(0)(0)))
        Assert.Single(Resposta.Mensagens)
    End Sub

    <Fact>
    Public Sub UmLocalDeMontagemNovoEmRomenoFicaNaColunaRomena()
        Dim Tipo As String = "OM" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        BD.Inserir("TipObjeto", ("CodTipObj", DbType.String, Tipo), ("DscTipObj", DbType.String, "Bombas"))
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Tipo & "-1"), ("DscObjeto", DbType.String, "Bomba"), ("CodTipObj", DbType.String, Tipo),
                   ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        Dim Propriedades As New ObsaRen.Properties With {.Produto = BaseDados.Produto}
        Dim Anterior As Integer = Propriedades.Idioma
        Propriedades.Idioma = 3
        Try
            Using Janela As New RegArtigoAplicado With {.Tag = "IncluirArtigoAplicado"}
                Janela.CodObjecto.Tag = Tipo & "-1"
                Janela.Show()
                Janela.CBMontagem.Text = "Roata"
                Janela.VerificarOrgao()
            End Using
        Finally
            Propriedades.Idioma = Anterior
        End Try
        Dim Linha = BD.F.BDSelect("SELECT CodOrgaoRO, CodOrgaoFR FROM Orgaos WHERE CodTipObj = '" & Tipo & "'").Tables(0).Rows(0)
        Assert.Equal("Roata/", Linha(0) & "/" & Linha(1))
    End Sub

    <Fact>
    Public Sub UmObjectoSemDatasGravaAsAlteracoes()
        Conceder("PAR001", "PAR019")
        Dim Tipo As String = "OD" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim Objecto As String = Tipo & "-0001"
        BD.Inserir("TipObjeto", ("CodTipObj", DbType.String, Tipo), ("DscTipObj", DbType.String, "Bombas"))
        BD.Inserir("Sistemas", ("CodSistem", DbType.String, Tipo), ("DscSistem", DbType.String, "Águas"))
        BD.Inserir("Cencusto", ("CodCenCst", DbType.String, Tipo), ("DscCenCst", DbType.String, "Oficina"))
        ' Only what the form requires: type and number, system, cost centre, purchase date, daily run and unit.
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Bomba"), ("CodTipObj", DbType.String, Tipo),
                   ("NroSeqObj", DbType.String, "0001"), ("CodEstObj", DbType.String, Objecto), ("NroCodSel", DbType.Double, 1),
                   ("CodSistem", DbType.String, Tipo), ("FlgTipEnt", DbType.String, "I"), ("CodCenCst", DbType.String, Tipo), ("FlgActivo", DbType.Boolean, True),
                   ("DatObjeto", DbType.DateTime, New Date(2020, 1, 15)), ("ObjFunDia", DbType.Double, 8), ("ObjRegUnd", DbType.String, "KM"))
        ' The main window's asset list, with its columns.
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem({Objecto, "Bomba"}.Concat(Enumerable.Repeat("", 10)).ToArray())).Selected = True
        Principal.ListView = Lista
        Using Anfitriao As New Form, Janela As New RegObjecto With {.Tag = "AbrirObjecto"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Janela.Show()
            Application.DoEvents()
            Janela.DscObjecto.Text = "Bomba de água"
            Assert.True(Janela.GravarObjecto())
        End Using
        Assert.Equal("Bomba de água", CStr(BD.F.BDSelect("SELECT DscObjeto FROM Objectos WHERE CodObjeto = '" & Objecto & "'").Tables(0).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub UmaLeituraSemTotalAbreComADiferencaAZero()
        Dim Objecto As String = "OF" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim Registo As Integer = New Random().Next(500000, 900000)
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Compressor"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Registo), ("CodTipReg", DbType.String, "F"), ("CodObjeto", DbType.String, Objecto),
                   ("DatAptReg", DbType.DateTime, Today.AddDays(-1)), ("ObjRegIni", DbType.Double, 1000.0), ("ObjRegCon", DbType.Double, 0.0))
        RegFuncionamento.ListView = New ListView
        Using Anfitriao As New Form, Janela As New RegFunc With {.Tag = "AbrirRegisto"}
            Anfitriao.Controls.Add(RegFuncionamento.ListView)
            Anfitriao.Show()
            RegFuncionamento.ListView.Items.Add(New ListViewItem(Objecto) With {.Tag = Registo}).Selected = True
            Janela.Show()
            Application.DoEvents()
            Assert.Equal(BD.F.FormatarNumero(1000.0), Janela.RegParcial.Text)
            Assert.Equal(0.0, CDbl(Janela.Diferenca.Tag))
            Assert.False(Janela.Aplicar.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ADisponibilidadeDeFevereiroRecuaParaJaneiroInteiro()
        Dim Ano As Integer = Today.Year
        Using Janela As New RegFuncDisponibilidade With {.Tag = "Pessoal"}
            Janela.LBFuncionario.Tag = "ADMIN"
            Janela.Show()
            Application.DoEvents()
            ' The month view of February, as Mes or IrPara leave it, with a day of it selected.
            With Janela.MonthView
                .SelectionMode = WindowsControl.MonthView.MonthViewSelection.Month
                .SelectionStart = Nothing
                .SelectionEnd = Nothing
                .SelectionStart = New Date(Ano, 2, 1)
                .SelectionEnd = New Date(Ano, 2, DateTime.DaysInMonth(Ano, 2))
            End With
            Janela.Calendario.SelectDay(New Date(Ano, 2, 10))
            GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Janela.LBBackward, {New MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)})
            Assert.Equal(New Date(Ano, 1, 1), Janela.MonthView.SelectionStart)
            Assert.Equal(New Date(Ano, 1, 31), Janela.MonthView.SelectionEnd)
        End Using
    End Sub

    ''' <summary>Right-clicking a contract's order list (RegContrato) opens the records menu alone, without the notes menu.</summary>
    <Fact>
    Public Sub OMenuDasOrdensDoContratoNaoAbreODasNotas()
        Using Janela As New RegContrato
            Janela.CMRegistos.Show(Janela.LVOT, New Point(5, 5))
            Assert.True(Janela.CMRegistos.Visible)
            Assert.False(Janela.CMNotas.Visible)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
