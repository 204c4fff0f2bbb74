''' <summary>
''' Lists that showed the wrong rows: the transport notes searched by a number (a decimal matched
''' another note, a long number stopped the search) and the transfers listed as blocking a deletion
''' (a transfer with no destination warehouse showed its own code in that column); the changes of a
''' maintenance sheet (RegAlteracoesLista) when one of them is a task with no plan code; the maintenance
''' requests saved grouped by state (their window lost the grouping when activated); the contracts of an
''' object for a user signed in for a cost centre (the centre's contract of another object was listed); the
''' pending tasks (TrfPendentes) of an asset whose code begins another's (placed on the other asset in the main list).
''' </summary>
<Collection("BaseDados")>
Public Class ListasTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    <Fact>
    Public Sub AsGuiasProcuradasPorNumeroSaoSoAsDesseNumero()
        For Each Nro In {12, 13}
            BD.Inserir("GuiasTransporte", ("UltGuiTrm", DbType.Double, Nro), ("DatGuiTrm", DbType.DateTime, Now), ("MatricObj", DbType.String, "AA-00-BB"))
        Next
        Using Janela As New GuiasTransporte
            Janela.Show()
            Application.DoEvents()
            Dim Procurar = Function(Texto As String)
                               Janela.ProcurarPor.Text = Texto
                               Janela.ProcurarPor.ForeColor = Color.Black
                               Janela.ProcurarGuiasTransporte()
                               Return Janela.LVGuiasTransporte.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray()
                           End Function
            Assert.Equal({"000012"}, Procurar("12"))
            Assert.Empty(Procurar(12.5.ToString()))
            Assert.Empty(Procurar("99999999999"))
        End Using
        Assert.Empty(Resposta.Erros)
    End Sub

    <Fact>
    Public Sub UmaTransferenciaSemArmazemDeDestinoTemEssaColunaVazia()
        Dim DS As New DataSet
        With DS.Tables.Add()
            For Each Coluna In {"CodTrfcia", "CodTipMov", "DocTrfcia", "CodArz02_", "DscArmaze", "CodFunCnr", "NomFunCnr", "DscTrfcia"}
                .Columns.Add(Coluna, GetType(String))
            Next
            .Columns.Add("UltTrfcia", GetType(Integer))
            .Columns.Add("DatTrfcia", GetType(Date))
            .Columns.Add("FlgCnsLid", GetType(Boolean))
            .Rows.Add("TR1", Nothing, Nothing, Nothing, Nothing, "ADMIN", "Administrador", "Sem destino", 1, Now, False)
        End With
        Using Janela As New ApagarRegisto With {.Tag = "TransferenciasArmazem", .DS = DS}
            Janela.Show()
            Application.DoEvents()
            Assert.Equal({"TR1", ""}, {Janela.LVErro.Items(0).Text, Janela.LVErro.Items(0).SubItems(2).Text})
        End Using
    End Sub

    <Fact>
    Public Sub AsAlteracoesDeUmaFichaComUmaTarefaSemPlanoSaoTodasListadas()
        For Each Linha In {("", "DscFicha_", "Bomba", "Bomba nova"), ("TU", "DscTarefa", "Ver", "Rever")}
            BD.Inserir("LogAuditFichasDet", ("UltAptLog", DbType.Double, 41005), ("CodTipTbl", DbType.String, Linha.Item1), ("CodPlnMan", DbType.String, ""),
                       ("CodCampo", DbType.String, Linha.Item2), ("CodTipReg", DbType.String, "T"), ("ValorAnt", DbType.String, Linha.Item3), ("ValorNovo", DbType.String, Linha.Item4))
        Next
        Using Janela As New RegAlteracoesLista With {.CodRegisto = 41005, .Tabela = "FMP", .Observacoes = ""}
            Janela.Show()
            Application.DoEvents()
            Assert.Equal({"DscFicha_=Bomba nova", "DscTarefa=Rever"}, Janela.LVAlteracoes.Items.Cast(Of ListViewItem).Select(Function(I) I.Text & "=" & I.SubItems(3).Text).OrderBy(Function(S) S).ToArray())
        End Using
    End Sub

    ''' <summary>The maintenance requests, saved grouped by their state, are so grouped when their window is activated.</summary>
    <Fact>
    Public Sub OsPedidosAgrupadosPorEstadoFicamAgrupadosAoActivarAJanela()
        Dim Propriedades As New ObsaRen.Properties With {.Produto = BaseDados.Produto}
        Dim Antes = Propriedades.PedidosManReg, Agora = Propriedades.PedidosManReg
        Agora.EstadoPedido = True
        Agora.GrupoPed = ObsaRen.PedidosManReg.Grupo.Estado
        Propriedades.PedidosManReg = Agora
        Try
            With PedManutenção
                .Show()
                GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(PedManutenção, {EventArgs.Empty})
                Assert.Equal("EstadoPedido", .LVPedidos.AlwaysGroupByColumn?.AspectName)
                .Hide()
            End With
        Finally
            Propriedades.PedidosManReg = Antes
        End Try
    End Sub

    <Fact>
    Public Sub OsContratosDeUmObjectoSaoSoOsDesseObjecto()
        Dim Chave As Integer = New Random().Next(100000, 999000)
        For Each C In {(Chave, "O1" & Chave), (Chave + 1, "O2" & Chave)}
            BD.Inserir("Contratos", ("UltCodCon", DbType.Double, C.Item1), ("CodContra", DbType.String, "C" & C.Item1), ("CodTipEnt", DbType.String, "I"),
                       ("CodCenCst", DbType.String, "CC" & Chave), ("FlgContra", DbType.Boolean, True))
            BD.Inserir("ContratosObj", ("UltCodCon", DbType.Double, C.Item1), ("CodObjeto", DbType.String, C.Item2))
        Next
        Principal.LoginEntidade.Tag = "CenCusto" : Principal.LoginEntidade.CodeText = "CC" & Chave
        Try
            Using Janela As New Param2 With {.Tag = "Contratos", .CodObjecto = "O1" & Chave}
                Janela.Show()
                Application.DoEvents()
                Assert.Equal({"C" & Chave}, Janela.LVParam.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray())
            End Using
        Finally
            Principal.LoginEntidade.Tag = Nothing : Principal.LoginEntidade.CodeText = Nothing
        End Try
    End Sub

    ''' <summary>The pending tasks of an asset whose code begins another one's are placed on that asset in the main list.</summary>
    <Fact>
    Public Sub AsTarefasDeUmObjectoFicamNaSuaPosicaoDaLista()
        Dim Lista As New ListView
        For Each Codigo In {"A10", "A1"}
            Lista.Items.Add(Codigo)
        Next
        Principal.ListView = Lista
        Using Anfitriao As New Form, Janela As New TrfPendentes
            Anfitriao.Controls.Add(Lista)
            Janela.CodObjecto.Tag = "A1"
            Janela.VerificarObjecto()
            Assert.StartsWith("2 / ", Janela.Registo.Text)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
