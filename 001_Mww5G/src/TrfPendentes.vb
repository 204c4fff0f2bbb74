Imports System.Linq
Imports system.io
Imports ObsaRen

Public Class TrfPendentes

    ' Declaração de Variáveis
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New [Properties] With {.Produto = Principal.Produto}
    Private ReadOnly CSTarefas As New ListViewSorter
    Private ReadOnly FConjuntoTrfPendentes As New ConjuntoTrfPendentes
    Private ReadOnly TarefasBiblio As New List(Of TarefaBiblio)
    Private Idioma As Integer = 2 'Português 
    Private Node As TreeNode
    ''' <summary>
    ''' Reg is the zero-based position of the current asset in the main list, or among its tree
    ''' siblings. TotalReg is the count of that list or sibling set.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    Private Texto As String = String.Empty
    Private CarregamentoTarefa As String = String.Empty
    Private RegObjecto As Functions.Objecto
    Private SelObjecto As String
    Private TVSelNode As New TreeNode
    ''' <summary>
    ''' CondImprimir is in report formula syntax and is rebuilt by each load path. The filter text
    ''' is shown on the printed report.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty ' Condição para o Sql
    Public Shared FiltroTarefas As String = String.Empty ' Filtro
    Public OrdemImprimir As New Functions.OrdemImp ' Ordem de impressão

    ' Inicialização do Form
    Public Sub New()

        ' Esta chamada é requerida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização depois da chamada de InitializeComponent  
        With ImageList
            ' Images are added in key order "0" to "8", so each key equals its index. The tree
            ' uses indices 0, 5 and 7.
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.NormaMat)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
        End With

    End Sub

#Region "Subs_Functions_Private"

    ' Keyboard Shortcuts
    Private Sub TrfPendentes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' With KeyPreview on, Escape closes a dialog-shown form whatever control has focus.
        If e.KeyCode = Keys.Escape Then DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub TrfPendentes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Idioma = Propriedades.Idioma
        With Funções
            LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TrfPendentes)
            Text = .LoadString("F2540") 'Tarefas Pendentes

            ' ToolStrip, StatusBar 
            OTNova.Text = .LoadString("F1699") 'Nova OT
            Excluir.Text = .LoadString("F0089") 'Excluir
            Imprimir.Text = .LoadString("F0074") 'Imprimir
            Ver.Text = .LoadString("F0508") 'Ver
            VerTarefas.Text = .LoadString("F0284") 'Tarefas
            MoveFirst.Text = .LoadString("F0186") 'Primeiro Registo
            MovePrevious.Text = .LoadString("F0187") ' Registo Anterior
            MoveNext.Text = .LoadString("F0188") ' Registo Seguinte
            MoveLast.Text = .LoadString("F0189") ' Último Registo
            Conjunto.Text = .LoadString("F0190") ' Conjunto
            LimparFiltro.Text = .LoadString("F0002") 'Limpar Filtro

            ' Objectos, Tarefas, Observações            
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            LBTarefa.Text = .LoadString("F0284") + ":" ' Tarefas 
            LBObservacoes.Text = .LoadString("F0134") + ":" ' Observações

            ' Menu de Contexto   
            CarregaDadosMenuItem.Text = .LoadString("F0420") 'Carregar Dados
            ExpandirMenuItem.Text = .LoadString("F0308") 'Expandir Tudo
            OTNovaMenuItem.Text = .LoadString("F1699") 'Nova OT
            ExcluirMenuItem.Text = .LoadString("F0089") 'Excluir
            ImprimirMenuItem.Text = .LoadString("F0074") 'Imprimir 
            VerMenuItem.Text = .LoadString("F0508") 'Ver
            VerTarefasMenuItem.Text = .LoadString("F0284") 'Tarefas
            ConjuntoMenuItem.Text = .LoadString("F0190") ' Conjunto
            LimparFiltroMenuItem.Text = .LoadString("F0002") 'Limpar Filtro
        End With

        ' Carrega os Tipos Planos de Trabalho
        With TVTipoTrabalho
            ' Nodes(0).Expand needs CarregarTiposTrabalho to return a root node.
            .Nodes.Clear() : .Nodes.Add(Funções.CarregarTiposTrabalho) : .Sort() : .Nodes(0).Expand()
        End With

        ' Define os Cabeçalhos das ListViews
        With LVTarefas

            'Começa por limpar a ListView
            .Clear() : .Alignment = ListViewAlignment.Left : .View = View.Details

            ' Tarefas Pendentes 
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 80, HorizontalAlignment.Left) 'Objecto
            ' Column order is fixed. ColumnClick maps indices 0–4 to print fields, and lookups
            ' read the OT code from subitem 1.
            .Columns.Add(Funções.LoadString("F0050"), 150, HorizontalAlignment.Left) 'Nº OT
            .Columns.Add(Funções.LoadString("F1934"), 150, HorizontalAlignment.Left) 'Plano de Manutenção
            .Columns.Add(Funções.LoadString("F0095"), 140, HorizontalAlignment.Left) 'Estado
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left) 'Data de Execução

            ' Classificação                    
            CSTarefas.SortColumn = 0 : CSTarefas.Data = False : CSTarefas.Numeric = False
            CSTarefas.Order = SortOrder.Ascending : .ListViewItemSorter = CSTarefas ' Ordem Ascendente
            .Sort()

            ' Mostrar qual a coluna ordenada
            .SetSortIcon(CSTarefas.SortColumn, CType(CSTarefas.Order, ListViewExtensions.SortOrder))

        End With
        Funções.RedimListView(LVTarefas)

        ' Limpar a Ordem de impressão
        OrdemImprimir.Tabela = "Calibra"
        OrdemImprimir.Campo = "CodObjeto"

        ' Define a largura mínima dos painéis dos Split Container
        SCTrfPendentes.Panel1MinSize = 200
        SCTrfPendentes.Panel2MinSize = 200
        ' The task and notes panel starts hidden and is toggled by Ver > Tarefas.
        SCTarefas1.Panel2Collapsed = True

        ' Carrega...
        AbrirObjecto()

    End Sub

    Private Sub TrfPendentes_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Funções.RedimListView(LVTarefas)
    End Sub

    ' Menu de Contexto
    Private Sub CarregaDadosMenuItem_Click(sender As Object, e As EventArgs) Handles CarregaDadosMenuItem.Click
        ' TVSelNode starts as a new detached node, but from here on it can be Nothing when no node
        ' is selected.
        TVSelNode = TVTipoTrabalho.SelectedNode ' Node onde foi efectuado o click com o botão direito
        CarregarTipoTrabalho() ' Carrega os dados paara esse plano
    End Sub
    Private Sub CMTarefas_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles CMTarefas.Opening, CMTipoTrabalho.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        Dim CM As ContextMenuStrip = TryCast(sender, ContextMenuStrip)
        With CM
            NoRato = True
            .Show(MousePosition.X, MousePosition.Y)
            NoRato = False
        End With
    End Sub

    ' Parâmetros de Acesso
    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus
        SelObjecto = CodObjecto.Name ' Define o objecto para validar o Focus
        Texto = CodObjecto.Text ' Guarda o texto da TextBox para a reposição caso o utilizador não altere o Parâmetro
    End Sub
    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        ' Verifica se o Utilizador quer Carregar o Objecto 
        If e.KeyCode = Keys.Enter Then
            ' Emptying Texto makes LostFocus treat the text as changed, so Enter reloads the asset
            ' even if the text was not edited. Moving focus to the list fires that LostFocus.
            Texto = "" : CarregamentoTarefa = "Objecto" : LVTarefas.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto() ' Selecionar por Árvore
        End If
    End Sub
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        ' Verifica se foi alterada a caixa de texto
        If CodObjecto.Text = "" Then
            ' An emptied box gets back the text saved on GotFocus and nothing is reloaded.
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            ' Verifica se o Objecto existe
            If CodObjecto.Tag <> "" Then
                ' Verifica se a Pesquisa é ...
                If CodObjecto.Text.StartsWith(CStr(CodObjecto.Tag)) = False Then
                    ' Tag holds the search start. Text that no longer begins with it starts a new
                    ' search from the typed text.
                    CodObjecto.Tag = CodObjecto.Text ' Ainda não existe, procurar o seguinte                
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text ' Começar a procurar o Objecto
            End If

            ' Carrega o 1º Objecto na Lista Seguinte
            CarregamentoTarefa = "Objecto" : VerificarObjecto()
        End If
    End Sub
    Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged
        ' Any edit that breaks the prefix clears Tag, so the next LostFocus searches from the new
        ' text.
        If CodObjecto.Tag IsNot Nothing Then If CodObjecto.Text.StartsWith(CStr(CodObjecto.Tag)) = False Then CodObjecto.Tag = ""
    End Sub
    Private Sub Conjunto_Click(sender As Object, e As EventArgs) Handles ConjuntoMenuItem.Click, Conjunto.Click
        CarregarConjunto()
    End Sub
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        If LVTarefas.SelectedItems.Count <> 0 Then
            ' Verificar o Acesso Informático
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR022", True) Then
                ExcluirTarefas() ' Excluir as Tarefas
            End If
        Else
            MsgBox(Funções.LoadString("F4448"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não tem nada Seleccionado   
        End If
    End Sub
    Private Sub ExpandirMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandirMenuItem.Click
        If TVTipoTrabalho.SelectedNode IsNot Nothing Then
            Cursor = Cursors.WaitCursor : TVTipoTrabalho.SelectedNode.ExpandAll() : Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        If LVTarefas.Items.Count <> 0 Then
            ImprimirTarefas() ' Imprimir Tarefas
        Else
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2548", "F2547")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ' Não existem Tarefas
        End If       
    End Sub

    ' Limpar o Filtro
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False
        CarregamentoTarefa = "Objecto" 'Carrega Objectos e Tarefas
        CondImprimir = "" : FiltroTarefas = "" ' Reinicia o Filtro para a impressão   

        ' Volta a carregar o Objecto
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text + " - " + .Items(Reg).SubItems(1).Text, "")
                CodObjecto.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, SystemColors.WindowText)
                MoveFirst.Enabled = (.Items.Count <> 0) : MoveLast.Enabled = (.Items.Count <> 0)
                MoveNext.Enabled = (.Items.Count <> 0) : MovePrevious.Enabled = (.Items.Count <> 0)
                Registo.Enabled = (.Items.Count <> 0)
            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj
                CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.ForeColor, SystemColors.WindowText)

                MoveFirst.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0) : MoveLast.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MoveNext.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0) : MovePrevious.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                Registo.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
            End With

        End If
        ' CarregamentoTarefa is "Objecto" here, so this reloads the asset's tasks with the filter
        ' removed.
        CarregarObjecto(CodObjecto.Tag)
    End Sub

    ' Click no Cabeçalho da LV
    Private Sub LVTarefas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVTarefas.ColumnClick
        Select Case e.Column ' Tabela e Campo que serve de ordem de impressão
            Case 0 ' Objecto
                CSTarefas.Data = False : CSTarefas.Numeric = False
                OrdemImprimir.Tabela = "Calibra" : OrdemImprimir.Campo = "CodObjeto"
            Case 1 'Nro OT
                CSTarefas.Data = False : CSTarefas.Numeric = False
                OrdemImprimir.Tabela = "Calibra" : OrdemImprimir.Campo = "CodOrdClb"
            Case 2 ' Planos de Trabalho
                CSTarefas.Data = False : CSTarefas.Numeric = False
                OrdemImprimir.Tabela = "Biblioteca" : OrdemImprimir.Campo = "CodPlnMan"
            Case 3 ' Estado
                CSTarefas.Data = False : CSTarefas.Numeric = False
                OrdemImprimir.Tabela = "TarefasOts" : OrdemImprimir.Campo = "Estado"
            Case 4 ' Data da OT 
                ' Column 4 holds formatted date and time text, so the sorter is told to compare it
                ' as dates.
                CSTarefas.Data = True : CSTarefas.Numeric = False
                OrdemImprimir.Tabela = "Calibra" : OrdemImprimir.Campo = "Data"
        End Select
        ' Verifica se já está classificada por essa Coluna
        If e.Column = CSTarefas.SortColumn Then
            ' Reverter a Ordem de Classificação                    
            CSTarefas.Order = If(CSTarefas.Order = SortOrder.Ascending,
                             SortOrder.Descending, SortOrder.Ascending)
            ' Reverter a Ordem de Impressão
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder,
                                    CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            ' Definir a coluna de classificação
            CSTarefas.SortColumn = e.Column : CSTarefas.Order = SortOrder.Ascending
            ' Definir a ordem de impressão
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' Efectua a classificação e muda o sinal
        With LVTarefas
            .ListViewItemSorter = CSTarefas : .Sort() : .SetSortIcon(CSTarefas.SortColumn, CType(CSTarefas.Order, ListViewExtensions.SortOrder))
        End With
    End Sub
    Private Sub LVTarefas_GotFocus(sender As Object, e As EventArgs) Handles LVTarefas.GotFocus
        SelObjecto = LVTarefas.Name
    End Sub
    Private Sub LVTarefas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVTarefas.SelectedIndexChanged
        ' Verifica quantos Objectos existe
        If LVTarefas.SelectedItems.Count = 1 Then

            ' Procura na dataset a informação sobre Plano de Manutenção            
            Dim TrfBiblio As TarefaBiblio = TarefasBiblio.FirstOrDefault(
                Function(X) X.CodIntPrp = LVTarefas.SelectedItems(0).Tag _
                  And LVTarefas.SelectedItems(0).SubItems(1).Text.StartsWith(X.CodOrdClb))

            If TrfBiblio IsNot Nothing Then
                Tarefa.Text = TrfBiblio.TxtPlnMan : Observacoes.Text = TrfBiblio.ObsPlnMan
                ' This keeps the work type tree pointing at the selected task's OT type.
                SeleccionarTipoTrabalho(TrfBiblio.CodOrdClb)
            End If
        Else
            Tarefa.Text = "" : Observacoes.Text = ""
        End If
    End Sub

    ' Actualização do Estado
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        If Reg <> 0 Then
            Reg = 0
            LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False

            ' Carrega o Primeiro Registo
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True : .Items(Reg).Focused = True : .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Tree navigation moves among the siblings of the selected asset. It needs a
                    ' selected node with a parent, which AbrirObjecto and VerificarObjecto only
                    ' allow at Level <> 0.
                    Node = .SelectedNode.Parent.Nodes(Reg) ' Carrega o nivel anterior para saber o nó onde efectou o Click direito
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg) : .SelectedNode.EnsureVisible()
                    ' The tree selection is moved before loading because the asset code is read
                    ' from the new SelectedNode.Tag.
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            ' Reg is zero-based. For example, Reg 0 of 12 shows "1 / 12".
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If    
    End Sub
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        ' TotalReg - 1 is the last valid index. At either end the buttons only beep.
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False

            ' Carrega o Ultimo Registo
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True : .Items(Reg).Focused = True : .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg) ' Carrega o nivel anterior para saber o nó onde efectou o Click direito
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg) : .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        If Reg <> TotalReg - 1 Then
            Reg += 1 : LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False

            ' Carrega o Registo Seguinte
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True : .Items(Reg).Focused = True : .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg) ' Carrega o nivel anterior para saber o nó onde efectou o Click direito
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg) : .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If                
    End Sub
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        If Reg <> 0 Then
            Reg -= 1 : LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False

            ' Carrega o Registo Anterior
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True : .Items(Reg).Focused = True : .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg) ' O Child ou seja o Equal do Pai
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg) : .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ' Parâmetros de Acesso
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto() ' Selecionar por Árvore
    End Sub
    Private Sub Objecto_GotFocus(sender As Object, e As EventArgs) Handles Objecto.GotFocus
        SelObjecto = Objecto.Name
    End Sub
    Private Sub Observacoes_GotFocus(sender As Object, e As EventArgs) Handles Observacoes.GotFocus
        SelObjecto = Observacoes.Name
    End Sub

    ' Ver
    Private Sub OTNova_Click(sender As Object, e As EventArgs) Handles OTNovaMenuItem.Click, OTNova.Click

        Dim cArrayAcessos As New List(Of Functions.Acesso) : Dim Result As Boolean = False

        If LVTarefas.SelectedItems.Count <> 0 Then
            cArrayAcessos.Add(New Functions.Acesso With {.CodAcesso = "PAR022"})
            cArrayAcessos.Add(New Functions.Acesso With {.CodAcesso = "PAR003"})
            Funções.VerificarAcessos(Principal.Utilizador, cArrayAcessos, Result)
            If Result Then
                ' FirstOrDefault cannot return Nothing here, as both codes were added just above.
                ' With PAR022 granted but PAR003 refused, nothing is done and no message is shown.
                If cArrayAcessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR022").ResAcesso Then ' Plano de Trabalho  
                    If cArrayAcessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR003").ResAcesso Then ' Tarefas Pendentes  
                        NovaOT() ' Criar uma Nova OT com as Tarefas Seleccionadas
                    End If
                Else
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' Não tem acesso
                End If
            Else
                ' When Result comes back False the user is offered the RenovarPosto dialog instead
                ' of the access messages.
                If MsgBox(Funções.LoadString("F5089"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Dim FRnvPst As New RenovarPosto() With {.Produto = Principal.Produto, .Funcionario = Principal.Utilizador}
                    FRnvPst.ShowDialog()
                End If                
            End If
        Else
            MsgBox(Funções.LoadString("F4448"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' Não tem nada Seleccionado
        End If
    End Sub
    Private Sub SCTarefas1_MouseUp(sender As Object, e As MouseEventArgs) Handles SCTarefas1.MouseUp
        VerificarFocus()
    End Sub
    Private Sub SCTarefas1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SCTarefas1.SplitterMoved
        Funções.RedimListView(LVTarefas)
    End Sub
    Private Sub SCTarefas2_MouseUp(sender As Object, e As MouseEventArgs) Handles SCTarefas2.MouseUp
        VerificarFocus()
    End Sub
    Private Sub SCTarefas2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SCTarefas2.SplitterMoved
        Funções.RedimListView(LVTarefas)
    End Sub
    Private Sub SCTrfPendentes_MouseUp(sender As Object, e As MouseEventArgs) Handles SCTrfPendentes.MouseUp
        VerificarFocus()
    End Sub
    Private Sub SCTrfPendentes_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SCTrfPendentes.SplitterMoved
        Funções.RedimListView(LVTarefas)
    End Sub
    Private Sub Tarefa_GotFocus(sender As Object, e As EventArgs) Handles Tarefa.GotFocus
        SelObjecto = Tarefa.Name
    End Sub
    Private Sub TVTipoTrabalho_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TVTipoTrabalho.AfterCollapse
        If e.Node.Level <> 0 Then 'Só os Elementos do 1º e 2º Nivel
            ' Index 5 is the closed folder and 7 the open folder, by the order of the constructor.
            ' Root nodes keep their own image.
            e.Node.ImageIndex = 5 : e.Node.SelectedImageIndex = 5
        End If
    End Sub
    Private Sub TVTipoTrabalho_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles TVTipoTrabalho.AfterExpand
        If e.Node.Level <> 0 Then 'Só os Elementos do 1º e 2º Nivel
            e.Node.ImageIndex = 7 : e.Node.SelectedImageIndex = 7
        End If
    End Sub
    Private Sub TVTipoTrabalho_GotFocus(sender As Object, e As EventArgs) Handles TVTipoTrabalho.GotFocus
        SelObjecto = TVTipoTrabalho.Name
    End Sub
    Private Sub TVTipoTrabalho_MouseUp(sender As Object, e As MouseEventArgs) Handles TVTipoTrabalho.MouseUp
        ' Possibilitar o botão direito
        TVTipoTrabalho.SelectedNode = TVTipoTrabalho.GetNodeAt(e.X, e.Y)
    End Sub
    Private Sub Ver_Click(sender As Object, e As EventArgs) Handles Ver.Click
        Ver.ShowDropDown() ' Activar o Dropdown
    End Sub
    Private Sub VerTarefas_Click(sender As Object, e As EventArgs) Handles VerTarefasMenuItem.Click, VerTarefas.Click
        If VerTarefas.Checked Then

            VerTarefas.Checked = False : VerTarefasMenuItem.Checked = False
            SCTarefas1.Panel2Collapsed = True

        Else

            VerTarefas.Checked = True : VerTarefasMenuItem.Checked = True
            SCTarefas1.Panel2Collapsed = False

        End If
    End Sub    

#End Region

#Region "Subs_Functions_Public_Shared"

    ' Abrir Objecto
    Public Sub AbrirObjecto()

        CarregamentoTarefa = "Objecto" ' Carrega Objectos e Tarefas

        ' Carrega o Objecto
        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                ' Verifica Quantos são (Total de Registos)
                TotalReg = .Items.Count

                ' Confirmar que existem registos
                If TotalReg <> 0 Then

                    ' Verificar se existe Objecto na ListView
                    If .SelectedItems.Count <> 0 Then
                        ' Verifica qual o objecto que está actualmente seleccionado
                        Reg = .SelectedItems(0).Index ' Coloca em memória qual o primeiro Objecto na Lista
                    Else
                        ' Selecionar o 1.º da Lista
                        .Items(Reg).Selected = True : .Items(Reg).Focused = True : .Items(Reg).EnsureVisible()
                    End If

                    ' Mostra o Indicador
                    Registo.Text = (Reg + 1) & " / " & TotalReg

                    ' Carrega o 1º Objecto na Lista Seguinte
                    CarregarObjecto(.Items(Reg).Text)

                Else

                    ' Coloca a Caixa de Texto Vazia
                    CodObjecto.Tag = "" : CodObjecto.Text = "" : CodObjecto.ForeColor = SystemColors.WindowText
                    ' Limpa a Lista Seguinte
                    LVTarefas.Items.Clear() : TarefasBiblio.Clear() : StatusLabel.Text = ""
                    'Limpa o Regist
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False : MoveLast.Enabled = False
                    MoveNext.Enabled = False : MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    TotalReg = .SelectedNode.Parent.Nodes.Count ' Carrega o total da árvore de Objectos
                Else
                    ' If nothing below the root is selected, navigation uses the root's children.
                    ' If the root has none, TotalReg keeps its previous value (0 on first open)
                    ' and the branch below empties the screen.
                    If .Nodes(0).Nodes.Count <> 0 Then
                        TotalReg = .Nodes(0).Nodes.Count ' Carrega no caso de estar em Localizaçãoo Geográfica
                    End If
                End If

                If TotalReg <> 0 Then

                    ' Verificar se existe Objecto na ListView
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode : Reg = .SelectedNode.Index 'Coloca o 1º nó da Arvore
                    Else
                        ' Reg is 0 on first open, so the first child of the root is selected.
                        .SelectedNode = .Nodes(0).Nodes(Reg) : .SelectedNode.EnsureVisible() : Node = .SelectedNode ' Selecionar o 1º                         
                    End If

                    ' Mostra o Indicador
                    Registo.Text = (Reg + 1) & " / " & TotalReg

                    ' Carrega o 1º Objecto na Lista Seguinte
                    CarregarObjecto(.SelectedNode.Tag)

                Else

                    ' Coloca a Caixa de Texto Vazia
                    CodObjecto.Tag = "" : CodObjecto.Text = "" : CodObjecto.ForeColor = SystemColors.WindowText
                    ' Limpa a Lista Seguinte
                    LVTarefas.Items.Clear() : TarefasBiblio.Clear()
                    'Limpa o Regist
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False : MoveLast.Enabled = False
                    MoveNext.Enabled = False : MovePrevious.Enabled = False
                    Registo.Enabled = False

                End If

            End With

        End If

    End Sub

    ' Carregar pelo Conjunto
    Public Sub CarregarConjunto()
        Dim CondAdd As String = String.Empty
        ' Nothing changes if the conjunto dialog is cancelled.
        If FConjuntoTrfPendentes.ShowDialog = DialogResult.OK Then

            ' Limpar a ListView e o Objecto
            LVTarefas.Items.Clear() : CodObjecto.Tag = "" : CodObjecto.Text = "" : CodObjecto.ForeColor = SystemColors.WindowText
            CarregamentoTarefa = "Conjunto" ' Carrega Objectos e Tarefas   

            ' Modo de visualização
            If Principal.ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    CondAdd = "WHERE FlgActivo = True AND ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondAdd = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                End If
                ' Condição para o Report
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "

            ElseIf Principal.ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    CondAdd = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondAdd = "WHERE FlgActivo = 1 "
                End If
                ' Condição para o Report
                CondImprimir = "AND {Objectos.FlgActivo} = True "

            ElseIf Principal.ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    CondAdd = "WHERE FlgActivo = True AND ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondAdd = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                End If
                ' Condição para o Report
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "

            End If

            ' Entidade
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

                ' This covers the cost centre itself plus codes under CodeText + ".". ToChildTree
                ' builds the SQL LIKE pattern and ToChildTreePrint builds the report version.
                CondAdd += "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText + ".").ToChildTree & "') "
                ' Condição para o Report
                CondImprimir += "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText + ".").ToChildTreePrint & "') "

            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

                CondAdd += "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                ' Condição para o Report
                CondImprimir += "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

            Else

                ' With no LoginEntidade, a user linked to entities sees only assets of their cost
                ' centres ("I"), their clients ("E"), or either ("A").
                If Principal.Utilizador.NroEntidades <> 0 Then
                    If Principal.Utilizador.TipoEntidade = "I" Then
                        CondAdd += "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        ' Condição para o Report
                        CondImprimir += "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                        CondAdd += "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        ' Condição para o Report
                        CondImprimir += "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                        CondAdd += "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " &
                                    "OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        ' Condição para o Report
                        CondImprimir += "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR " &
                                        "{ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    End If
                End If
            End If

            ' Sistema
            If Principal.Utilizador.NroSistemas <> 0 Then
                CondAdd += "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ' Condição para o Report
                CondImprimir += "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            End If
            ' Condição e Filtro
            CondAdd = "AND Calibra.CodObjeto IN (SELECT CodObjeto FROM Objectos " + CondAdd + ") " + FConjuntoTrfPendentes.CondTrfPendentes
            CondImprimir += FConjuntoTrfPendentes.CondImpTrfPendentes
            ' Filtro para o Report
            FiltroTarefas = FConjuntoTrfPendentes.FiltroTrfPendentes

            CarregarTarefas(CondAdd) ' Carrega as Tarefas Pendentes com o Filtro

            ' Verifica se tem alguma tarefa selecionada
            If LVTarefas.SelectedItems.Count <> 0 Then
                ' CarregamentoTarefa is "Conjunto" here, so this only shows the first selected
                ' task's asset in the text box and does not reload the tasks.
                CarregarObjecto(LVTarefas.SelectedItems(0).Text)
            End If

            ' Activa e Desactiva Botões
            LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
            ' A conjunto spans many assets, so record navigation is turned off until Limpar Filtro
            ' returns to one asset.
            MoveFirst.Enabled = False : MoveLast.Enabled = False
            MoveNext.Enabled = False : MovePrevious.Enabled = False
            Registo.Enabled = False
        End If

    End Sub

    ' Carrega os dados de Objecto
    Public Sub CarregarObjecto(Objecto As String)

        With RegObjecto
            .CodObjecto = Objecto

            ' Carrega o Objecto por Entidade           
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
           
            CodObjecto.Tag = .CodObjecto ' Coloca o Código do Objecto na Caixa de Texto
            CodObjecto.Text = .Texto.ToUpper ' Carrega no Controle de Navegação o Objecto
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' CarregamentoTarefa decides what follows the asset change. "Objecto" reloads that
            ' asset's tasks, and "TipoTrabalho" re-runs the tree filter for it. "" and "Conjunto"
            ' only update the text box, which keeps the list already loaded.
            If CarregamentoTarefa = "Objecto" Then
                ' Verificar se o Objecto está vazio
                If CodObjecto.Tag <> "" Then
                    ' Definir o Critério e o Filtro
                    CondImprimir = "AND {Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                    FiltroTarefas = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2542", "F2541")) & ": " & CodObjecto.Text
                End If
                ' Carregar as Tarefas Pendentes            
                CarregarTarefas("AND Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' ")

            ElseIf CarregamentoTarefa = "TipoTrabalho" Then

                CarregarTipoTrabalho()

            End If

        End With

    End Sub

    ' Carrega as Tarefas Pendentes
    Public Sub CarregarTarefas(Condicao As String)

        Dim sSql As String = String.Empty
        Dim CmdAdd1 As String = String.Empty ' Pesquisa na BD

        Dim CSItem As New List(Of ListViewItem)
        Dim Dta As String = String.Empty

        ' Carrega os planos de trabalho que falta fazer
        Me.Cursor = Cursors.WaitCursor : LVTarefas.Items.Clear()
        ' The sorter is removed during loading so AddRange does not sort item by item. It is
        ' restored and applied once at the end.
        LVTarefas.ListViewItemSorter = Nothing
        LVTarefas.BeginUpdate() ' Colocar a ListView em Pausa 
        TarefasBiblio.Clear() : Tarefa.Text = "" : Observacoes.Text = ""
        ' DoEvents lets the cleared list and status bar repaint before the query blocks the form.
        StatusLabel.Text = "" : Application.DoEvents()

        ' Recupera o valor do Estado
        If Propriedades.MotorBD = "JET" Then
            ' A task is pending when it is not done, or when it is done without a conforming
            ' result (ResPlnMan null or False). It must also not be set aside (FlgNaoReg) and must
            ' be active. JET compares with True/False, SQL with 1/0. Any other MotorBD adds no
            ' pending rule.
            CmdAdd1 = "AND (TarefasOts.RlzPlnMan IS NULL OR TarefasOts.RlzPlnMan = False " &
                            "OR (TarefasOts.RlzPlnMan = True AND (TarefasOts.ResPlnMan IS NULL OR TarefasOts.ResPlnMan = False))) " &
                      "AND (TarefasOts.FlgNaoReg IS NULL OR TarefasOts.FlgNaoReg = False) " &
                      "AND TarefasOts.FlgActivo = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            CmdAdd1 = "AND (TarefasOts.RlzPlnMan IS NULL OR TarefasOts.RlzPlnMan = 0 " &
                            "OR (TarefasOts.RlzPlnMan = 1 AND (TarefasOts.ResPlnMan IS NULL OR TarefasOts.ResPlnMan = 0))) " &
                      "AND (TarefasOts.FlgNaoReg IS NULL OR TarefasOts.FlgNaoReg = 0) " &
                      "AND TarefasOts.FlgActivo = 1 "
        End If

        'Adiciona no comando Sql a Condição do Filtro
        sSql = "SELECT TarefasOts.UltAptTrf, Calibra.CodObjeto, TarefasOts.CodOrdClb, Calibra.DscOrdClb, Calibra.StaOrdClb, " &
                "TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, " & DscParam.DscBiblioteca(Idioma) & ", TarefasOts.CodPlnPrp, TarefasOts.DscPlnPrp, " & DscParam.TrfOT(Idioma) & ", TarefasOts.ObsPlnMan, TarefasOts.RlzPlnMan, TarefasOts.ResPlnMan, " &
                "Calibra.DatFimClb, Calibra.DatNaoRel " &
                "FROM (((TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) LEFT JOIN TipTrabalho ON " &
                "Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                "WHERE Calibra.StaOrdClb IN ('TM', 'HI', 'NR') " & CmdAdd1 & Condicao

        Using DS As DataSet = Funções.BDSelect(sSql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Wrk As DataRow In DS.Tables(0).Rows
                        ' Objecto        
                        Dim CSbItm As New ListViewItem() With {.Tag = Wrk("UltAptTrf")} ' Código Interno Principal
                        ' The list is sorted after loading, so items are matched to these entries
                        ' by key, not by position. The key is UltAptTrf (also the item Tag) plus
                        ' the OT code that starts subitem 1.
                        Dim T As New TarefaBiblio() With {.CodIntPrp = CType(Wrk("UltAptTrf"), Integer)} ' Tarefa

                        CSbItm.Text = If(Not Wrk.IsNull("CodObjeto"), Wrk("CodObjeto"), "")

                        ' Nº OT
                        Dta = "" ' Nº OT
                        If Not Wrk.IsNull("CodOrdClb") AndAlso Wrk("CodOrdClb") <> "" Then
                            ' For example, CodOrdClb "0457" and DscOrdClb "Revisão" give "0457 -
                            ' Revisão". The lookups later test that this text starts with "0457",
                            ' so the OT code must stay first in column 1.
                            Dta = Wrk("CodOrdClb") & If(Not Wrk.IsNull("DscOrdClb") AndAlso Wrk("DscOrdClb") <> "", " - " & Wrk("DscOrdClb"), "")
                            T.CodOrdClb = Wrk("CodOrdClb")
                        End If
                        CSbItm.SubItems.Add(Dta)

                        ' Planos de Trabalho
                        Dta = ""
                        ' "B" tasks take their code and description from Biblioteca, and "P" tasks
                        ' from the OT's own plan fields. Any other type leaves the column empty.
                        If Not Wrk.IsNull("CodTipPrp") AndAlso Wrk("CodTipPrp").ToString.ToUpper = "B" Then
                            If Not Wrk.IsNull("CodPlnMan") AndAlso Wrk("CodPlnMan") <> "" Then
                                Dta = Wrk("CodPlnMan") & DscParam.DscBiblioteca(Wrk, Idioma, True)
                            End If
                        ElseIf Not Wrk.IsNull("CodTipPrp") AndAlso Wrk("CodTipPrp").ToString.ToUpper = "P" Then
                            If Not Wrk.IsNull("CodPlnPrp") AndAlso Wrk("CodPlnPrp") <> "" Then
                                Dta = Wrk("CodPlnPrp") & If(Not Wrk.IsNull("DscPlnPrp") AndAlso Wrk("DscPlnPrp") <> "", " - " & Wrk("DscPlnPrp"), "")
                            End If
                        End If
                        CSbItm.SubItems.Add(Dta)

                        ' Estado
                        Dta = ""
                        ' Tasks done with a conforming result are excluded by the query, so only
                        ' these two states reach the column.
                        If Wrk.IsNull("RlzPlnMan") OrElse Wrk("RlzPlnMan") = False Then
                            Dta = Funções.LoadString("F2349") 'Tarefa por Fazer
                        ElseIf Wrk.IsNull("ResPlnMan") OrElse Wrk("ResPlnMan") = False Then
                            Dta = Funções.LoadString("F2539") + " - " + Funções.LoadString("F4438") ' Em Conformidade
                        End If
                        CSbItm.SubItems.Add(Dta)

                        ' Data
                        If Not Wrk.IsNull("StaOrdClb") AndAlso (Wrk("StaOrdClb").ToString.ToUpper = "TM" OrElse Wrk("StaOrdClb").ToString.ToUpper = "HI") Then
                            ' Carrega o Estado da OT = Task Manager e Mostra na Data o FimClb 
                            CSbItm.SubItems.Add(If(Wrk.IsNull("DatFimClb"), "", CType(Wrk("DatFimClb"), Date).ToString(Propriedades.DateFormat + " HH:mm")))
                        ElseIf Not Wrk.IsNull("StaOrdClb") AndAlso Wrk("StaOrdClb").ToString.ToUpper = "NR" Then
                            ' Carrega o Estado = Não Realizada [NR] e Mostra na Data a DatNaoRel (Data e Hora da Activação) 
                            CSbItm.SubItems.Add(If(Wrk.IsNull("DatNaoRel"), "", CType(Wrk("DatNaoRel"), Date).ToString(Propriedades.DateFormat + " HH:mm")))
                        Else
                            CSbItm.SubItems.Add("") ' Por Fazer e Inspecção
                        End If

                        ' Adiciona o Elemento à ListView                
                        CSItem.Add(CSbItm)

                        ' Tarefa Biblioteca                   
                        T.TxtPlnMan = DscParam.TrfOT(Wrk, Idioma, False)

                        ' Observação 
                        T.ObsPlnMan = If(Not Wrk.IsNull("ObsPlnMan"), Wrk("ObsPlnMan"), "")

                        ' Adiciona á lista
                        TarefasBiblio.Add(T)
                    Next

                    ' Adiciona ao ListView
                    LVTarefas.Items.AddRange(CSItem.ToArray)

                Catch ex As Exception
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message : .ShowDialog()
                    End With
                End Try
            End If
            ' Limpa o DataSet
            DS.Clear()
        End Using

        With LVTarefas

            ' Para ordenar da forma correcta
            .ListViewItemSorter = CSTarefas : .Sort() : .EndUpdate() ' Ressuscitar a ListView

            ' Selecting the first item after sorting fires SelectedIndexChanged, which fills the
            ' detail boxes.
            If .Items.Count <> 0 Then .Items(0).Selected = True : .Items(0).Focused = True
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2540"), "") 'TarefasPendentes

            .Focus() : .Select()
        End With

        ' Adapta o tamanho da coluna da ListView ao form
        Funções.RedimListView(LVTarefas) : Me.Cursor = Cursors.Default

    End Sub

    ' Carregar Tipo de Trabalho
    Public Sub CarregarTipoTrabalho()

        ' Verifica se é o primeiro registo
        Dim CmdAdd1 As String = String.Empty

        ' Seleccionou bem (deverá ser portanto um nível 1 ou 2)
        If TVSelNode IsNot Nothing Then

            ' CarregamentoTarefa is cleared before VerificarObjecto below. VerificarObjecto ends
            ' by calling CarregarObjecto, and with "TipoTrabalho" still set that call would come
            ' back into this method. With "" it only refreshes the asset text box.
            CarregamentoTarefa = "" ' Não carrega nem ojectos nem tarefas de novo 
            FiltroTarefas = "" ' Limpar o Filtro

            ' Adiciona no comando Sql a Condição do Filtro
            If String.IsNullOrEmpty(CodObjecto.Tag) = False Then
                CmdAdd1 = "AND Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                ' Condição e filtro para o Report
                CondImprimir = "AND {Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                FiltroTarefas = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2542", "F2541")) & ": " & CodObjecto.Text
            Else
                ' With no asset, all tasks are shown, but only those whose OT has a non-empty
                ' asset code.
                CmdAdd1 = "AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' "
                CondImprimir = "AND NOT IsNull({Calibra.CodObjeto}) AND {Calibra.CodObjeto} <> '' "
            End If

            ' Seleccionou o 1º nível (Tipos de Planos de Trabalho)
            With TVSelNode
                If .Level = 1 Then
                    CmdAdd1 += "AND TipTrabalho.CodTipMan = '" & Funções.FixString(CStr(.Tag)) & "' " ' Condição para o Report
                    CondImprimir += "AND {TipTrabalho.CodTipMan} = '" & Funções.FixString(CStr(.Tag)) & "' "
                    FiltroTarefas += System.Environment.NewLine + Funções.LoadString("F1091") + " " + .Text ' Tipos Planos de Trabalho                
                End If
                'Seleccionou o 2º nível (Tipos de Trabalho)
                If .Level = 2 Then
                    ' The conjunto dialog is reset and pre-filled with this work type, so opening
                    ' Conjunto next starts from it.
                    FConjuntoTrfPendentes.LimparFiltro() ' Limpar todas as variáveis que Existem no ConjuntoTrfPendentes
                    ' Adiciona no Conjunto de Acessos o tipo de Trabalho e apresenta-o no Text Box
                    FConjuntoTrfPendentes.CodTipoTrabalho.Tag = .Tag : FConjuntoTrfPendentes.CodTipoTrabalho.Text = .Text
                    ' Adiciona a Condição do Query
                    CmdAdd1 += "AND Calibra.CodTipTrb = '" & Funções.FixString(CStr(.Tag)) & "' "
                    ' Condição e filtro para o Report
                    CondImprimir += "AND {Calibra.CodTipTrb} = '" & Funções.FixString(CStr(.Tag)) & "' "
                    FiltroTarefas += System.Environment.NewLine + Funções.LoadString("F0640") + " " + .Text ' Tipo de Trabalho   
                End If
            End With
            ' Confirmar que tem filtro seleccionado
            If String.IsNullOrEmpty(FiltroTarefas) Then FiltroTarefas = Funções.LoadString("F2544") ' Todos os Planos de Trabalho

            ' Carrega as Tarefas Pendentes
            CarregarTarefas(CmdAdd1)
            VerificarObjecto() ' Reposiciona correctamente o Registo

            ' Activa e Desactiva Todos os Botões de navegação            
            LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
            ' Carrega as Tarefas
            CarregamentoTarefa = "TipoTrabalho"

        Else
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ' Por favor, seleccione um  Tipo de Trabalho         
        End If

    End Sub

    ' Excluir Tarefas   
    Public Sub ExcluirTarefas()

        With LVTarefas

            Dim mIndex As Integer

            ' Questão se Deseja Colocar as Tarefas Como Fechadas
            If MsgBox(Funções.LoadString("F4449"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                ' Guardo o Item para Seleccioná-lo depois da Impressão de Listagem
                mIndex = .SelectedItems(0).Index

                ' Each selected task is looked up and updated on its own. A task with no
                ' TarefaBiblio entry, or whose update fails, stays in the list.
                For Each FWrk As ListViewItem In .SelectedItems

                    ' Procura na dataset a informação sobre Plano de Manutenção            
                    Dim TrfBiblio As TarefaBiblio = TarefasBiblio.FirstOrDefault(
                        Function(X) X.CodIntPrp = FWrk.Tag _
                          And FWrk.SubItems(1).Text.StartsWith(X.CodOrdClb))

                    If TrfBiblio IsNot Nothing Then
                        ' Activar as Tarefas Não Realizadas para que saiam das Tarefas Pendentes
                        Dim ListaParam(0) As Functions.Param
                        ' Setting FlgNaoReg to True puts the task outside the pending rule of
                        ' CarregarTarefas, so it will not return on reload. The list item is
                        ' removed only when the update reports success.
                        ListaParam(0).Campo = "FlgNaoReg" : ListaParam(0).Tipo = DbType.Boolean
                        ListaParam(0).Valor = True

                        ' Efectuar as alterações  
                        If Funções.BDActualizar("TarefasOts", ListaParam, "UltAptTrf = " & TrfBiblio.CodIntPrp & " AND CodOrdClb = '" & Funções.FixString(TrfBiblio.CodOrdClb) & "'") Then
                            .Items.Remove(FWrk) ' Remove o item na ListView
                        End If
                    End If

                Next

                If .Items.Count <> 0 Then
                    ' This keeps the selection near the removed rows. For example, with 5 items
                    ' and index 4 removed, 4 remain and index 3 is selected.
                    If .Items.Count <= mIndex Then mIndex = .Items.Count - 1 ' Se estiver a apagar o ultimo item seleccionar o item anterior
                    .Items(mIndex).Selected = True : .Items(mIndex).Focused = True : .Items(mIndex).EnsureVisible()
                End If

                StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2540"), "") 'TarefasPendentes
            End If

            .Select() : .Focus()
        End With

    End Sub

    ' Imprimir Tarefas
    Public Sub ImprimirTarefas()
        ' CondImprimir and FiltroTarefas are Shared, so every open TrfPendentes shares one print
        ' condition and filter text.
        Dim FImp As New Imprimir() With {.Tag = "TrfPendentes", .Condição = CondImprimir, .Filtro = FiltroTarefas, .OrdImprimir = OrdemImprimir}
        FImp.ShowDialog()
    End Sub

    ' Nova OT
    Public Sub NovaOT()
                
        ' A new OT may only be made from tasks of one asset (item text, column 0). With two assets
        ' selected the count is 2 and the F4450/F4451 message is shown instead.
        If LVTarefas.SelectedItems.Cast(Of ListViewItem).GroupBy(Function(X) X.Text).Count = 1 Then

            Dim FNOT As New RegOT With {.Tag = "IncluirOTTrfPendente"}
            With FNOT
                ' After the check above this loop runs exactly once, giving the single asset code.
                For Each CodObjecto As String In LVTarefas.SelectedItems.Cast(Of ListViewItem).GroupBy(Function(X) New With {Key X.Text}).Select(Function(X) X.Key.Text).ToList
                    .CodObjecto.Tag = CodObjecto
                Next
                ' Carregar as Tarefas Seleccionadas
                For Each FWrk As ListViewItem In LVTarefas.SelectedItems

                    ' Procura na dataset a informação sobre Plano de Manutenção            
                    Dim TrfBiblio As TarefaBiblio = TarefasBiblio.FirstOrDefault(
                           Function(X) X.CodIntPrp = FWrk.Tag _
                              And FWrk.SubItems(1).Text.StartsWith(X.CodOrdClb))

                    If TrfBiblio IsNot Nothing Then
                        .LinkTarefas.Add(New RegOT.LinkTrfPendentes() With {.CodIntTrf = TrfBiblio.CodIntPrp, .CodOrdClb = TrfBiblio.CodOrdClb})
                    End If
                Next
            End With

            ' Exibir o Form
            If FNOT.ShowDialog = DialogResult.OK Then

                With LVTarefas

                    Dim mIndex As Integer = .SelectedItems(0).Index

                    'Guardar os valores em memória
                    For Each FWrk As ListViewItem In .SelectedItems

                        ' Procura na dataset a informação sobre Plano de Manutenção            
                        Dim TrfBiblio As TarefaBiblio = TarefasBiblio.FirstOrDefault(
                            Function(X) X.CodIntPrp = FWrk.Tag _
                              And FWrk.SubItems(1).Text.StartsWith(X.CodOrdClb))

                        If TrfBiblio IsNot Nothing Then
                            ' Activar as Tarefas Não Realizadas para que saiam das Tarefas Pendentes
                            Dim ListaParam(0) As Functions.Param
                            ListaParam(0).Campo = "FlgNaoReg" : ListaParam(0).Tipo = DbType.Boolean
                            ListaParam(0).Valor = True

                            ' Efectuar as alterações  
                            If Funções.BDActualizar("TarefasOts", ListaParam, "UltAptTrf = " & TrfBiblio.CodIntPrp & " AND CodOrdClb = '" & Funções.FixString(TrfBiblio.CodOrdClb) & "'") Then
                                .Items.Remove(FWrk) ' Remove o item na ListView
                            End If
                        End If
                    Next

                    If .Items.Count <> 0 Then
                        If .Items.Count <= mIndex Then mIndex = .Items.Count - 1 'Se estiver a apagar o último item seleccionar o anterior
                        .Items(mIndex).Selected = True : .Items(mIndex).Focused = True : .Items(mIndex).EnsureVisible()
                    End If

                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2540"), "") 'Tarefas Pendentes

                End With

            End If

        Else

            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4451", "F4450")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            'Problema     "Não pode incluir uma OT só com as Tarefas Selecionadas. Não é possível Seleccionar tarefas de Objectos Diferentes."

        End If

        LVTarefas.Select() : LVTarefas.Focus()

    End Sub

    ' Selecionar o Objecto
    Public Sub SeleccionarObjecto()

        ' Executa a pesquiza
        With Principal.SelObjectos
            .MultiObjectos = False ' Não apresenta o multi objecto
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A result of OK is taken to mean one asset is selected in the search list.
                CarregarObjecto(.LVParam.SelectedItems(0).Text)
                ' Verifica o objecto para posicionar o “Registo”
                VerificarObjecto()
            End If
        End With

    End Sub

    ' Selecionar o Tipo de Trabalho de uma OT
    Public Sub SeleccionarTipoTrabalho(CodOT As String)

        ' Array para a pesquisa
        Dim CodTipTrb As String = String.Empty
        Dim CodTipMan As String = String.Empty
        Dim sSql As String = String.Empty

        Dim Flag As Boolean = False

        sSql = "SELECT Calibra.CodTipTrb, TipTrabalho.CodTipMan " &
                    "FROM (Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                    "WHERE Calibra.CodOrdClb = '" & Funções.FixString(CodOT) & "'"

        ' Executa o comando SQL
        Using DS As DataSet = Funções.BDSelect(sSql)

            ' Verifica se tem algum registo
            If DS.Tables.Count <> 0 AndAlso
                DS.Tables(0).Rows.Count <> 0 Then

                ' Lê o Primeiro Registo
                Try
                    CodTipTrb = If(Not DS.Tables(0).Rows(0).IsNull("CodTipTrb"), DS.Tables(0).Rows(0)("CodTipTrb"), "")
                    CodTipMan = If(Not DS.Tables(0).Rows(0).IsNull("CodTipMan"), DS.Tables(0).Rows(0)("CodTipMan"), "")
                Catch ex As Exception  'Erro
                End Try

            End If

            ' Limpar o DataSet
            DS.Clear()
        End Using

        ' If the OT has no work type or maintenance type, the tree selection is not changed. This
        ' only moves the selection and loads nothing.
        If CodTipMan <> "" And CodTipTrb <> "" Then
            ' Procurar no Node se o Nó já está carregado
            If TVTipoTrabalho.SelectedNode IsNot Nothing AndAlso TVTipoTrabalho.SelectedNode.Level = 2 AndAlso TVTipoTrabalho.SelectedNode.Tag = CodTipTrb AndAlso
                TVTipoTrabalho.SelectedNode.Parent.Tag = CodTipMan Then
                Flag = True
            End If

            ' Não está selecionado na Tree View
            If Flag = False Then
                ' The tree is walked root, maintenance type, work type. First throws when either
                ' is missing, and the catch then leaves the root selected.
                Try
                    ' Sempre que Entrar seleciona o Equipamento em Blaco
                    TVTipoTrabalho.SelectedNode = TVTipoTrabalho.Nodes(0)
                    ' Procura na Tree View a Classe e o Tipo de Trabalho
                    TVTipoTrabalho.SelectedNode = TVTipoTrabalho.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(X) X.Tag = CodTipMan)
                    TVTipoTrabalho.SelectedNode = TVTipoTrabalho.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(X) X.Tag = CodTipTrb)
                Catch ex As Exception
                    ' Não encontrou a Classe e o Tipo de Trabalho
                    TVTipoTrabalho.SelectedNode = TVTipoTrabalho.Nodes(0)
                End Try
            End If
        End If

    End Sub

    ' Verifica qual o Botão que foi clicada para efecturar o Focus
    Public Sub VerificarFocus()
        ' Dragging a splitter can leave focus on the SplitContainer. This returns it to the last
        ' control recorded by the GotFocus handlers.
        If SelObjecto = Objecto.Name Then
            ActiveControl = Objecto
        ElseIf SelObjecto = CodObjecto.Name Then
            ActiveControl = CodObjecto
        ElseIf SelObjecto = TVTipoTrabalho.Name Then
            ActiveControl = TVTipoTrabalho
        ElseIf SelObjecto = LVTarefas.Name Then
            ActiveControl = LVTarefas
        ElseIf SelObjecto = Tarefa.Name Then
            ActiveControl = Tarefa
        ElseIf SelObjecto = Observacoes.Name Then
            ActiveControl = Observacoes
        End If
    End Sub     

    ' Verifica o Objecto para o encontrar na lista, reposicionando o “Registo”
    Public Sub VerificarObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then

                    ' This matches the first item whose text equals the given code, ignoring
                    ' case.
                    Dim Obj As ListViewItem = .Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) String.Equals(X.Text, CStr(CodObjecto.Tag), StringComparison.OrdinalIgnoreCase))

                    ' If the asset is not in the main list, navigation is disabled and Limpar
                    ' Filtro stays on so the user can return to the list.
                    If Obj Is Nothing Then ' Apaga-se a si própria
                        MoveFirst.Enabled = False : MoveLast.Enabled = False
                        MoveNext.Enabled = False : MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Obj.Index ' Em vez de colocar em memória o 1º da lista coloca o selecionado
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .Items(Reg).Selected = True : .Items(Reg).Focused = True ' Seleccionar o item na ListView
                        MoveFirst.Enabled = True : MoveLast.Enabled = True
                        MoveNext.Enabled = True : MovePrevious.Enabled = True
                        Registo.Enabled = True
                        ' Verifica se já deve activar o botão de limpar os parametros
                        If CarregamentoTarefa = "Objecto" Then LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
                End If

            End With
            ' Carrega os Objectos
            CarregarObjecto(CodObjecto.Tag)

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj
                If .Nodes(0).Nodes.Count <> 0 Then

                    Dim Obj As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CStr(CodObjecto.Tag)) ' Procurar Tags no Pai

                    If Obj Is Nothing Then ' Apaga-se a si própria
                        MoveFirst.Enabled = False : MoveLast.Enabled = False
                        MoveNext.Enabled = False : MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
                    Else
                        ' Define os parametros para o Select the Code
                        Reg = Obj.Index ' Em vez de colocar em memória o 1º da lista 
                        ' In tree mode the count is taken from the found node's siblings. In list
                        ' mode TotalReg keeps the value set by AbrirObjecto.
                        TotalReg = Obj.Parent.Nodes.Count 'Colocar o valor do total de filhos com o Objecto encontrado

                        ' Reposiciona o Apontador
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        ' Seleccionar o item na ListView
                        .SelectedNode = Obj : .SelectedNode.EnsureVisible()
                        MoveFirst.Enabled = True : MoveLast.Enabled = True
                        MoveNext.Enabled = True : MovePrevious.Enabled = True
                        Registo.Enabled = True
                        ' Verifica se já deve activar o botão de limpar os parametros
                        If CarregamentoTarefa = "Objecto" Then LimparFiltro.Enabled = False : LimparFiltroMenuItem.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
                End If

                ' Carrega as Ocorrências
                CarregarObjecto(CStr(CodObjecto.Tag))

            End With

        End If

    End Sub

#End Region

#Region "Public, Class"

    ''' <summary>
    ''' This holds one pending task's text and notes, keyed by CodIntPrp (UltAptTrf) and CodOrdClb.
    ''' CodIntPrp is -1 until a row is loaded.
    ''' </summary>
    Public Class TarefaBiblio
        Public Property CodOrdClb As String
        Public Property CodIntPrp As Integer = -1
        Public Property ObsPlnMan As String
        Public Property TxtPlnMan As String
    End Class

#End Region

End Class
