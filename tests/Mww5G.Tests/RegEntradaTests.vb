''' <summary>
''' A goods receipt (RegEntrada, opened from the warehouse's movement list, MovArmazem.ListView):
''' stepping between the receipts of the list and confirming an edit with OK.
''' </summary>
<Collection("BaseDados")>
Public Class RegEntradaTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Janela As RegEntrada
    ''' <summary>Stands for the warehouse window holding the movement list.</summary>
    Private ReadOnly Anfitriao As New Form
    Private Shared Seguinte As Integer = 900
    Private ReadOnly Chaves() As Integer = {Seguinte, Seguinte + 1}

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        Seguinte += 2
        Dim Sufixo As String = CStr(Chaves(0))
        BD.Inserir("TipMovimento", ("CodTipMov", DbType.String, "GR" & Sufixo), ("DscTipMov", DbType.String, "Guia de remessa"))
        BD.Inserir("Forneced", ("CodForNcd", DbType.String, "F" & Sufixo), ("NomFtsFcd", DbType.String, "Fornecedor"), ("CodTipEnt", DbType.String, "F"))
        Dim Lista As New ListView
        For i = 0 To 1
            BD.Inserir("Entradas", ("UltEntrda", DbType.Double, Chaves(i)), ("CodArmaze", DbType.String, "A" & Sufixo), ("CodTipMov", DbType.String, "GR" & Sufixo),
                       ("DocEntrda", DbType.String, "DOC" & (i + 1)), ("DatEntrda", DbType.DateTime, Now.Date.AddDays(-1)), ("DscEntrda", DbType.String, "Entrada " & (i + 1)),
                       ("CodForNcd", DbType.String, "F" & Sufixo), ("VlrEntrda", DbType.Double, 0), ("IvaEntrda", DbType.Double, 0), ("VliEntrda", DbType.Double, 0))
            Lista.Items.Add(New ListViewItem({"GR-DOC" & (i + 1), "", "", "", "Entrada " & (i + 1), "0"}) With {.Tag = Chaves(i)})
        Next
        Lista.Items(0).Selected = True
        MovArmazem.ListView = Lista
        Anfitriao.Controls.Add(Lista)
        Anfitriao.Show()
        Janela = New RegEntrada With {.Tag = "AbrirEntrada"}
        Janela.Armazem.Tag = "A" & Sufixo
        Janela.Show()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub OsBotoesDeRegistoPercorremAsEntradasDaLista()
        Assert.Equal("1 / 2", Janela.Registo.Text)
        Assert.Equal("DOC1", Janela.RefDocumento.Text)
        Janela.MoveNext.PerformClick()
        Assert.Equal("2 / 2", Janela.Registo.Text)
        Assert.Equal("DOC2", Janela.RefDocumento.Text)
        Assert.True(MovArmazem.ListView.Items(1).Selected)
        ' At the last receipt MoveNext stays put.
        Janela.MoveNext.PerformClick()
        Assert.Equal("DOC2", Janela.RefDocumento.Text)
        Janela.MoveFirst.PerformClick()
        Assert.Equal("1 / 2", Janela.Registo.Text)
        Assert.Equal("DOC1", Janela.RefDocumento.Text)
    End Sub

    <Fact>
    Public Sub OKGravaAEntradaAlteradaEFecha()
        Janela.MoveLast.PerformClick()
        Janela.DscDocumento.Text = "Recebida"
        Assert.True(Janela.Aplicar.Enabled)
        ' A click on OK takes the focus from the line list (with it, Enter opens the selected line).
        Janela.OK.Focus()
        Janela.OK.PerformClick()
        Assert.Equal(Windows.Forms.DialogResult.OK, Janela.DialogResult)
        Using DS As DataSet = BD.F.BDSelect("SELECT DscEntrda FROM Entradas WHERE UltEntrda = " & Chaves(1))
            Assert.Equal("Recebida", DS.Tables(0).Rows(0)("DscEntrda"))
        End Using
        Assert.Equal("Recebida", MovArmazem.ListView.Items(1).SubItems(4).Text)
    End Sub

    ''' <summary>A consolidated line with part of it returned keeps its received quantity when its cost is changed and saved.</summary>
    <Fact>
    Public Sub ALinhaConsolidadaComDevolucaoGuardaAQuantidadeRecebida()
        Dim Sufixo As String = CStr(Chaves(0)), Movimento As Integer = Chaves(0) * 10
        BD.Inserir("MestreArtigos", ("CodArtigo", DbType.String, "ART" & Sufixo), ("DscArtigo", DbType.String, "Rolamento"), ("UndArtigo", DbType.String, "UN"))
        BD.Inserir("Artigos", ("CodArtigo", DbType.String, "ART" & Sufixo), ("CodArmaze", DbType.String, "A" & Sufixo))
        ' 10 received, 4 of them returned since.
        BD.Inserir("Movimentos", ("UltMovMto", DbType.Double, Movimento), ("CodMovMto", DbType.String, "E"), ("DatMovMto", DbType.DateTime, Now.Date.AddDays(-1)),
                   ("UltEntrda", DbType.Double, Chaves(0)), ("CodArmaze", DbType.String, "A" & Sufixo), ("ItmMovMto", DbType.Double, 1), ("CodArtigo", DbType.String, "ART" & Sufixo),
                   ("QtdMovMto", DbType.Double, 10), ("QtdArtDev", DbType.Double, 4), ("CstMovMto", DbType.Double, 2.5), ("CodTaxIva", DbType.Double, 0),
                   ("ValMovMto", DbType.Double, 15), ("ValIvaMov", DbType.Double, 15), ("ValVliMov", DbType.Double, 0), ("FlgTipEnt", DbType.String, "I"), ("FlgCnsLid", DbType.Boolean, True))
        Janela.MoveNext.PerformClick()
        Janela.MovePrevious.PerformClick()
        Dim Mostrada As String = Nothing
        Resposta.Responder("RegEntradaArtigo") = Sub(J)
                                                     Dim Linha = DirectCast(J, RegEntradaArtigo)
                                                     Mostrada = Linha.QtdArtigo.Text
                                                     Linha.CustoArtigo.Focus()
                                                     Linha.CustoArtigo.Text = "3"
                                                     Linha.OK.PerformClick()
                                                 End Sub
        Janela.LVArtigos.Items(0).Selected = True
        Janela.AbrirArtigo()
        Assert.Contains("RegEntradaArtigo:AbrirEntradaArtigo", Resposta.Abertas)
        Assert.Equal(6.0, CDbl(Mostrada))
        Using DS As DataSet = BD.F.BDSelect("SELECT QtdMovMto, CstMovMto FROM Movimentos WHERE UltMovMto = " & Movimento)
            Assert.Equal(3.0, CDbl(DS.Tables(0).Rows(0)("CstMovMto")))
            Assert.Equal(10.0, CDbl(DS.Tables(0).Rows(0)("QtdMovMto")))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Janela.Dispose()
        Anfitriao.Dispose()
        Resposta.Dispose()
    End Sub
End Class
