''' <summary>
''' Stock and purchasing jobs of the Materials module: the warehouse chosen in the main window,
''' the restocking proposal (ReporStock) and its purchase request (RegPedidoCmpNovo); the stock issues
''' of a cost document (RegDocCusto) given up; an article's substitute (RegArtSubstituto, opened from
''' ArtSubstitutos.ListView) edited twice in one dialog; the movements of an article (MovArtigo); a lot's sale to a client (RegLote); a warehouse transfer (RegTransfer) given up; an article's movements of one minute (ConsolidarArtigo); a stored warehouse issue opened as an article or a fuel record (RegArt, RegAbast); a transfer consolidated from the warehouse's list (MovArmazem); the purchase and material request lists (PedidosCmp, PedidosMat) refreshed in the background.
''' </summary>
<Collection("BaseDados")>
Public Class StockCompraTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Sufixo As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
    Private ReadOnly Armazem As String = "A" & Sufixo
    Private ReadOnly Artigo As String = "ART" & Sufixo

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        BD.Inserir("Armazem", ("CodArmaze", DbType.String, Armazem), ("DscArmaze", DbType.String, "Armazém"), ("FlgActivo", DbType.Boolean, True))
        BD.Inserir("AcessosArz", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, BD.F.Encriptar(Armazem)))
        BD.Inserir("MestreArtigos", ("CodArtigo", DbType.String, Artigo), ("DscArtigo", DbType.String, "Rolamento"), ("UndArtigo", DbType.String, "UN"))
        BD.Inserir("Artigos", ("CodArtigo", DbType.String, Artigo), ("CodArmaze", DbType.String, Armazem),
                   ("SldExsArt", DbType.Double, 2), ("SitMinArt", DbType.Double, 3), ("SitMaxArt", DbType.Double, 10))
    End Sub

    ''' <summary>The warehouse typed in the box is kept while the item-master view is shown.</summary>
    <Fact>
    Public Sub OArmazemEscolhidoNaVistaDoMestreDeArtigosFica()
        Using F As New Principal(BaseDados.Produto, "ADMIN")
            Principal.Modulo = "Materiais"
            Principal.TipoMaterial = "MestreArtigos"
            F.CarregarListView()
            F.MateriaisArmazem.Controls.OfType(Of TextBox)().First().Text = Armazem
            ' The box loses the focus, as when the user leaves it.
            GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(F.MateriaisArmazem.Controls.OfType(Of TextBox)().First(), {EventArgs.Empty})
            Assert.Equal(Armazem, F.MateriaisArmazem.CodeText)
        End Using
    End Sub

    ''' <summary>The request the proposal stores is the one its window shows, and OK keeps it.</summary>
    <Fact>
    Public Sub ReporStockMostraOPedidoGravadoEOKGuarda()
        ' A structure update run by another test grants PCMP01 to the users already there.
        If BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = 'PCMP01'").Tables(0).Rows.Count = 0 Then
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "PCMP01"))
        End If
        Dim Mostrado As String = Nothing
        Resposta.Responder("RegPedidoCmpNovo") = Sub(J)
                                                     Dim Pedido = DirectCast(J, RegPedidoCmpNovo)
                                                     Mostrado = Pedido.NroPedido.Text
                                                     Pedido.OK.Focus()
                                                     Pedido.OK.PerformClick()
                                                 End Sub
        Using Janela As New ReporStock With {.Armazem = Armazem}
            Janela.Show()
            Janela.OpUm.Tag = Artigo
            Janela.OK.PerformClick()
            Assert.Equal(Windows.Forms.DialogResult.OK, Janela.DialogResult)
        End Using
        Using DS As DataSet = BD.F.BDSelect("SELECT ReqCompra.NroReqCmp, ItReqCompra.QtdArtEnc FROM ReqCompra INNER JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp WHERE ItReqCompra.CodArtigo = '" & Artigo & "'")
            Assert.Equal(Mostrado, DS.Tables(0).Rows(0)("NroReqCmp"))
            Assert.Equal(8.0, DS.Tables(0).Rows(0)("QtdArtEnc"))
        End Using
    End Sub

    ''' <summary>A new cost document given up with Cancel takes its record's stock issue (not yet consolidated) with it.</summary>
    <Fact>
    Public Sub ODocumentoDeCustoCanceladoApagaAsSaidasDosSeusRegistos()
        Dim Registo As Integer = BD.F.CalcularCódigoRegisto(), Movimento As Integer = BD.F.CalcularCódigoMovimento()
        Using Janela As New RegDocCusto With {.Tag = "IncluirCusto"}
            Janela.Show()
            Application.DoEvents()
            Dim Documento As String = CStr(GetType(RegDocCusto).GetField("CodIntDocCusto", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Janela))
            ' The article record the user added to the document, with its warehouse issue.
            BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Registo), ("CodGastos", DbType.String, Documento), ("CodTipReg", DbType.String, "M"),
                       ("CodArtigo", DbType.String, Artigo), ("FlgArmaze", DbType.Boolean, True), ("QtdArtigo", DbType.Double, 1))
            BD.Inserir("Movimentos", ("UltMovMto", DbType.Double, Movimento), ("UltAptReg", DbType.Double, Registo), ("CodMovMto", DbType.String, "S"),
                       ("CodArtigo", DbType.String, Artigo), ("CodArmaze", DbType.String, Armazem), ("QtdMovMto", DbType.Double, 1), ("FlgCnsLid", DbType.Boolean, False))
            Janela.LVDocCusto.Items.Add(New ListViewItem("01") With {.Tag = "M" & Registo})
            Janela.Aplicar.Enabled = True
            Janela.Cancelar.PerformClick()
        End Using
        Assert.Equal(0, BD.F.BDSelect("SELECT UltMovMto FROM Movimentos WHERE UltMovMto = " & Movimento).Tables(0).Rows.Count)
    End Sub

    ''' <summary>The substitute changed and applied, then its restrictions applied: both edits are kept.</summary>
    <Fact>
    Public Sub UmSubstitutoAlteradoEDepoisAsRestricoesFicamGravados()
        If BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = 'MAT011'").Tables(0).Rows.Count = 0 Then
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "MAT011"))
        End If
        For Each Substituto In {"S1" & Sufixo, "S2" & Sufixo}
            BD.Inserir("MestreArtigos", ("CodArtigo", DbType.String, Substituto), ("DscArtigo", DbType.String, "Rolamento"), ("UndArtigo", DbType.String, "UN"))
        Next
        BD.Inserir("Substitutos", ("CodArtigo", DbType.String, Artigo), ("CodArtSbs", DbType.String, "S1" & Sufixo), ("FlgArtSbs", DbType.Boolean, False))
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem({Artigo, "", ""}) With {.Tag = "S1" & Sufixo}).Selected = True
        ArtSubstitutos.ListView = Lista
        Using Anfitriao As New Form, Janela As New RegArtSubstituto With {.Tag = "AbrirArtSubstituto"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Janela.Show()
            Janela.CodArtSubstituto.Tag = "S2" & Sufixo
            Janela.CarregarArtigoSubstituto()
            Janela.Aplicar.PerformClick()
            Janela.Restricoes.Text = "Max 5 bar"
            Janela.Aplicar.PerformClick()
        End Using
        Using DS As DataSet = BD.F.BDSelect("SELECT CodArtSbs, TxtArtSbs FROM Substitutos WHERE CodArtigo = '" & Artigo & "'")
            Assert.Equal({"S2" & Sufixo & "=Max 5 bar"}, DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) R(0) & "=" & If(R.IsNull(1), "", CStr(R(1)))).ToArray())
        End Using
    End Sub

    ''' <summary>Refreshing the ten latest movements of an article keeps one id list in the print condition.</summary>
    <Fact>
    Public Sub ActualizarOsMovimentosDeUmArtigoNaoRepeteAListaNaImpressao()
        BD.Inserir("Movimentos", ("UltMovMto", DbType.Double, New Random().Next(100000, 999999)), ("CodMovMto", DbType.String, "E"), ("DatMovMto", DbType.DateTime, Now.Date),
                   ("CodArmaze", DbType.String, Armazem), ("CodArtigo", DbType.String, Artigo), ("QtdMovMto", DbType.Double, 2), ("QtdTotArt", DbType.Double, 2), ("FlgCnsLid", DbType.Boolean, True))
        Dim Propriedades As New ObsaRen.Properties With {.Produto = BaseDados.Produto}
        Dim Anterior As String = Propriedades.Armazem
        Propriedades.Armazem = Armazem
        Principal.TipoMaterial = "Armazem"
        Dim Anfitriao As New Form
        Principal.ListView = New ListView
        Principal.ListView.Items.Add(Artigo).Selected = True
        Anfitriao.Controls.Add(Principal.ListView)
        Anfitriao.Show()
        Try
            Using Janela As New MovArtigo
                Janela.Show()
                Application.DoEvents()
                Dim Aberta As String = MovArtigo.CondImprimir
                Assert.Contains("{Movimentos.UltMovMto}", Aberta)
                Janela.Actualizar.PerformClick()
                Assert.Equal(Aberta, MovArtigo.CondImprimir)
            End Using
        Finally
            Anfitriao.Dispose()
            Propriedades.Armazem = If(Anterior, "")
        End Try
    End Sub

    ''' <summary>A sale of a lot to an external client shows the client's name among the lot's movements.</summary>
    <Fact>
    Public Sub AVendaDeUmLoteMostraONomeDoCliente()
        Dim Numero As Integer = New Random().Next(100000, 999999)
        BD.Inserir("Forneced", ("UltCodEnt", DbType.Double, Numero), ("CodForNcd", DbType.String, "CL" & Sufixo), ("CodTipEnt", DbType.String, "C"), ("NomFtsFcd", DbType.String, "Cliente Um"))
        BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Numero), ("FlgTipEnt", DbType.String, "E"), ("CodCliNte", DbType.String, "CL" & Sufixo))
        BD.Inserir("MovLotes", ("UltMovLot", DbType.Double, Numero), ("CodMovMto", DbType.String, "S"), ("DatMovMto", DbType.DateTime, Now.Date), ("UltAptReg", DbType.Double, Numero),
                   ("CodArmaze", DbType.String, Armazem), ("CodArtigo", DbType.String, Artigo), ("CodLotArt", DbType.String, "L1"), ("QtdMovMto", DbType.Double, -1), ("FlgCnsLid", DbType.Boolean, True))
        Using Janela As New RegLote With {.Armazem = Armazem}
            Janela.CodArtigo.Tag = Artigo
            Janela.CodLote.Tag = "L1"
            Janela.Show()
            Janela.CarregarMovimentos()
            Assert.Equal("CL" & Sufixo & " - Cliente Um", Janela.LVMovimentos.Items(0).SubItems(2).Text)
        End Using
    End Sub

    ''' <summary>A transfer whose time is edited and then given up with Cancel keeps its items at the stored time.</summary>
    <Fact>
    Public Sub ATransferenciaCanceladaDepoisDeMudarAHoraNaoMudaOsArtigos()
        Dim Transferencia As Integer = BD.F.CalcularCódigoTransferencia(), Movimento As Integer = BD.F.CalcularCódigoMovimento()
        Dim Quando As Date = Now.Date.AddDays(-2).AddHours(8)
        BD.Inserir("Transferencias", ("UltTrfcia", DbType.Double, Transferencia), ("CodArz01_", DbType.String, Armazem), ("DatTrfcia", DbType.DateTime, Quando), ("FlgCnsLid", DbType.Boolean, False))
        BD.Inserir("Movimentos", ("UltMovMto", DbType.Double, Movimento), ("CodMovMto", DbType.String, "T"), ("UltTrfcia", DbType.Double, Transferencia), ("ItmMovMto", DbType.Double, 1),
                   ("CodArmaze", DbType.String, Armazem), ("CodArtigo", DbType.String, Artigo), ("QtdMovMto", DbType.Double, -1), ("DatMovMto", DbType.DateTime, Quando), ("FlgCnsLid", DbType.Boolean, False))
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem({"T", "", "", "", ""}) With {.Tag = Transferencia}).Selected = True
        MovArmazem.ListView = Lista
        Using Anfitriao As New Form, Janela As New RegTransfer With {.Tag = "AbrirTransferencia"}
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            Janela.ArmazemOrigem.Tag = Armazem
            Janela.Show()
            Janela.Hora.Text = "09:30"
            Janela.Cancelar.PerformClick()
        End Using
        Assert.Equal(Quando, CDate(BD.F.BDSelect("SELECT DatMovMto FROM Movimentos WHERE UltMovMto = " & Movimento).Tables(0).Rows(0)(0)))
    End Sub

    ''' <summary>An article's movements, three a day in the same minute, are listed in the order they were made, each with its balance.</summary>
    <Fact>
    Public Sub OsMovimentosDoMesmoMinutoFicamPelaOrdemEmQueForamFeitos()
        Dim Primeiro As Integer = BD.F.CalcularCódigoMovimento()
        For i = 1 To 20
            BD.Inserir("Movimentos", ("UltMovMto", DbType.Double, Primeiro + i), ("CodMovMto", DbType.String, "E"), ("DatMovMto", DbType.DateTime, Now.Date.AddDays((i - 1) \ 3 - 7).AddHours(9)),
                       ("CodArmaze", DbType.String, Armazem), ("CodArtigo", DbType.String, Artigo), ("QtdMovMto", DbType.Double, 1), ("QtdTotArt", DbType.Double, i))
        Next
        Using Janela As New ConsolidarArtigo With {.CodArmazem = Armazem, .CodArtigo = Artigo}
            Janela.Show()
            Assert.Equal(Enumerable.Range(1, 20).Select(Function(i) CDbl(i)).ToArray(),
                         Janela.LVErro.Items.Cast(Of ListViewItem).Select(Function(X) CDbl(X.SubItems(5).Text)).ToArray())
        End Using
    End Sub

    ''' <summary>A stored warehouse issue with VAT opens, as an article or a fuel record, with its total with VAT, the total a save writes back.</summary>
    <Fact>
    Public Sub ASaidaDeArmazemComIVAAbreComOTotalComIVA()
        Dim Movimento As Integer = BD.F.CalcularCódigoMovimento()
        BD.Inserir("Cadap", ("UltAptReg", DbType.Double, Movimento), ("UltMovMto", DbType.Double, Movimento), ("CodTipReg", DbType.String, "M"), ("QtdArtigo", DbType.Double, 4),
                   ("CstArtigo", DbType.Double, 2.5), ("CodTaxIva", DbType.Double, 23), ("ValIvaReg", DbType.Double, 12.3))
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem("S") With {.Tag = Movimento}).Selected = True
        MovArmazem.ListView = Lista
        Using Anfitriao As New Form
            Anfitriao.Controls.Add(Lista)
            Anfitriao.Show()
            For Each Janela As Form In {New RegArt With {.Tag = "AbrirSaidaArmazem"}, New RegAbast With {.Tag = "AbrirSaidaArmazem"}}
                Janela.Show()
                Assert.Equal(12.3, CDbl(Janela.Controls.Find("CustoTotal", True)(0).Tag), 3)
                Janela.Dispose()
            Next
        End Using
    End Sub

    ''' <summary>A transfer whose consolidation fails on a movement with no quantity says so and stays in the list.</summary>
    <Fact>
    Public Sub ATransferenciaQueFalhaAConsolidarFicaNaLista()
        Dim Destino As String = "D" & Sufixo, Transferencia As Integer = BD.F.CalcularCódigoTransferencia(), Movimento As Integer = BD.F.CalcularCódigoMovimento()
        BD.Inserir("Armazem", ("CodArmaze", DbType.String, Destino), ("DscArmaze", DbType.String, "Destino"), ("FlgActivo", DbType.Boolean, True))
        BD.Inserir("Artigos", ("CodArtigo", DbType.String, Artigo), ("CodArmaze", DbType.String, Destino), ("SldExsArt", DbType.Double, 0))
        BD.Inserir("Transferencias", ("UltTrfcia", DbType.Double, Transferencia), ("CodArz01_", DbType.String, Armazem), ("CodArz02_", DbType.String, Destino),
                   ("DatTrfcia", DbType.DateTime, Now.Date), ("FlgCnsLid", DbType.Boolean, False))
        BD.Inserir("Movimentos", ("UltMovMto", DbType.Double, Movimento), ("CodMovMto", DbType.String, "T"), ("UltTrfcia", DbType.Double, Transferencia), ("ItmMovMto", DbType.Double, 1),
                   ("CodArmaze", DbType.String, Armazem), ("CodArtigo", DbType.String, Artigo), ("DatMovMto", DbType.DateTime, Now.Date), ("FlgCnsLid", DbType.Boolean, False))
        Using Janela As New MovArmazem With {.Tag = "TransferenciasArmazem"}
            Janela.Show()
            Janela.Armazem.Tag = Armazem
            Janela.LVMovimentos.Items.Clear()
            Janela.LVMovimentos.Items.Add(New ListViewItem("T") With {.Tag = Transferencia}).Selected = True
            Janela.ConsolidarTransferencia()
            Assert.Equal(1, Janela.LVMovimentos.Items.Count)
        End Using
        Assert.Equal(2, Resposta.Mensagens.Count)
    End Sub

    ''' <summary>
    ''' The purchase request list's background refresh (PedidosCmp.BWActualizarPedidos) that lengthens the list shows its
    ''' scroll bar made on the window's thread: made on the worker's, Mono never drew it nor took its clicks.
    ''' </summary>
    <Fact>
    Public Sub OsPedidosDeCompraActualizadosEmFundoTemABarraDeDeslocamentoDaJanela()
        Using Janela As New PedidosCmp
            Janela.Show()
            For N = 1 To 60
                BD.Inserir("ReqCompra", ("UltReqCmp", DbType.Double, 90000 + N), ("NroReqCmp", DbType.Double, 90000 + N), ("StaPedTrb", DbType.String, "P"), ("DatNcsPed", DbType.DateTime, Now))
            Next
            Janela.VerificarCondPedidos(False)
            Janela.BWActualizarPedidos.RunWorkerAsync()
            Do While Janela.BWActualizarPedidos.IsBusy
                Application.DoEvents()
            Loop
            Dim Barra = DirectCast(GetType(ListView).GetField("v_scroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Janela.LVPedidos), Control)
            Assert.True(Barra.Visible)
            Assert.False(Barra.InvokeRequired)
        End Using
    End Sub

    ''' <summary>
    ''' The material request list's background refresh (PedidosMat.BWActualizarPedidos) that lengthens the list shows its
    ''' scroll bar made on the window's thread, as the purchase request list's does.
    ''' </summary>
    <Fact>
    Public Sub OsPedidosDeMaterialActualizadosEmFundoTemABarraDeDeslocamentoDaJanela()
        Using Janela As New PedidosMat
            Janela.Show()
            For N = 1 To 60
                BD.Inserir("Req_Saida", ("UltReqInt", DbType.Double, 90000 + N), ("NroReqInt", DbType.Double, 90000 + N), ("StaPedTrb", DbType.String, "P"), ("FlgTipEnt", DbType.String, "I"), ("DatNcsPed", DbType.DateTime, Now))
            Next
            Janela.VerificarCondPedidos(False)
            Janela.BWActualizarPedidos.RunWorkerAsync()
            Do While Janela.BWActualizarPedidos.IsBusy
                Application.DoEvents()
            Loop
            Dim Barra = DirectCast(GetType(ListView).GetField("v_scroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Janela.LVPedidos), Control)
            Assert.True(Barra.Visible)
            Assert.False(Barra.InvokeRequired)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
