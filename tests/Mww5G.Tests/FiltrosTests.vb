''' <summary>
''' The filter dialogs (Conjunto*) of the lists: the condition each builds selects the records the
''' user asked for; an article code typed in the order filter gets its automatic dots.
''' </summary>
<Collection("BaseDados")>
Public Class FiltrosTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Sufixo As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    ''' <summary>An item whose pending purchase covers its minimum is not listed, even after a purchase line without quantities.</summary>
    <Fact>
    Public Sub OsArtigosAbaixoDoMinimoContamAsComprasPendentes()
        Dim Armazem As String = "A" & Sufixo
        Dim Chave As Integer = New Random().Next(100000, 999999)
        BD.Inserir("Artigos", ("CodArtigo", DbType.String, "B" & Sufixo), ("CodArmaze", DbType.String, Armazem), ("SldExsArt", DbType.Double, 0), ("SitMinArt", DbType.Double, 5))
        BD.Inserir("ReqCompra", ("UltReqCmp", DbType.Double, Chave), ("StaPedTrb", DbType.String, "A"))
        For Each Linha In {("A" & Sufixo, CType(Nothing, Object)), ("B" & Sufixo, CObj(10.0))}
            BD.Inserir("ItReqCompra", ("UltReqCmp", DbType.Double, Chave), ("CodTipReg", DbType.String, "M"), ("FlgArmaze", DbType.Boolean, True),
                       ("CodArmaze", DbType.String, Armazem), ("CodArtigo", DbType.String, Linha.Item1), ("QtdArtEnc", DbType.Double, If(Linha.Item2, DBNull.Value)))
        Next
        Using Janela As New ConjuntoMateriais With {.Tag = "Armazem"}
            Janela.LimparFiltro()
            Janela.RegArmazem.CodArmazem = Armazem
            Janela.Condicao = ""
            Janela.ProcurarArtigosAbaixoSituacao()
            Assert.Equal("", Janela.Condicao)
        End Using
    End Sub

    ''' <summary>A request number beyond the Integer range is searched as text.</summary>
    <Fact>
    Public Sub UmNumeroDePedidoMuitoLongoProcuraComoTexto()
        Using Janela As New ConjuntoPedidos With {.Tag = "Param2"}
            Janela.LimparFiltro()
            Janela.NroPedido.Text = "123456789012"
            Janela.ProcurarRegistos()
            Assert.Empty(BD.F.BDSelect("SELECT NroPedTrb FROM PTs WHERE 1 = 1 " & Janela.Condicao).Tables(0).Rows)
        End Using
    End Sub

    ''' <summary>Other lines with none of the three line states ticked: the condition still runs.</summary>
    <Fact>
    Public Sub OsPedidosDeOutrosSemEstadoDeLinhaCorrem()
        Using Janela As New ConjuntoPedidosCmp With {.Tag = "Outros"}
            Janela.LimparFiltro()
            Janela.CBOutroPorReceber.Checked = False
            Janela.CBOutroAtendimento.Checked = False
            Janela.ProcurarRegistos()
        End Using
        With Principal.PedCompra
            BD.F.BDSelect("SELECT ItReqCompra.UltReqCmp FROM ((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                          "LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncSrv = ReqEncCompra.ItmCmpSrv) " & .CondPedidos & .CondPedidosOutros).Dispose()
        End With
        Assert.Empty(Resposta.Erros)
    End Sub

    ''' <summary>Projects not realised in a range of dates are those whose not-realised date falls in it.</summary>
    <Fact>
    Public Sub OsProjectosNaoRealizadosFiltramPelaDataDeNaoRealizacao()
        Dim Chave As Integer = New Random().Next(100000, 999999)
        BD.Inserir("Projectos", ("UltPrjeto", DbType.Double, Chave), ("CodPrjeto", DbType.String, "P" & Sufixo), ("StaPrjeto", DbType.String, "NR"),
                   ("DatProPrj", DbType.DateTime, New Date(2024, 1, 10)), ("DatNaoRel", DbType.DateTime, New Date(2024, 3, 10)))
        Using Janela As New ConjuntoProjectos
            Janela.LimparFiltro()
            Janela.ProjNaoRealizado.Checked = True
            Janela.NaoRealizadoDe.DateValue = New Date(2024, 3, 1).ToShortDateString()
            Janela.NaoRealizadoA.DateValue = New Date(2024, 3, 31).ToShortDateString()
            Janela.ProcurarRegistos()
            Dim Achados = BD.F.BDSelect("SELECT CodPrjeto FROM Projectos " & Janela.Condicao).Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0)))
            Assert.Contains("P" & Sufixo, Achados)
        End Using
    End Sub

    ''' <summary>With automatic dots, an article code typed in the order filter gets its dot after the class length of the parameters.</summary>
    <Fact>
    Public Sub OCodigoDeArtigoNoFiltroDeEncomendasLevaOPontoNaClasse()
        Dim Propriedades As New ObsaRen.Properties With {.Produto = BaseDados.Produto}
        Dim Anterior As Boolean = Propriedades.PontosAutoCodArtigo
        Dim Opcoes As DataRow = BD.F.BDSelect("SELECT CodClasse, CodFamlia, CodSubFml FROM Options").Tables(0).Rows(0)
        Propriedades.PontosAutoCodArtigo = True
        BD.F.BDActualizar("UPDATE Options SET CodClasse = 2, CodFamlia = 3, CodSubFml = 2")
        Try
            Using Janela As New ConjuntoEncomendas
                Janela.Show()
                Janela.CodArtigo.Text = "AB"
                Janela.CodArtigo.SelectionStart = 2
                GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(Janela.CodArtigo, {New KeyEventArgs(Keys.B)})
                Assert.Equal("AB.", Janela.CodArtigo.Text)
            End Using
        Finally
            Propriedades.PontosAutoCodArtigo = Anterior
            BD.F.BDActualizar("UPDATE Options SET CodClasse = " & If(Opcoes.IsNull(0), "NULL", Opcoes(0)) & ", CodFamlia = " & If(Opcoes.IsNull(1), "NULL", Opcoes(1)) &
                              ", CodSubFml = " & If(Opcoes.IsNull(2), "NULL", Opcoes(2)))
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
