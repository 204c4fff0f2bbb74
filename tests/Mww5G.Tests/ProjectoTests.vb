''' <summary>
''' A project (RegProjecto, opened from the project list, Projectos.ListView) and the work orders it
''' manages: adding orders with the order picker, creating orders for assets picked with the asset picker,
''' finishing the selected orders from the order list's menu.
''' </summary>
<Collection("BaseDados")>
Public Class ProjectoTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Janela As RegProjecto
    ''' <summary>Stands for the window holding the project list.</summary>
    Private ReadOnly Anfitriao As New Form
    Private ReadOnly Projecto As Integer = New Random().Next(1000, 1000000)
    Private ReadOnly Ordens As List(Of String)
    Private Shared TiposCriados As Boolean = False

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        ' A systematic project type managing existing orders, of a work type under a maintenance type
        ' (the order picker lists the work types by maintenance type), and an asset in use.
        If Not TiposCriados Then
            BD.Inserir("TipManut", ("CodTipMan", DbType.String, "PJM"))
            BD.Inserir("TipTrabalho", ("CodTipTrb", DbType.String, "PJT"), ("CodTipMan", DbType.String, "PJM"), ("DscTipTrb", DbType.String, "Paragem"))
            BD.Inserir("Objectos", ("CodObjeto", DbType.String, "PJOBJ"), ("DscObjeto", DbType.String, "Compressor"), ("FlgActivo", DbType.Boolean, True))
            TiposCriados = True
        End If
        Dim Tipo As String = "P" & (Projecto Mod 10000).ToString("0000")
        BD.Inserir("TiposProj", ("CodTipPrj", DbType.String, Tipo), ("DscTipPrj", DbType.String, "Paragem"), ("CodTipTrb", DbType.String, "PJT"), ("FlgSistem", DbType.Boolean, True))
        BD.Inserir("Projectos", ("UltPrjeto", DbType.Double, Projecto), ("CodTipPrj", DbType.String, Tipo), ("UltTipPrj", DbType.Double, 1),
                   ("DscPrjeto", DbType.String, "Paragem anual"), ("StaPrjeto", DbType.String, "PR"), ("NroPrdPrj", DbType.Double, 1),
                   ("PrdPrjeto", DbType.Double, 0), ("TdmPrjeto", DbType.Double, 0), ("DatProPrj", DbType.DateTime, Now.Date.AddDays(7)))
        ' Twelve scheduled orders of the project, each with a planned task still to be done.
        Ordens = Enumerable.Range(1, 12).Select(Function(N) "PJ" & Projecto & "-" & N.ToString("00")).ToList()
        For Each Ordem In Ordens
            Dim N As Integer = Ordens.IndexOf(Ordem) + 1
            BD.Inserir("Calibra", ("CodOrdClb", DbType.String, Ordem), ("DscOrdClb", DbType.String, "Rever"), ("CodTipTrb", DbType.String, "PJT"),
                       ("StaOrdClb", DbType.String, "PR"), ("UltPrjeto", DbType.Double, Projecto), ("NroOrdClb", DbType.Double, N),
                       ("CodObjeto", DbType.String, "PJOBJ"), ("FlgTipEnt", DbType.String, "I"), ("NroPrdClb", DbType.Double, 1), ("PrdOrdClb", DbType.Double, 0),
                       ("CodFicha_", DbType.String, "FMP1"), ("CodFicPrx", DbType.String, "FMP1"), ("DatProClb", DbType.DateTime, Now.Date.AddDays(7)))
            BD.Inserir("TarefasOts", ("UltAptTrf", DbType.Double, N), ("CodOrdClb", DbType.String, Ordem), ("CodTipTrf", DbType.String, "B"),
                       ("CodPlnPrp", DbType.String, "LUB"), ("RlzPlnMan", DbType.Boolean, False))
        Next
        Dim Lista As New ListView
        Lista.Items.Add(New ListViewItem({"000001", "Paragem anual"}) With {.Tag = Projecto}).Selected = True
        Projectos.ListView = Lista
        Anfitriao.Controls.Add(Lista)
        Anfitriao.Show()
        ' As the main window's start leaves the order picker.
        Principal.SelOTProjecto.Tag = "OTProjecto"
        Janela = New RegProjecto With {.Tag = "AbrirProjecto"}
        Janela.Show()
        Application.DoEvents()
        Janela.TBProjecto.SelectedTab = Janela.TBOT
        Application.DoEvents()
    End Sub

    ''' <summary>An order the project lists, picked again, is shown selected; it is not linked and listed a second time.</summary>
    <Fact>
    Public Sub UmaOrdemJaListadaEscolhidaDeNovoNaoSeRepete()
        BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "MAN017"))
        Dim Listadas As New List(Of String)
        ' The picker fills its list while it opens, after the first look at it.
        Dim Escolher As Action(Of Form) = Nothing, Vezes As Integer = 0
        Escolher = Sub(F)
                       Dim Lista As ListView = DirectCast(F, Param4).LVParam
                       Vezes += 1
                       If Lista.Items.Count = 0 AndAlso Vezes < 25 Then
                           Dim Relogio As New Timer With {.Interval = 200, .Enabled = True}
                           AddHandler Relogio.Tick, Sub()
                                                        Relogio.Dispose()
                                                        Escolher(F)
                                                    End Sub
                           Return
                       End If
                       Listadas.AddRange(Lista.Items.Cast(Of ListViewItem).Select(Function(I) I.Text))
                       For Each Item As ListViewItem In Lista.Items
                           Item.Selected = (Item.Text = Ordens(4))
                       Next
                       F.DialogResult = Windows.Forms.DialogResult.OK
                   End Sub
        Resposta.Responder("Param4") = Escolher
        Janela.IncluirOT.PerformClick()
        Assert.Equal({"Param4:OTProjecto"}, Resposta.Abertas)
        Assert.Contains(Ordens(4), Listadas)
        Assert.Equal(Ordens, Janela.LVOT.Items.Cast(Of ListViewItem).Select(Function(I) CStr(I.Tag)).OrderBy(Function(C) C).ToList())
        Assert.Equal({Ordens(4)}, Janela.LVOT.SelectedItems.Cast(Of ListViewItem).Select(Function(I) CStr(I.Tag)))
        Using DS As DataSet = BD.F.BDSelect("SELECT NroOrdClb FROM Calibra WHERE CodOrdClb = '" & Ordens(4) & "'")
            Assert.Equal(5, CInt(DS.Tables(0).Rows(0)("NroOrdClb")))
        End Using
    End Sub

    ''' <summary>
    ''' Finishing more than eleven orders marks the pending planned tasks of every one of them, not only
    ''' of the eleven the warning lists.
    ''' </summary>
    <Fact>
    Public Sub TerminarMarcaAsTarefasPendentesDeTodasAsOrdens()
        BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "MAN007"))
        Assert.Equal(12, Janela.LVOT.Items.Count)
        For Each Item As ListViewItem In Janela.LVOT.Items
            Item.Selected = True
        Next
        Janela.TerminarMenuItem.PerformClick()
        Using DS As DataSet = BD.F.BDSelect("SELECT CodOrdClb FROM TarefasOts WHERE CodOrdClb LIKE 'PJ" & Projecto & "-%' AND FlgNaoReg IS NULL")
            Assert.Empty(DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R("CodOrdClb"))))
        End Using
    End Sub

    ''' <summary>An order of the project opens while the project's planned time is left empty.</summary>
    <Fact>
    Public Sub UmaOrdemAbreComOTempoPrevistoVazio()
        Janela.TDMPrevisto.Text = ""
        Janela.LVOT.Items(0).Selected = True
        Janela.Abrir.PerformClick()
        Assert.Equal({"RegOT:AbrirOTProjecto"}, Resposta.Abertas)
    End Sub

    ''' <summary>
    ''' In a project that creates its orders, an asset picked that already has an order in the project
    ''' gets no second one; a new asset picked with it gets its order.
    ''' </summary>
    <Fact>
    Public Sub UmObjectoQueJaTemOrdemNoProjectoNaoGanhaOutra()
        ' The rights are taken back at the end, as the other cases grant MAN017 themselves.
        Dim Rotinas As New List(Of String)
        For Each Rotina In {"MAN017", "MAN024"}
            Using DS As DataSet = BD.F.BDSelect("SELECT CodRotAcs FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = '" & Rotina & "'")
                If DS.Tables(0).Rows.Count = 0 Then Rotinas.Add(Rotina)
            End Using
        Next
        For Each Rotina In Rotinas
            BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, Rotina))
        Next
        Dim Novo As String = "PJN" & Projecto
        BD.Inserir("Objectos", ("CodObjeto", DbType.String, Novo), ("DscObjeto", DbType.String, "Bomba"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        ' The asset picker lists assets of a cost centre or a client.
        BD.F.BDActualizar("UPDATE Objectos SET FlgTipEnt = 'I' WHERE CodObjeto = 'PJOBJ'")
        BD.F.BDActualizar("UPDATE TiposProj SET FlgOrdClb = 1 WHERE CodTipPrj = 'P" & (Projecto Mod 10000).ToString("0000") & "'")
        ' As the main window's start leaves the asset picker.
        Principal.SelObjectos.Tag = "Objectos"
        Dim Escolher As Action(Of Form) = Nothing, Vezes As Integer = 0
        Escolher = Sub(F)
                       Dim Seleccao As Param4 = DirectCast(F, Param4), Lista As ListView = Seleccao.LVParam
                       Vezes += 1
                       ' The assets are listed once a node of the picker's tree is chosen and loaded.
                       If Lista.Items.Count = 0 AndAlso Seleccao.TVParam.Nodes.Count <> 0 AndAlso Seleccao.TVParam.SelectedNode Is Nothing Then
                           Seleccao.TVParam.SelectedNode = Seleccao.TVParam.Nodes(0)
                           Seleccao.CarregaDadosMenuItem.PerformClick()
                       End If
                       If Lista.Items.Count = 0 AndAlso Vezes < 25 Then
                           Dim Relogio As New Timer With {.Interval = 200, .Enabled = True}
                           AddHandler Relogio.Tick, Sub()
                                                        Relogio.Dispose()
                                                        Escolher(F)
                                                    End Sub
                           Return
                       End If
                       For Each Item As ListViewItem In Lista.Items
                           Item.Selected = (Item.Text = "PJOBJ" OrElse Item.Text = Novo)
                       Next
                       F.DialogResult = Windows.Forms.DialogResult.OK
                   End Sub
        Resposta.Responder("Param4") = Escolher
        Try
            Using Criar As New RegProjecto With {.Tag = "AbrirProjecto"}
                Criar.Show()
                Application.DoEvents()
                Criar.TBProjecto.SelectedTab = Criar.TBOT
                Application.DoEvents()
                Criar.IncluirOT.PerformClick()
                Assert.Equal({"Param4:Objectos"}, Resposta.Abertas)
                Assert.Equal(13, Criar.LVOT.Items.Count)
            End Using
        Finally
            For Each Rotina In Rotinas
                BD.F.BDActualizar("DELETE FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = '" & Rotina & "'")
            Next
        End Try
        Using DS As DataSet = BD.F.BDSelect("SELECT CodObjeto FROM Calibra WHERE UltPrjeto = " & Projecto)
            Assert.Equal(12, DS.Tables(0).Rows.Cast(Of DataRow).Count(Function(R) CStr(R("CodObjeto")) = "PJOBJ"))
            Assert.Equal(1, DS.Tables(0).Rows.Cast(Of DataRow).Count(Function(R) CStr(R("CodObjeto")) = Novo))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Janela.Dispose()
        Anfitriao.Dispose()
        Resposta.Dispose()
    End Sub
End Class
