''' <summary>
''' The work orders of one asset (form OT, opened from the main window's asset list) through its
''' toolbar: opening an order, filtering by state, deleting; the planning calendar (PlanGrafico) by month;
''' the asset's reading points (PontosLeitura), one of them edited (RegPontoLeitura); the order
''' editor (RegOT) working out an order's labour hours and execution dates; and the order's invoice
''' (RegOTFactura) adding up labour and applying a margin; and the rotables (RegRotaveis) of a location.
''' </summary>
<Collection("BaseDados")>
Public Class OTTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Janela As OT
    ''' <summary>Stands for the main window holding the asset list.</summary>
    Private ReadOnly Anfitriao As New Form
    Private ReadOnly Objecto As String = "OBJ" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Objecto), ("DscObjeto", DbType.String, "Bomba"))
        For Each O In {("-1", "EM", "DatIniClb"), ("-2", "TM", "DatFimClb")}
            BD.Inserir("Calibra", ("CodOrdClb", DbType.String, Objecto & O.Item1), ("DscOrdClb", DbType.String, "Rever"), ("CodObjeto", DbType.String, Objecto),
                       ("CodTipTrb", DbType.String, "REV"), ("StaOrdClb", DbType.String, O.Item2), (O.Item3, DbType.DateTime, Now.Date))
        Next
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem({Objecto, "Bomba"})).Selected = True
        Principal.ListView = Lista
        ' The object tree of the main window, with its root node.
        Principal.TVObj = New TreeView
        Principal.TVObj.Nodes.Add(New TreeNode With {.Tag = ""})
        Anfitriao.Controls.AddRange({Lista, Principal.TVObj})
        Anfitriao.Show()
        Janela = New OT
        Janela.Show()
        Application.DoEvents()
    End Sub

    Private Function Ordens() As List(Of String)
        Return Janela.LVOT.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(1).Text).OrderBy(Function(C) C).ToList()
    End Function

    Private Sub Seleccionar(Codigo As String)
        For Each Item As ListViewItem In Janela.LVOT.Items
            Item.Selected = (Item.SubItems(1).Text = Codigo)
        Next
    End Sub

    <Fact>
    Public Sub AbrirAbreAOrdemSeleccionadaDoObjecto()
        Assert.Equal({Objecto & "-1", Objecto & "-2"}, Ordens())
        Seleccionar(Objecto & "-2")
        Dim Aberta As String = Nothing
        Resposta.Responder("RegOT") = Sub(F)
                                          Aberta = OT.ListView.SelectedItems(0).SubItems(1).Text
                                          F.DialogResult = Windows.Forms.DialogResult.Cancel
                                      End Sub
        Janela.Abrir.PerformClick()
        Assert.Equal({"RegOT:AbrirOT"}, Resposta.Abertas)
        Assert.Equal(Objecto & "-2", Aberta)
    End Sub

    <Fact>
    Public Sub UmEstadoDesmarcadoTiraAsSuasOrdensDaLista()
        Janela.EstadoOTTerminada.PerformClick()
        Assert.False(Janela.EstadoOTTerminadaMenuItem.Checked)
        Assert.Equal({Objecto & "-1"}, Ordens())
        ' The context-menu twin puts the state back.
        Janela.EstadoOTTerminadaMenuItem.PerformClick()
        Assert.True(Janela.EstadoOTTerminada.Checked)
        Assert.Equal({Objecto & "-1", Objecto & "-2"}, Ordens())
    End Sub

    <Fact>
    Public Sub ExcluirApagaAOrdemSeleccionadaDepoisDeConfirmada()
        Seleccionar(Objecto & "-1")
        Janela.Excluir.PerformClick()
        Assert.Single(Resposta.Mensagens)
        Assert.Equal({Objecto & "-2"}, Ordens())
        Using DS As DataSet = BD.F.BDSelect("SELECT CodOrdClb FROM Calibra WHERE CodObjeto = '" & Objecto & "'")
            Assert.Equal({Objecto & "-2"}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R("CodOrdClb"))))
        End Using
        ' The delete queues the order's indicators: their workers end before the next test.
        With Principal.FAguardarIndicadores
            Do While .BWIndOT.IsBusy Or .BWIndIndisponibilidades.IsBusy Or .BWIndCustos.IsBusy Or .BWIndPT.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End With
    End Sub

    ''' <summary>The planning calendar in month view shows every day of each month its arrows move to.</summary>
    <Fact>
    Public Sub OCalendarioPorMesMostraCadaMesInteiro()
        Using Plano As New PlanGrafico
            Plano.Show()
            Application.DoEvents()
            Plano.Mês.PerformClick()
            Dim Fins As New List(Of Date)
            For Each Seta In Enumerable.Repeat(Plano.LBBackward, 12).Concat(Enumerable.Repeat(Plano.LBForward, 12))
                GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(Seta, {New MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 1, 1, 0)})
                Fins.Add(Plano.MonthView.SelectionEnd)
            Next
            Assert.Equal(Fins.Select(Function(D) Date.DaysInMonth(D.Year, D.Month)), Fins.Select(Function(D) D.Day))
        End Using
    End Sub

    ''' <summary>
    ''' The asset's reading points (PontosLeitura) open on the last 10 readings of the chosen point,
    ''' also after an earlier window listed all of them.
    ''' </summary>
    <Fact>
    Public Sub OsPontosDeLeituraAbremNasDezUltimasLeituras()
        BD.Inserir("ParamLeitura", ("CodPonto_", DbType.String, Objecto), ("DscPonto_", DbType.String, "Temperatura"))
        BD.Inserir("PontosObj", ("CodObjeto", DbType.String, Objecto), ("CodPonto_", DbType.String, Objecto))
        Dim Codigo As Integer = New Random().Next(1, 1000000) * 100
        For N = 1 To 11
            BD.Inserir("Leituras", ("UltPonto_", DbType.Double, Codigo + N), ("CodObjeto", DbType.String, Objecto), ("CodPonto_", DbType.String, Objecto),
                       ("DatLeitur", DbType.DateTime, Now.Date.AddDays(-N)), ("VlrLeitur", DbType.Double, N))
        Next
        ' As an earlier window leaves it when the user chose all the readings.
        PontosLeitura.NRegistos = ""
        Using Pontos As New PontosLeitura
            Pontos.Show()
            Application.DoEvents()
            Pontos.LVPontosLeitura.Items(0).Selected = True
            Application.DoEvents()
            Assert.True(Pontos.Reg10.Checked)
            Assert.Equal(10, Pontos.LVLeituras.Items.Count)
        End Using
    End Sub

    ''' <summary>An order with a start and an end but no time records takes its labour hours from start to end.</summary>
    <Fact>
    Public Sub SemRegistosDeTempoAsHorasDeMaoDeObraVaoDoInicioAoFim()
        Using R As New RegOT
            R.CodOT.Tag = Objecto & "-2"
            R.DataInicio.DateValue = Now.Date.ToShortDateString()
            R.HoraInicio.Text = "08:00"
            R.DataFim.DateValue = Now.Date.ToShortDateString()
            R.HoraFim.Text = "11:00"
            R.CalcularTempos()
            Assert.Equal(3.0, CDbl(R.TDM.Tag))
        End Using
    End Sub

    ''' <summary>An ended order with no hour records and no scheduled date keeps its execution dates empty.</summary>
    <Fact>
    Public Sub SemRegistosDeHorasNemDataProgramadaAsDatasDeExecucaoFicamVazias()
        Using R As New RegOT
            R.CodOT.Tag = Objecto & "-2"
            R.EstadoOT.Tag = "TM"
            R.TDMPrevisto.Text = "2"
            R.CalcularDatasExecucao()
            Assert.Equal("", R.DataInicio.DateValue)
            Assert.Equal("", R.DataFim.DateValue)
        End Using
    End Sub

    ''' <summary>
    ''' A reading point edited (RegPontoLeitura) to another parameter and applied, then given a new
    ''' maximum and applied again: both changes reach its row.
    ''' </summary>
    <Fact>
    Public Sub UmPontoDeLeituraComOutroParametroGravaDuasVezes()
        If BD.F.BDSelect("SELECT * FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = 'PAR014'").Tables(0).Rows.Count = 0 Then
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "PAR014"))
        End If
        For Each P In {"A", "B"}
            BD.Inserir("ParamLeitura", ("CodPonto_", DbType.String, Objecto & P), ("DscPonto_", DbType.String, "Pressão " & P))
        Next
        BD.Inserir("PontosObj", ("CodObjeto", DbType.String, Objecto), ("CodPonto_", DbType.String, Objecto & "A"), ("RefMinPto", DbType.Double, 0),
                   ("RefAlm01_", DbType.Double, 0), ("RefAlm02_", DbType.Double, 100), ("RefMaxPto", DbType.Double, 100))
        PontosLeitura.NRegistos = ""
        Using Pontos As New PontosLeitura
            Pontos.Show()
            Application.DoEvents()
            Pontos.LVPontosLeitura.Items(0).Selected = True
            Application.DoEvents()
            Using Ponto As New RegPontoLeitura With {.Tag = "AbrirPontoLeitura"}
                Ponto.Show()
                Application.DoEvents()
                Ponto.CodParametro.Tag = Objecto & "B"
                Ponto.CarregarParamLeitura()
                Ponto.Aplicar.PerformClick()
                Ponto.Maximo.Text = "150"
                Ponto.Aplicar.PerformClick()
            End Using
        End Using
        Assert.Empty(Resposta.Mensagens)
        Assert.Equal({Objecto & "B 150"}, BD.F.BDSelect("SELECT CodPonto_, RefMaxPto FROM PontosObj WHERE CodObjeto = '" & Objecto & "'").Tables(0).Rows.
                     Cast(Of DataRow).Select(Function(R) R(0) & " " & CDbl(R(1))).ToArray())
    End Sub

    ''' <summary>The order's invoice (RegOTFactura) adds up every labour record, also one without a trade after one with a trade.</summary>
    <Fact>
    Public Sub AFacturaSomaOsRegistosDeMaoObraSemEspecialidade()
        Dim Codigo As Integer = New Random().Next(1, 1000000) * 100
        BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Codigo + 1), ("CodOrdClb", DbType.String, Objecto & "-2"), ("CodTipReg", DbType.String, "H"),
                   ("CodEspCld", DbType.String, "ELE"), ("TotMaobra", DbType.Double, 2), ("ValAptReg", DbType.Double, 40))
        BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Codigo + 2), ("CodOrdClb", DbType.String, Objecto & "-2"), ("CodTipReg", DbType.String, "H"),
                   ("TotMaobra", DbType.Double, 3), ("ValAptReg", DbType.Double, 60))
        Using Factura As New RegOTFactura With {.CodOT = Objecto & "-2"}
            Factura.Show()
            Application.DoEvents()
            Assert.Equal(100.0, CDbl(Factura.CustoMaoObra.Tag))
        End Using
    End Sub

    ''' <summary>A total margin below -100 % applied to the invoice gives prices of 0, as the group margins do, not negative ones.</summary>
    <Fact>
    Public Sub AMargemTotalAbaixoDeMenos100DaPrecosZero()
        BD.Inserir("Cadap", ("UltAptReg", DbType.Double, New Random().Next(1, 1000000) * 100), ("CodOrdClb", DbType.String, Objecto & "-2"),
                   ("CodTipReg", DbType.String, "H"), ("CodEspCld", DbType.String, "ELE"), ("TotMaobra", DbType.Double, 2), ("ValAptReg", DbType.Double, 40))
        Using Factura As New RegOTFactura With {.CodOT = Objecto & "-2"}
            Factura.Show()
            Application.DoEvents()
            ' As the box's LostFocus leaves it after the user types -150.
            Factura.MargemTotal.Text = "-150"
            Factura.MargemTotal.Tag = -150.0
            Factura.AplicarTotal.PerformClick()
            Assert.Equal(0.0, CDbl(Factura.LVMaoObra.Items(0).SubItems(4).Tag))
            Assert.Equal(0.0, CDbl(Factura.PrecoMaoObra.Tag))
        End Using
    End Sub

    ''' <summary>An order's rotables (RegRotaveis) of a location: its inactive descendant, left out of the asset list, is not shown either.</summary>
    <Fact>
    Public Sub OsRotaveisDeUmLocalSoMostramOsDescendentesDaLista()
        Dim Local As String = Objecto & "L"
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Local), ("CodObjLng", DbType.String, Local), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        For Each Filho In {("A", True), ("B", False)}
            BD.Inserir("Objectos", ("CodObjeto", DbType.String, Local & Filho.Item1), ("CodPaiObj", DbType.String, Local), ("CodObjLng", DbType.String, Local & "." & Local & Filho.Item1),
                       ("FlgActivo", DbType.Boolean, Filho.Item2), ("FlgTipEnt", DbType.String, "I"))
        Next
        Using Rotaveis As New RegRotaveis With {.CodObjeto = Local, .CodOT = Objecto & "-1"}
            Rotaveis.Show()
            Application.DoEvents()
            Dim Nos = Rotaveis.TVObjectos.Nodes.Cast(Of TreeNode).SelectMany(Function(N) {N}.Concat(N.Nodes.Cast(Of TreeNode)))
            Assert.Equal({Local, Local & "A"}, Nos.Select(Function(N) CStr(N.Tag)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' An order's confirmed downtime (RegIndisponibilidade) stays its own while a second order editor,
    ''' opened from one of its requests, fills in the downtime of the second order.
    ''' </summary>
    <Fact>
    Public Sub AsIndisponibilidadesConfirmadasFicamComASuaOrdem()
        Dim Mostradas As New List(Of String)
        Resposta.Responder("RegIndisponibilidade") = Sub(F)
                                                         With DirectCast(F, RegIndisponibilidade)
                                                             Mostradas.Add(String.Join(",", .DGIndisponibilidade.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(1).Tag))))
                                                             .OK.PerformClick()
                                                         End With
                                                     End Sub
        Using Primeira As New RegOT With {.Tag = "AbrirOT"}, Segunda As New RegOT With {.Tag = "AbrirOT"}
            Primeira.CodObjecto.Tag = Objecto
            Primeira.CarregarObjecto()
            Primeira.Indisponibilidades()
            Segunda.Indisponibilidades()
            Primeira.Indisponibilidades()
        End Using
        Assert.Equal({Objecto, "", Objecto}, Mostradas)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Janela.Dispose()
        Anfitriao.Dispose()
        Resposta.Dispose()
    End Sub
End Class
