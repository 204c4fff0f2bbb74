''' <summary>
''' A saved purchase order (RegEncomenda, opened from the main window's order list) with one
''' article line and one service line priced by its supplier, as RegEncomenda saves them.
''' </summary>
<Collection("BaseDados")>
Public Class EncomendaPrecosTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Encomenda As Integer
    ''' <summary>Stands for the main window holding the order list.</summary>
    Private ReadOnly Anfitriao As New Form
    Private ReadOnly Sufixo As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        For Each Rotina In {"ENC001", "ENC002"}
            If BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = '" & Rotina & "'").Tables(0).Rows.Count = 0 Then
                BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, Rotina))
            End If
        Next
        Dim Tipo As String = "T" & Sufixo, Fornecedor As String = "F" & Sufixo, Artigo As String = "ART" & Sufixo
        BD.Inserir("TiposReq", ("CodTipRqc", DbType.String, Tipo), ("DscTipRqc", DbType.String, "Encomenda"))
        BD.Inserir("LocaisEnt", ("CodLclEnt", DbType.String, "L" & Sufixo), ("DscLclEnt", DbType.String, "Sede"))
        BD.Inserir("CondPag", ("CodCndPag", DbType.String, "C" & Sufixo), ("DscCndPag", DbType.String, "30 dias"))
        BD.Inserir("Forneced", ("CodForncd", DbType.String, Fornecedor), ("NomFtsFcd", DbType.String, "Fornecedor"), ("CodTipEnt", DbType.String, "F"))
        BD.Inserir("Cencusto", ("CodCenCst", DbType.String, "C" & Sufixo), ("DscCenCst", DbType.String, "Oficina"), ("FlgActivo", DbType.Boolean, True))
        BD.Inserir("Conta", ("CodConta_", DbType.String, "R" & Sufixo), ("DscConta_", DbType.String, "Compras"), ("FlgGestao", DbType.String, "S"))
        BD.Inserir("Funcionario", ("CodFunCnr", DbType.String, "R" & Sufixo), ("NomFunCnr", DbType.String, "Responsável"))
        BD.Inserir("MestreArtigos", ("CodArtigo", DbType.String, Artigo), ("DscArtigo", DbType.String, "Rolamento"), ("UndArtigo", DbType.String, "UN"))
        BD.Inserir("ReqEnc", ("CodRqcEnc", DbType.String, Tipo & "-000001"), ("CodTipRqc", DbType.String, Tipo), ("NroRqcEnc", DbType.Double, 1),
                   ("DscRqcEnc", DbType.String, "Rolamentos e reparação"), ("StaRqcEnc", DbType.String, "ENC"), ("PriRqcEnc", DbType.Double, 2), ("CodFunCnr", DbType.String, "R" & Sufixo),
                   ("CodForNcd", DbType.String, Fornecedor), ("DatRqcEnc", DbType.DateTime, Now.Date), ("DatNcdEnc", DbType.DateTime, Now.Date.AddDays(7)),
                   ("CodLclEnt", DbType.String, "L" & Sufixo), ("CodCndPag", DbType.String, "C" & Sufixo), ("VlrTotArt", DbType.Double, 62.5), ("VlrTotSrv", DbType.Double, 100), ("VlrTotEnc", DbType.Double, 162.5))
        Encomenda = BD.F.CalcularCódigoEncomenda()
        BD.Inserir("ReqEncItem", ("UltRqcEnc", DbType.Double, Encomenda), ("CodTipReg", DbType.String, "M"), ("ItmEncArt", DbType.Double, 1), ("CodArtigo", DbType.String, Artigo), ("QtdArtEnc", DbType.Double, 5), ("FlgTipEnt", DbType.String, "I"))
        BD.Inserir("ReqEncItem", ("UltRqcEnc", DbType.Double, Encomenda), ("CodTipReg", DbType.String, "O"), ("ItmEncSrv", DbType.Double, 1), ("DscAptReg", DbType.String, "Reparação da bomba"), ("FlgTipEnt", DbType.String, "I"),
                   ("CodCenCst", DbType.String, "C" & Sufixo), ("CodConta_", DbType.String, "R" & Sufixo))
        BD.Inserir("ReqEncConsultas", ("UltRqcEnc", DbType.Double, Encomenda), ("CodForNcd", DbType.String, Fornecedor), ("FlgConsul", DbType.Boolean, True),
                   ("VlrTotArt", DbType.Double, 62.5), ("VlrTotSrv", DbType.Double, 100), ("VlrConsul", DbType.Double, 162.5))
        BD.Inserir("ReqEncItemConsul", ("UltRqcEnc", DbType.Double, Encomenda), ("CodForNcd", DbType.String, Fornecedor), ("CodTipReg", DbType.String, "M"),
                   ("ItmEncArt", DbType.Double, 1), ("CodArtigo", DbType.String, Artigo), ("QtdArtEnc", DbType.Double, 5), ("CstArtEnc", DbType.Double, 12.5),
                   ("SubVlrEnc", DbType.Double, 62.5), ("DesVlrEnc", DbType.Double, 0), ("TotVlrEnc", DbType.Double, 62.5), ("FlgTipEnt", DbType.String, "I"))
        BD.Inserir("ReqEncItemConsul", ("UltRqcEnc", DbType.Double, Encomenda), ("CodForNcd", DbType.String, Fornecedor), ("CodTipReg", DbType.String, "O"),
                   ("ItmEncSrv", DbType.Double, 1), ("DscAptReg", DbType.String, "Reparação da bomba"),
                   ("SubVlrEnc", DbType.Double, 100), ("DesVlrEnc", DbType.Double, 0), ("TotVlrEnc", DbType.Double, 100), ("FlgTipEnt", DbType.String, "I"),
                   ("CodCenCst", DbType.String, "C" & Sufixo), ("CodConta_", DbType.String, "R" & Sufixo))
        ' The main window's order list, with the order selected.
        Principal.ListView = New ListView
        Principal.ListView.Items.Add(New ListViewItem({Tipo & "-000001", "", "", "", "", "", ""}) With {.Tag = Encomenda}).Selected = True
        Anfitriao.Controls.Add(Principal.ListView)
        Anfitriao.Show()
    End Sub

    ''' <summary>The order reopens with its prices and is emitted.</summary>
    <Fact>
    Public Sub AEncomendaGravadaAbreComOsPrecosEEEmitida()
        Using Janela As New RegEncomenda With {.Tag = "AbrirEncomenda", .Accao = "Emitir"}
            Janela.Show()
            Application.DoEvents()
            Assert.Equal(62.5, CDbl(Janela.LVArtigosEnc.Items(0).SubItems(8).Text))
            Assert.Equal(100.0, CDbl(Janela.LVOutrosEnc.Items(0).SubItems(5).Text))
            Janela.OK.Focus()
            Janela.OK.PerformClick()
        End Using
        Using DS As DataSet = BD.F.BDSelect("SELECT StaRqcEnc FROM ReqEnc WHERE UltRqcEnc = " & Encomenda)
            Assert.Equal("EMI", DS.Tables(0).Rows(0)("StaRqcEnc"))
        End Using
    End Sub

    ''' <summary>A copy of the order shows the prices of the lines it copied.</summary>
    <Fact>
    Public Sub ACopiaDaEncomendaMantemOsPrecos()
        Using Janela As New RegEncomenda With {.Tag = "RepetirEncomenda"}
            Janela.Show()
            Application.DoEvents()
            Assert.NotEqual(Encomenda, Janela.CodIntEncomenda)
            Assert.Equal(62.5, CDbl(Janela.LVArtigosEnc.Items(0).SubItems(8).Text))
            Assert.Equal(100.0, CDbl(Janela.LVOutrosEnc.Items(0).SubItems(5).Text))
        End Using
    End Sub

    ''' <summary>A service line of the emitted order is received and its cost record stored.</summary>
    <Fact>
    Public Sub OServicoRecebidoGuardaOSeuCusto()
        BD.F.BDActualizar("UPDATE ReqEnc SET StaRqcEnc = 'EMI' WHERE UltRqcEnc = " & Encomenda)
        ' OK as the user clicks it; a receipt OK leaves open is closed, so that the job goes on.
        Resposta.Responder("RegEncOutroRec") = Sub(J)
                                                   Try
                                                       DirectCast(J, RegEncOutroRec).OK.Focus()
                                                       DirectCast(J, RegEncOutroRec).OK.PerformClick()
                                                   Finally
                                                       If J.DialogResult = Windows.Forms.DialogResult.None Then J.DialogResult = Windows.Forms.DialogResult.Cancel
                                                   End Try
                                               End Sub
        Using Janela As New RegEncomenda With {.Tag = "AbrirEncomenda"}
            Janela.Show()
            Janela.TBEncomenda.SelectedIndex = 2
            Application.DoEvents()
            Janela.LVOutrosEnc.Items(0).Selected = True
            Janela.IncluirOutros.PerformClick()
            Assert.Equal(1, Janela.LVOutrosRec.Items.Count)
        End Using
        Using DS As DataSet = BD.F.BDSelect("SELECT DscAptReg FROM Cadap WHERE CodTipReg = 'O' AND UltRqcEnc = " & Encomenda)
            Assert.Equal("Reparação da bomba", DS.Tables(0).Rows(0)("DscAptReg"))
        End Using
    End Sub

    ''' <summary>A purchase request detached from the order takes its article and service lines with it.</summary>
    <Fact>
    Public Sub OPedidoDesassociadoLevaAsSuasLinhas()
        Dim Pedido As Integer = BD.F.CalcularCódigoReqCmp()
        BD.Inserir("ReqCompra", ("UltReqCmp", DbType.Double, Pedido), ("NroReqCmp", DbType.String, Pedido.ToString("0000000")), ("DscPedTrb", DbType.String, "Rolamentos"), ("StaPedTrb", DbType.String, "E"))
        BD.Inserir("ReqEncCompra", ("UltRqcEnc", DbType.Double, Encomenda), ("UltReqCmp", DbType.Double, Pedido), ("ItmEncArt", DbType.Double, 1), ("ItmCmpArt", DbType.Double, 1), ("QtdArtEnc", DbType.Double, 5))
        BD.Inserir("ReqEncCompra", ("UltRqcEnc", DbType.Double, Encomenda), ("UltReqCmp", DbType.Double, Pedido), ("ItmEncSrv", DbType.Double, 1), ("ItmCmpSrv", DbType.Double, 1))
        Using Janela As New RegEncomenda With {.Tag = "AbrirEncomenda"}
            Janela.Show()
            Janela.TBEncomenda.SelectedTab = Janela.TBPedidos
            Application.DoEvents()
            Janela.LVPedidos.Items(0).Selected = True
            Janela.ExcluirPedido.PerformClick()
            Assert.Equal(0, Janela.LVArtigosEnc.Items.Count + Janela.LVOutrosEnc.Items.Count)
        End Using
        Using DS As DataSet = BD.F.BDSelect("SELECT CodTipReg FROM ReqEncItem WHERE UltRqcEnc = " & Encomenda)
            Assert.Equal(0, DS.Tables(0).Rows.Count)
        End Using
    End Sub

    ''' <summary>A note moved down in the additional notes is saved in its new place.</summary>
    <Fact>
    Public Sub ANotaDescidaFicaNoNovoLugar()
        For i = 1 To 2
            BD.Inserir("ReqEncNotasAdc", ("UltRqcEnc", DbType.Double, Encomenda), ("UltNotEnc", DbType.Double, i), ("NroNotEnc", DbType.Double, i), ("TxtNotEnc", DbType.String, "Nota " & i))
        Next
        Using Janela As New RegEncomenda With {.Tag = "AbrirEncomenda"}
            Janela.Show()
            Janela.TBEncomenda.SelectedTab = Janela.TBNotasAdc
            Application.DoEvents()
            Janela.LVNotasAdc.Items(0).Selected = True
            Janela.NotaAdcBaixo.PerformClick()
            Janela.OK.Focus()
            Janela.OK.PerformClick()
        End Using
        Using DS As DataSet = BD.F.BDSelect("SELECT UltNotEnc FROM ReqEncNotasAdc WHERE UltRqcEnc = " & Encomenda & " ORDER BY NroNotEnc")
            Assert.Equal({2.0, 1.0}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CDbl(R("UltNotEnc"))).ToArray())
        End Using
    End Sub

    ''' <summary>An article line added with no supplier chosen still gets its row in the consulted supplier's quotation.</summary>
    <Fact>
    Public Sub UmaLinhaSemFornecedorEscolhidoEntraNaConsultaDoFornecedor()
        Using Janela As New RegEncArt With {.Tag = "IncluirEncArtigo", .CodIntEncomenda = Encomenda}
            Janela.Show()
            Application.DoEvents()
            Janela.QtdArtigo.Text = "2"
            ' The article, cost centre and account typed in their boxes, which then lose the focus.
            For Each Caixa In {(Janela.CodArtigo, "ART"), (Janela.CodCenCusto, "C"), (Janela.CodRubrica, "R")}
                Caixa.Item1.Text = Caixa.Item2 & Sufixo
                GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Caixa.Item1, {EventArgs.Empty})
            Next
            Janela.OK.PerformClick()
            Assert.Equal(Windows.Forms.DialogResult.OK, Janela.DialogResult)
        End Using
        Assert.Equal(1, BD.F.BDSelect("SELECT CodForNcd FROM ReqEncItemConsul WHERE UltRqcEnc = " & Encomenda & " AND CodTipReg = 'M' AND QtdArtEnc = 2").Tables(0).Rows.Count)
    End Sub

    ''' <summary>A purchase request copied into the order gives only what is still to order: its line already ordered in full is left out.</summary>
    <Fact>
    Public Sub OPedidoCopiadoNaoVoltaAEncomendarUmaLinhaJaEncomendada()
        Dim Pedido As Integer = BD.F.CalcularCódigoReqCmp()
        BD.Inserir("ReqCompra", ("UltReqCmp", DbType.Double, Pedido), ("NroReqCmp", DbType.String, Pedido.ToString("0000000")), ("DscPedTrb", DbType.String, "Rolamentos"), ("StaPedTrb", DbType.String, "E"))
        BD.Inserir("ItReqCompra", ("UltReqCmp", DbType.Double, Pedido), ("CodTipReg", DbType.String, "M"), ("ItmEncArt", DbType.Double, 1), ("CodArtigo", DbType.String, "ART" & Sufixo),
                   ("QtdArtEnc", DbType.Double, 5), ("QtdArtPed", DbType.Double, 5))
        BD.Inserir("ItReqCompra", ("UltReqCmp", DbType.Double, Pedido), ("CodTipReg", DbType.String, "M"), ("ItmEncArt", DbType.Double, 2), ("CodArtigo", DbType.String, "ART" & Sufixo),
                   ("QtdArtEnc", DbType.Double, 3))
        Call New ObsaRen.Encomendas With {.Produto = BaseDados.Produto}.IncluirItemsEncomendados(Encomenda, Pedido, "ADMIN")
        Using DS As DataSet = BD.F.BDSelect("SELECT ItmCmpArt FROM ReqEncCompra WHERE UltRqcEnc = " & Encomenda & " AND UltReqCmp = " & Pedido)
            Assert.Equal({2.0}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CDbl(R(0))).ToArray())
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Anfitriao.Dispose()
        Resposta.Dispose()
    End Sub
End Class
