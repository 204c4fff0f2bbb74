' Provides a modal filter dialog for orders. It collects a date range, the order type, reference,
' two user codes, a description, lookup codes (responsible, supplier, delivery place, payment
' terms, article, cost centre, rubric) and status checkboxes. Each lookup TextBox keeps its
' resolved code in Tag and a display text in Text; the LostFocus, TextChanged, Seleccionar* and
' Carregar* methods work together to keep the two in step. ProcurarRegistos validates the dates
' and resolves any pending codes. It then builds two parallel filters: Condição, a SQL fragment
' copied to Principal.CondEncomenda, and Principal.CondImpEncomenda, a report version in
' {Table.Field} form. It also fills Principal's FEncomendaParam and FEncomendaValor lists and the
' FEncomenda summary text, then closes the dialog with OK.
Imports ObsaRen

Public Class ConjuntoEncomendas

    '*** Objecto Parametrização Encomenda ***
    Private EncParam As New EncomendasParam
    '*** Objecto Funções ***
    Private Funções As New Functions
    '*** Objecto Parametrizações Materiais ***
    Private MateriaisParam As New MateriaisParam
    '*** Objecto Parametrizações ***
    Private Parametros As New Parametros
    '*** Objecto Propriedades ***
    Private Propriedades As New Properties

    '*** Objecto de leitura de registos (Artigo) ***
    Private RegArtigo As Functions.Artigo
    '*** Objecto de leitura de registos (Centro de Custo) ***
    Private RegCentroCusto As New Parametros.CentroCusto
    '*** Objecto de leitura de registos (Condições de Pagamento) ***
    Private RegCondPagamento As New Parametros.CondPagamento
    '*** Objecto de leitura de registos (Fornecedor) ***
    Private RegFornecedor As Functions.Fornecedor
    '*** Objecto de leitura de registos (Local de Entrega) ***
    Private RegLocalEntrega As New Parametros.LocalEntrega
    '*** Objecto de leitura de registos (Responsável) ***
    Private RegResponsavel As New Parametros.Funcionario
    '*** Objecto de leitura de registos (Rubrica) ***
    Private RegRubrica As New Parametros.Rubrica
    '*** Objecto de leitura de registos (Tipo de Encomenda) ***
    Private RegTipoEncomenda As New Parametros.TipoEncomenda

    '*** Variável de posição do 1º separador ***
    Private NClasse As Integer = 0
    '*** Variável de posição do 2º separador ***
    Private NFamilia As Integer = 0
    '*** Variável de posição do 3º separador ***
    Private NSubFamilia As Integer = 0

    '*** Condição de filtro ***
    Public Condição As String = String.Empty

    ''' <summary>
    ''' Escape closes the dialog with Cancel, leaving Condição and all of Principal's filter values
    ''' as the last successful search left them. Being a form-level KeyDown, it sees keys from child
    ''' controls only if KeyPreview is enabled.
    ''' </summary>
    Private Sub ConjuntoEncomendas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '*** Retorna o resultado da janela ***
        If e.KeyCode = Keys.Escape Then
            ' Assigning DialogResult on a modal form closes it and returns this value from
            ' ShowDialog.
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Runs on each load. It copies the current product into the three helper objects before
    ''' anything reads parametrization, loads the order and materials settings, applies localized
    ''' texts by resource key and computes the article-code separator positions used by
    ''' CodArtigo_KeyUp.
    ''' </summary>
    Private Sub ConjuntoEncomendas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*** Variáveis produto ***
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        '*** Carrega Parametrização Encomendas ***
        EncParam = Propriedades.EncomendaParam
        '*** Carrega Parametrização Materiais ***
        MateriaisParam = Propriedades.MateriaisParam
        '*** Carrega idioma ***
        With Funções
            '*** Ícone do formulário ***
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Text = .LoadString("F2779")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            '*** Tipo de Data ***
            With CBData
                ' Tag keeps the previous SelectedIndex so that refilling the items on a later load
                ' preserves the user's date-type choice. On the first load the index is -1, so the
                ' combo defaults to index 1. Index 0 filters on DatRqcEnc and index 1 on DatNcdEnc
                ' in ProcurarRegistos, so the order of the two Add calls matters.
                .Tag = .SelectedIndex
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2780"))
                .Items.Add(Funções.LoadString("F2706"))
                ' Tag is an Object, so this comparison is late-bound. A Tag of -1 means there was
                ' no previous selection.
                .SelectedIndex = If(.Tag = -1, 1, .Tag)
            End With
            '*** Texto labels ***
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            TipoEncomenda.Text = .LoadString("F2788")
            LBRefEncomenda.Text = .LoadString("F2789") & ":"
            ' Uses the configured caption for user code 01 when one exists. When it is empty, the
            ' caption becomes the localized generic label followed by " 01:".
            LBCodEnc01.Text = If(EncParam.CodEnc01 <> "", EncParam.CodEnc01 & ":", Funções.LoadString("F0711") & " " & "01" & ":")
            ' Same rule for user code 02, falling back to the generic label followed by " 02:".
            LBCodEnc02.Text = If(EncParam.CodEnc02 <> "", EncParam.CodEnc02 & ":", Funções.LoadString("F0711") & " " & "02" & ":")
            LBDscEncomenda.Text = .LoadString("F2781") & ":"
            Responsavel.Text = .LoadString("F0908")
            Fornecedor.Text = .LoadString("F0013")
            LocalEntrega.Text = .LoadString("F2703")
            CondPagamento.Text = .LoadString("F2704")
            Artigo.Text = .LoadString("F0045")
            CenCusto.Text = .LoadString("F0052")
            Rubrica.Text = .LoadString("F0054")
            GBEstadoEncomenda.Text = .LoadString("F2782")
            EncPreparacao.Text = .LoadString("F5125")
            EncPreparadas.Text = .LoadString("F2699")
            EncEmitida.Text = .LoadString("F2700")
            EncRecPar.Text = .LoadString("F2701")
            EncRecTotal.Text = .LoadString("F2702")
            EncAnulada.Text = .LoadString("F4071")
        End With
        '*** Posição dos separadores ***
        If Propriedades.PontosAutoCodArtigo Then
            '*** Obter a posição dos separadores ***
            NClasse = MateriaisParam.NroCodClasse
            ' Each position is the caret index just after a segment, counting the dots inserted
            ' before it. For example, NroCodClasse=2, NroCodFamilia=3 and NroCodSubFamilia=2 give
            ' NClasse=2, NFamilia=2+1+3=6 and NSubFamilia=6+1+2=9. When PontosAutoCodArtigo is
            ' off, all three stay 0 and KeyUp does nothing.
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If
    End Sub

    ''' <summary>
    ''' Opens the article picker and then returns focus to the code box; the GotFocus handler then
    ''' selects its text.
    ''' </summary>
    Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        SeleccionarCentroCusto()
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Shared GotFocus for all lookup code boxes. Selecting all the text lets a newly typed code
    ''' replace the old one instead of being appended to it.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodTipoEncomenda.GotFocus, CodFornecedor.GotFocus, CodCondPagamento.GotFocus, CodLocalEntrega.GotFocus, CodResponsavel.GotFocus, CodRubrica.GotFocus, CodCenCusto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter submits the whole filter straight from this box, and F4 opens the article picker.
    ''' Other keys pass through to normal typing.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Artigos ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarArtigo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typing a dot clears Tag, so the LostFocus handler takes the whole typed text as the new code
    ''' instead of keeping a previously resolved one.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        If e.KeyChar = "." Then
            CodArtigo.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Auto-inserts the segment dots while the user types an article code. With NClasse=2, typing
    ''' "AB" leaves the caret at 2 at the end of the text, so the text becomes "AB."; typing "CDE"
    ''' then reaches position 6 (NFamilia) and gives "AB.CDE.".
    ''' </summary>
    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        If Propriedades.PontosAutoCodArtigo Then
            ' Backspace and the arrow keys are excluded so that deleting a dot or moving the caret
            ' does not immediately insert it again.
            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
                '*** Se detectada deslocação do cursor para o fim do 1º separador coloca mais um '.' ***
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' Assigning Text moves the caret back to the start and raises TextChanged,
                    ' hence the caret is moved to the end on the next line.
                    CodArtigo.Text += "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    ' Leaving after one insertion matters when a segment length is 0. With
                    ' NroCodFamilia=0, NFamilia equals NClasse+1, which the caret now matches, and
                    ' a second dot would otherwise be added.
                    Exit Sub
                End If
                '*** Se detectada deslocação do cursor para o fim do 2º separador coloca mais um '.' ***
                If CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text += "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    Exit Sub
                End If
                '*** Se detectada deslocação do cursor para o fim do 3º separador coloca mais um '.' ***
                If CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text += "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides which code Tag holds before resolving. Empty text clears it. If the text still
    ''' starts with Tag, the resolved code is kept and CarregarArtigo finds it already loaded, so no
    ''' lookup is repeated. Otherwise the typed text becomes the code: Tag "A1" with text "B2" gives
    ''' Tag "B2".
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        '*** Definir Tag ***
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                CodArtigo.Tag = CodArtigo.Text
            End If
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If
        '*** Formatar Campos ***
        CarregarArtigo()
    End Sub

    ''' <summary>
    ''' Shared invalidation for all lookup boxes: once the text no longer starts with the stored
    ''' code, Tag is cleared so the code is resolved again from the text. Tag is Nothing until first
    ''' assigned, hence the guard. The Carregar* methods set Tag before Text, so this check compares
    ''' the new text against the newly resolved code.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodTipoEncomenda.TextChanged, CodFornecedor.TextChanged, CodCondPagamento.TextChanged, CodLocalEntrega.TextChanged, CodResponsavel.TextChanged, CodRubrica.TextChanged, CodCenCusto.TextChanged
        Dim TB As TextBox = CType(sender, TextBox)
        '*** Verificar se o conteúdo do TextBox corresponde ao Tag ***
        If TB.Tag IsNot Nothing Then
            If Not TB.Text.StartsWith(TB.Tag) Then
                TB.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the cost-centre picker.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Centro de Custo ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarCentroCusto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' As with articles, typing a dot clears Tag so the next LostFocus takes the full typed text as
    ''' the cost-centre code.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If e.KeyChar = "." Then
            CodCenCusto.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus, then resolves the cost centre and rewrites the box
    ''' text.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        '*** Definir Tag ***
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        '*** Formatar Campos ***
        CarregarCentroCusto()
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the payment-terms picker.
    ''' </summary>
    Private Sub CodCondPagamento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCondPagamento.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Condições de Pagamento ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarCondPagamento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus, then resolves the payment terms.
    ''' </summary>
    Private Sub CodCondPagamento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCondPagamento.LostFocus
        '*** Definir Tag ***
        If CodCondPagamento.Text = "" Then
            CodCondPagamento.Tag = ""
        ElseIf CodCondPagamento.Tag <> "" Then
            If Not CodCondPagamento.Text.StartsWith(CodCondPagamento.Tag) Then
                CodCondPagamento.Tag = CodCondPagamento.Text
            End If
        Else
            CodCondPagamento.Tag = CodCondPagamento.Text
        End If
        '*** Formatar Campos ***
        CarregarCondPagamento()
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the supplier picker.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Fornecedores ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarFornecedor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus, then resolves the supplier.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        '*** Definir Tag ***
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If
        '*** Formatar Campos ***
        CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the delivery-place picker.
    ''' </summary>
    Private Sub CodLocalEntrega_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLocalEntrega.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Locais de Entrega ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarLocalEntrega()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus, then resolves the delivery place.
    ''' </summary>
    Private Sub CodLocalEntrega_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLocalEntrega.LostFocus
        '*** Definir Tag ***
        If CodLocalEntrega.Text = "" Then
            CodLocalEntrega.Tag = ""
        ElseIf CodLocalEntrega.Tag <> "" Then
            If Not CodLocalEntrega.Text.StartsWith(CodLocalEntrega.Tag) Then
                CodLocalEntrega.Tag = CodLocalEntrega.Text
            End If
        Else
            CodLocalEntrega.Tag = CodLocalEntrega.Text
        End If
        '*** Formatar Campos ***
        CarregarLocalEntrega()
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the employee picker for the responsible person.
    ''' </summary>
    Private Sub CodResponsavel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodResponsavel.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Responsável ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarResponsavel()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus, then resolves the responsible person, whose lookup
    ''' depends on Principal.LoginEntidade.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodResponsavel.LostFocus
        '*** Definir Tag ***
        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        ElseIf CodResponsavel.Tag <> "" Then
            If Not CodResponsavel.Text.StartsWith(CodResponsavel.Tag) Then
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        Else
            CodResponsavel.Tag = CodResponsavel.Text
        End If
        '*** Formatar Campos ***
        CarregarResponsavel()
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the rubric picker.
    ''' </summary>
    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de Rubricas ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarRubrica()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typing a dot clears Tag so the full typed rubric code is taken on LostFocus.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus, then resolves the rubric.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        '*** Definir Tag ***
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        '*** Formatar Campos ***
        CarregarRubrica()
    End Sub

    ''' <summary>
    ''' Enter submits the filter; F4 opens the order-type picker.
    ''' </summary>
    Private Sub CodTipoEncomenda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoEncomenda.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        Else
            '*** Parametrização de tipos de encomenda ***
            If e.KeyCode = Keys.F4 Then
                SeleccionarTipoEncomenda()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rules as CodArtigo_LostFocus. CarregarTipoEncomenda then writes the code itself
    ''' back as the text.
    ''' </summary>
    Private Sub CodTipoEncomenda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoEncomenda.LostFocus
        '*** Definir Tag ***
        If CodTipoEncomenda.Text = "" Then
            CodTipoEncomenda.Tag = ""
        ElseIf CodTipoEncomenda.Tag <> "" Then
            If Not CodTipoEncomenda.Text.StartsWith(CodTipoEncomenda.Tag) Then
                CodTipoEncomenda.Tag = CodTipoEncomenda.Text
            End If
        Else
            CodTipoEncomenda.Tag = CodTipoEncomenda.Text
        End If
        '*** Formatar Campos ***
        CarregarTipoEncomenda()
    End Sub

    ''' <summary>
    ''' Opens the payment-terms picker and returns focus to its code box.
    ''' </summary>
    Private Sub CondPagamento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CondPagamento.Click
        SeleccionarCondPagamento()
        CodCondPagamento.Focus()
    End Sub

    ''' <summary>
    ''' Enter in either date box runs the search. Date validation happens inside ProcurarRegistos,
    ''' not here.
    ''' </summary>
    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()

    End Sub

    ''' <summary>
    ''' Shared select-all for the free-text boxes. These boxes have no Tag handling because their
    ''' text goes into the filter directly.
    ''' </summary>
    Private Sub DscEncomenda_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEnc01.GotFocus, CodEnc02.GotFocus, DscEncomenda.GotFocus, RefEncomenda.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter in any free-text box submits the filter.
    ''' </summary>
    Private Sub DscEncomenda_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEnc01.KeyDown, CodEnc02.KeyDown, DscEncomenda.KeyDown, RefEncomenda.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Enter on any status checkbox submits the filter with the current check states.
    ''' </summary>
    Private Sub EncEmitida_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EncRecPar.KeyDown, EncRecTotal.KeyDown, EncEmitida.KeyDown, EncPreparadas.KeyDown, EncAnulada.KeyDown, EncPreparacao.KeyDown
        '*** Pesquisa ***
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Opens the supplier picker and returns focus to its code box.
    ''' </summary>
    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    ''' <summary>
    ''' Resets every field to its defaults without closing the dialog or touching the filter stored
    ''' on Principal.
    ''' </summary>
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        '*** Limpar o filtro ***
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Opens the delivery-place picker and returns focus to its code box.
    ''' </summary>
    Private Sub LocalEntrega_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocalEntrega.Click
        SeleccionarLocalEntrega()
        CodLocalEntrega.Focus()
    End Sub

    ''' <summary>
    ''' The search button; closes the dialog with OK only if validation passes.
    ''' </summary>
    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Each typed character is replaced by whatever Funções.ValidarNumeroInteiro returns for it, so
    ''' the keystroke actually inserted is decided by that helper.
    ''' </summary>
    Private Sub RefEncomenda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RefEncomenda.KeyPress
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Opens the employee picker and returns focus to the responsible code box.
    ''' </summary>
    Private Sub Responsavel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Responsavel.Click
        SeleccionarResponsavel()
        CodResponsavel.Focus()
    End Sub

    ''' <summary>
    ''' Opens the rubric picker and returns focus to its code box.
    ''' </summary>
    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Opens the order-type picker and returns focus to its code box.
    ''' </summary>
    Private Sub TipoEncomenda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoEncomenda.Click
        SeleccionarTipoEncomenda()
        CodTipoEncomenda.Focus()
    End Sub

    ''' <summary>
    ''' Resolves the code held in CodArtigo.Tag into RegArtigo, which acts as a one-record cache. A
    ''' lookup runs only when the cached code is empty or differs from Tag. The record's code is
    ''' then written back to Tag before Text, which keeps CodArtigo_TextChanged from clearing it
    ''' when the display text starts with that code.
    ''' </summary>
    Public Sub CarregarArtigo()
        With RegArtigo
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                ' The lookup is given the current user, so the record it returns can depend on who
                ' is logged in.
                Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
            End If
            ' Inactive articles stay selectable but are drawn in gray.
            CodArtigo.ForeColor = If(.Inactivo, Drawing.Color.Gray, SystemColors.WindowText)
            CodArtigo.Tag = .CodArtigo
            ' The display text is forced to upper case, which is why later StartsWith checks
            ' against Tag are done on upper-case text.
            CodArtigo.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resolves the cost centre the same cached way as articles. The lookup is scoped by the login
    ''' entity's code when one is set, and by the current user otherwise.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse .CodCenCusto <> CodCenCusto.Tag Then
                .CodCenCusto = CodCenCusto.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If
            End If
            ' Gray marks an inactive cost centre; LimparFiltro restores WindowText.
            CodCenCusto.ForeColor = If(.Inactivo, Drawing.Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resolves payment terms from the Tag code with the same one-record cache, then writes the
    ''' code to Tag and the upper-case text to Text.
    ''' </summary>
    Public Sub CarregarCondPagamento()
        With RegCondPagamento
            If String.IsNullOrEmpty(.CodCondPagamento) OrElse .CodCondPagamento <> CodCondPagamento.Tag Then
                .CodCondPagamento = CodCondPagamento.Tag
                Parametros.CarregarCondPagamento(RegCondPagamento)
            End If
            CodCondPagamento.Tag = .CodCondPagamento
            CodCondPagamento.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resolves the supplier with the same cached pattern; the lookup takes only the record.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resolves the delivery place with the same cached pattern.
    ''' </summary>
    Public Sub CarregarLocalEntrega()
        With RegLocalEntrega
            If String.IsNullOrEmpty(.CodLocalEntrega) OrElse .CodLocalEntrega <> CodLocalEntrega.Tag Then
                .CodLocalEntrega = CodLocalEntrega.Tag
                Parametros.CarregarLocalEntrega(RegLocalEntrega)
            End If
            CodLocalEntrega.Tag = .CodLocalEntrega
            CodLocalEntrega.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resolves the responsible employee. When the login entity is tagged "CenCusto" with a code,
    ''' the lookup gets "I" plus that code; when it is tagged "Cliente" with a code, it gets "E"
    ''' plus that code; otherwise it is scoped by the current user.
    ''' </summary>
    Public Sub CarregarResponsavel()
        With RegResponsavel
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then
                .CodFuncionario = CodResponsavel.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegResponsavel, Principal.Utilizador)
                End If
            End If
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' Gray is used only when the employee is inactive and the product is one of the three
            ' listed values. Otherwise ControlText is used, the same colour LimparFiltro resets
            ' to.
            CodResponsavel.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    ''' <summary>
    ''' Resolves the rubric with the same cached pattern.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                .CodRubrica = CodRubrica.Tag
                Parametros.CarregarRubrica(RegRubrica)
            End If
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Resolves the order type with the same cache. Unlike the others it shows the code itself as
    ''' text, so Text always starts with Tag and TextChanged never clears it here.
    ''' </summary>
    Public Sub CarregarTipoEncomenda()
        With RegTipoEncomenda
            If String.IsNullOrEmpty(.CodTipoEncomenda) OrElse .CodTipoEncomenda <> CodTipoEncomenda.Tag Then
                .CodTipoEncomenda = CodTipoEncomenda.Tag
                Parametros.CarregarTipoEncomenda(RegTipoEncomenda)
            End If
            CodTipoEncomenda.Tag = .CodTipoEncomenda
            CodTipoEncomenda.Text = .CodTipoEncomenda
        End With
    End Sub

    ''' <summary>
    ''' Restores the default filter. The product is copied again because these helpers may be used
    ''' before Load has run. The date-type index is set only when the combo has been filled, because
    ''' index 1 needs at least two items. Tags are cleared alongside the text so no stale code
    ''' survives; the Reg* cache records are left as they are.
    ''' </summary>
    Public Sub LimparFiltro()
        '*** Variáveis produto ***
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        '*** Tipo de data ***
        If CBData.Items.Count <> 0 Then
            CBData.SelectedIndex = 1
        End If
        '*** Data inicio e fim ***
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        '*** Código tipo de encomenda ***
        CodTipoEncomenda.Tag = ""
        CodTipoEncomenda.Text = ""
        '*** Ref encomenda ***
        RefEncomenda.Text = ""
        CodEnc01.Text = ""
        CodEnc02.Text = ""
        '*** Descrição encomenda ***
        DscEncomenda.Text = ""
        '*** Responsável ***
        CodResponsavel.ForeColor = SystemColors.ControlText
        CodResponsavel.Tag = ""
        CodResponsavel.Text = ""
        '*** Fornecedor ***
        CodFornecedor.Tag = ""
        CodFornecedor.Text = ""
        '*** Local de entrega ***
        CodLocalEntrega.Tag = ""
        CodLocalEntrega.Text = ""
        '*** Condições de pagamento ***
        CodCondPagamento.Tag = ""
        CodCondPagamento.Text = ""
        '*** Artigo ***
        CodArtigo.Tag = ""
        CodArtigo.Text = ""
        '*** Centro de custo ***
        CodCenCusto.ForeColor = SystemColors.WindowText
        CodCenCusto.Tag = ""
        CodCenCusto.Text = ""
        '*** Rubrica ***
        CodRubrica.Tag = ""
        CodRubrica.Text = ""
        '*** Estado encomenda ***
        EncPreparacao.Checked = True
        EncPreparadas.Checked = True
        EncEmitida.Checked = True
        EncRecPar.Checked = True
        EncRecTotal.Checked = False
        EncAnulada.Checked = False
    End Sub

    ''' <summary>
    ''' Builds the filter. An invalid date shows a message, focuses the offending box and returns
    ''' with nothing changed and the dialog still open. Otherwise every Principal output is reset,
    ''' and each filled field then appends an "AND ..." clause to both filter strings plus a
    ''' resource key, a value and a summary line. Clauses start with AND, so the consumer must place
    ''' them after an existing WHERE condition.
    ''' </summary>
    Public Sub ProcurarRegistos()
        '*** Objectos temporários para detecção de anexos e conversão para sql para o objecto de impressão ***
        Dim ValorImp As String = String.Empty
        Dim ValorPesq As String = String.Empty
        '*** Verificar filtro data Inicio ***
        If DataInicio.DateValue <> String.Empty And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If
        '*** Verificar filtro data Fim ***
        If DataFim.DateValue <> String.Empty And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If
        '*** Verificar filtro Data ***
        If DataInicio.DateValue <> String.Empty And DataFim.DateValue <> String.Empty Then
            '*** Data inicio maior que a data fim ***
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                ' A start date later than the end date is rejected and focus goes to the end date
                ' for correction.
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.Focus()
                Exit Sub
            End If
        End If
        '*** Passou as validações inicia string ***
        Condição = ""
        '*** Limpar condição de filtro de impressão ***
        Principal.CondImpEncomenda = ""
        '*** Limpar parametros de impressão ***
        Principal.FEncomendaParam.Clear()
        '*** Limpar valores de impressão ***
        Principal.FEncomendaValor.Clear()
        '*** Inicializar String de impressão ***
        Principal.FEncomenda = ""
        '*** Data inicio ***
        If DataInicio.DateValue <> String.Empty Then
            ' The combo index picks the column: 0 is DatRqcEnc and 1 is DatNcdEnc. Any other index
            ' adds no date clause, but the summary entry below is still recorded.
            If CBData.SelectedIndex = 0 Then
                '*** Data de Requisição ***
                Condição = "AND (ReqEnc.DatRqcEnc >= " & Funções.FData(DataInicio.DateValue) & ") "
                ' The report variant uses braces around Table.Field and FImpData formatting, while
                ' the SQL variant uses FData; the two strings must stay logically equivalent.
                Principal.CondImpEncomenda = "AND ({ReqEnc.DatRqcEnc} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            ElseIf CBData.SelectedIndex = 1 Then
                '*** Data de Necessidade ***
                Condição = "AND (ReqEnc.DatNcdEnc >= " & Funções.FData(DataInicio.DateValue) & ") "
                Principal.CondImpEncomenda = "AND ({ReqEnc.DatNcdEnc} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            End If
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F0023")
            ' FEncomendaParam holds resource keys and FEncomendaValor holds the matching raw
            ' values, index for index; FEncomenda is the readable summary.
            Principal.FEncomendaValor.Add(DataInicio.DateValue)
            Principal.FEncomenda = Funções.LoadString("F0023") & " " & DataInicio.DateValue & " "
        End If
        '*** Data fim ***
        If DataFim.DateValue <> String.Empty Then
            If CBData.SelectedIndex = 0 Then
                '*** Data de Requisição ***
                Condição &= "AND (ReqEnc.DatRqcEnc <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                ' Only the end date goes through Funções.DiaCompleto before formatting, in both
                ' the SQL and report forms.
                Principal.CondImpEncomenda &= "AND ({ReqEnc.DatRqcEnc} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            ElseIf CBData.SelectedIndex = 1 Then
                '*** Data de Necessidade ***
                Condição &= "AND (ReqEnc.DatNcdEnc <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                Principal.CondImpEncomenda &= "AND ({ReqEnc.DatNcdEnc} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
            End If
            '*** Impressão ***
            If Principal.FEncomenda = "" Then
                Principal.FEncomendaParam.Add("F0024")
                Principal.FEncomendaValor.Add(DataFim.DateValue)
                Principal.FEncomenda = Funções.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
                ' With both dates present, the start-date entry is replaced by one combined range
                ' entry. Its key is "F0023", newline, start date, newline, "F0025", and its value
                ' is the end date. The summary then reads start label, start date, end label, end
                ' date, so both lists still describe the range as one item.
                Principal.FEncomendaParam.RemoveAt(Principal.FEncomendaParam.Count - 1)
                Principal.FEncomendaValor.RemoveAt(Principal.FEncomendaValor.Count - 1)
                Principal.FEncomendaParam.Add("F0023" & Environment.NewLine & DataInicio.DateValue & Environment.NewLine & "F0025")
                Principal.FEncomendaValor.Add(DataFim.DateValue)
                Principal.FEncomenda &= Funções.LoadString("F0025") & " " & DataFim.DateValue & " "
            End If
        End If
        '*** Validar ***
        If String.IsNullOrEmpty(CodTipoEncomenda.Tag) And Not CodTipoEncomenda.Text = String.Empty Then
            CodTipoEncomenda.Tag = CodTipoEncomenda.Text
            CarregarTipoEncomenda()
        ElseIf String.IsNullOrEmpty(CodTipoEncomenda.Text) Then
            CodTipoEncomenda.Tag = CodTipoEncomenda.Text
            CarregarTipoEncomenda()
        End If
        '*** Código tipo de encomenda ***
        If CodTipoEncomenda.Tag <> String.Empty Then
            '*** Filtro ***
            Condição += "AND (ReqEnc.CodTipRqc = '" & Funções.FixString(CodTipoEncomenda.Tag) & "') "
            ' Only the resolved code in Tag is used in the filter; the display text goes to the
            ' summary.
            Principal.CondImpEncomenda &= "AND ({ReqEnc.CodTipRqc} = '" & Funções.FixString(CodTipoEncomenda.Tag) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F2790")
            ' The value list stores the display text rather than the code.
            Principal.FEncomendaValor.Add(CodTipoEncomenda.Text)
            If Principal.FEncomenda = "" Then
                Principal.FEncomenda = Funções.LoadString("F2790") & " " & CodTipoEncomenda.Text
            Else
                Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2790") & " " & CodTipoEncomenda.Text
            End If
        End If
        '*** Referência encomenda ***
        If RefEncomenda.Text <> "" Then
            '*** Ref. encomenda com * no início e no fim. Para mostrar os anexos ***
            ValorImp = Funções.ValidarTextoImpressão("*" & RefEncomenda.Text & "*")
            ' The reference is wrapped in asterisks before conversion so it is matched anywhere
            ' within the column. Separate helpers prepare the SQL and report patterns, and
            ' FixString is applied to both before quoting. For example, "123" is passed as
            ' "*123*".
            ValorPesq = Funções.ValidarTextoPesquisa("*" & RefEncomenda.Text & "*")
            '*** Filtro ***
            Condição &= "AND (ReqEnc.CodRqcEnc LIKE '" & Funções.FixString(ValorPesq) & "') "
            ' The report LIKE receives the print-converted pattern, not the SQL one.
            Principal.CondImpEncomenda &= "AND ({ReqEnc.CodRqcEnc} LIKE '" & Funções.FixString(ValorImp) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F2783")
            Principal.FEncomendaValor.Add(RefEncomenda.Text)
            If Principal.FEncomenda = "" Then
                Principal.FEncomenda = Funções.LoadString("F2783") & " " & RefEncomenda.Text
            Else
                Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2783") & " " & RefEncomenda.Text
            End If
        End If
        '*** Código de utilizador 01 ***
        If CodEnc01.Text <> "" Then
            '*** Cód. utilizador 01 com * no início e no fim. Para mostrar os anexos ***
            ValorImp = Funções.ValidarTextoImpressão("*" & CodEnc01.Text & "*")
            ' User code 01 uses the same asterisk wrapping and is matched against
            ' ReqEnc.NomEmpres.
            ValorPesq = Funções.ValidarTextoPesquisa("*" & CodEnc01.Text & "*")
            '*** Filtro ***
            Condição &= "AND (ReqEnc.NomEmpres LIKE '" & Funções.FixString(ValorPesq) & "') "
            Principal.CondImpEncomenda &= "AND ({ReqEnc.NomEmpres} LIKE '" & Funções.FixString(ValorImp) & "') "
            '*** Impressão ***
            If Principal.FEncomenda = "" Then
                ' The key is always F2635. With a configured caption, the summary reads caption,
                ' localized F0635 text, value; otherwise it is the localized F2635 text joined
                ' directly to the value with no space. The outer branch only decides whether a
                ' newline comes first.
                If EncParam.CodEnc01 <> "" Then
                    Principal.FEncomendaParam.Add("F2635")
                    Principal.FEncomendaValor.Add(CodEnc01.Text)
                    Principal.FEncomenda = EncParam.CodEnc01 & " " & Funções.LoadString("F0635") & " " & CodEnc01.Text
                Else
                    Principal.FEncomendaParam.Add("F2635")
                    Principal.FEncomendaValor.Add(CodEnc01.Text)
                    Principal.FEncomenda = Funções.LoadString("F2635") & CodEnc01.Text
                End If
            Else
                If EncParam.CodEnc01 <> "" Then
                    Principal.FEncomendaParam.Add("F2635")
                    Principal.FEncomendaValor.Add(CodEnc01.Text)
                    Principal.FEncomenda &= Environment.NewLine & EncParam.CodEnc01 & " " & Funções.LoadString("F0635") & " " & CodEnc01.Text
                Else
                    Principal.FEncomendaParam.Add("F2635")
                    Principal.FEncomendaValor.Add(CodEnc01.Text)
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2635") & CodEnc01.Text
                End If
            End If
        End If
        '*** Código de utilizador 02 ***
        If CodEnc02.Text <> "" Then
            '*** Cód. utilizador 02 com * no início e no fim. Para mostrar os anexos ***
            ValorImp = Funções.ValidarTextoImpressão("*" & CodEnc02.Text & "*")
            ' User code 02 is wrapped the same way and matched against ReqEnc.SitEncome.
            ValorPesq = Funções.ValidarTextoPesquisa("*" & CodEnc02.Text & "*")
            '*** Filtro ***
            Condição &= "AND (ReqEnc.SitEncome LIKE '" & Funções.FixString(ValorPesq) & "') "
            Principal.CondImpEncomenda &= "AND ({ReqEnc.SitEncome} LIKE '" & Funções.FixString(ValorImp) & "') "
            '*** Impressão ***
            If Principal.FEncomenda = "" Then
                ' Mirrors the user code 01 rules, with key F2636 and the code 02 caption.
                If EncParam.CodEnc02 <> "" Then
                    Principal.FEncomendaParam.Add("F2636")
                    Principal.FEncomendaValor.Add(CodEnc02.Text)
                    Principal.FEncomenda = EncParam.CodEnc02 & " " & Funções.LoadString("F0635") & " " & CodEnc02.Text
                Else
                    Principal.FEncomendaParam.Add("F2636")
                    Principal.FEncomendaValor.Add(CodEnc02.Text)
                    Principal.FEncomenda = Funções.LoadString("F2636") & CodEnc02.Text
                End If
            Else
                If EncParam.CodEnc02 <> "" Then
                    Principal.FEncomendaParam.Add("F2636")
                    Principal.FEncomendaValor.Add(CodEnc02.Text)
                    Principal.FEncomenda &= Environment.NewLine & EncParam.CodEnc02 & " " & Funções.LoadString("F0635") & " " & CodEnc02.Text
                Else
                    Principal.FEncomendaParam.Add("F2636")
                    Principal.FEncomendaValor.Add(CodEnc02.Text)
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2636") & CodEnc02.Text
                End If
            End If
        End If
        '*** Descrição Encomenda ***
        If DscEncomenda.Text <> "" Then
            ' The description is not wrapped in asterisks, so it matches only as the converted
            ' pattern the user typed.
            ValorImp = Funções.ValidarTextoImpressão(DscEncomenda.Text)
            ValorPesq = Funções.ValidarTextoPesquisa(DscEncomenda.Text)
            '*** Filtro ***
            Condição &= "AND (ReqEnc.DscRqcEnc LIKE '" & Funções.FixString(ValorPesq) & "') "
            Principal.CondImpEncomenda &= "AND ({ReqEnc.DscRqcEnc} LIKE '" & Funções.FixString(ValorImp) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F2784")
            Principal.FEncomendaValor.Add(DscEncomenda.Text)
            ' The inline If adds a newline only when the summary already has content, replacing
            ' the two-branch form used above.
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F2784") & " " & DscEncomenda.Text
        End If
        '*** Validar responsável ***
        If String.IsNullOrEmpty(CodResponsavel.Tag) And Not CodResponsavel.Text = String.Empty Then
            ' Resolves a responsible code typed without leaving the box, as for the order type.
            CodResponsavel.Tag = CodResponsavel.Text
            CarregarResponsavel()
        ElseIf String.IsNullOrEmpty(CodResponsavel.Text) Then
            CodResponsavel.Tag = CodResponsavel.Text
            CarregarResponsavel()
        End If
        '*** Responsável ***
        If CodResponsavel.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND (ReqEnc.CodFunCnr = '" & Funções.FixString(CodResponsavel.Tag) & "') "
            ' Filters on ReqEnc.CodFunCnr with the resolved employee code.
            Principal.CondImpEncomenda &= "AND ({ReqEnc.CodFunCnr} = '" & Funções.FixString(CodResponsavel.Tag) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F0628")
            Principal.FEncomendaValor.Add(CodResponsavel.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F0628") & " " & CodResponsavel.Text
        End If
        '*** Validar fornecedor ***
        If String.IsNullOrEmpty(CodFornecedor.Tag) And Not CodFornecedor.Text = String.Empty Then
            ' Resolves a supplier code typed without leaving the box.
            CodFornecedor.Tag = CodFornecedor.Text
            CarregarFornecedor()
        ElseIf String.IsNullOrEmpty(CodFornecedor.Text) Then
            CodFornecedor.Tag = CodFornecedor.Text
            CarregarFornecedor()
        End If
        '*** Fornecedor ***
        If CodFornecedor.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND (ReqEnc.CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "') "
            ' Filters on ReqEnc.CodForNcd with the resolved supplier code.
            Principal.CondImpEncomenda &= "AND ({ReqEnc.CodForNcd} = '" & Funções.FixString(CodFornecedor.Tag) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F0031")
            Principal.FEncomendaValor.Add(CodFornecedor.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F0031") & " " & CodFornecedor.Text
        End If
        '*** Validar local de entrega ***
        If String.IsNullOrEmpty(CodLocalEntrega.Tag) And Not CodLocalEntrega.Text = String.Empty Then
            ' Resolves a delivery-place code typed without leaving the box.
            CodLocalEntrega.Tag = CodLocalEntrega.Text
            CarregarLocalEntrega()
        ElseIf String.IsNullOrEmpty(CodLocalEntrega.Text) Then
            CodLocalEntrega.Tag = CodLocalEntrega.Text
            CarregarLocalEntrega()
        End If
        '*** Local de entrega ***
        If CodLocalEntrega.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND (ReqEnc.CodLclEnt = '" & Funções.FixString(CodLocalEntrega.Tag) & "') "
            ' Filters on ReqEnc.CodLclEnt with the resolved code.
            Principal.CondImpEncomenda &= "AND ({ReqEnc.CodLclEnt} = '" & Funções.FixString(CodLocalEntrega.Tag) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F2785")
            Principal.FEncomendaValor.Add(CodLocalEntrega.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F2785") & " " & CodLocalEntrega.Text
        End If
        '*** Validar condições de pagamento ***
        If String.IsNullOrEmpty(CodCondPagamento.Tag) And Not CodCondPagamento.Text = String.Empty Then
            ' Resolves a payment-terms code typed without leaving the box.
            CodCondPagamento.Tag = CodCondPagamento.Text
            CarregarCondPagamento()
        ElseIf String.IsNullOrEmpty(CodCondPagamento.Text) Then
            CodCondPagamento.Tag = CodCondPagamento.Text
            CarregarCondPagamento()
        End If
        '*** Condições de pagamento ***
        If CodCondPagamento.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND (ReqEnc.CodCndPag = '" & Funções.FixString(CodCondPagamento.Tag) & "') "
            ' Filters on ReqEnc.CodCndPag with the resolved code.
            Principal.CondImpEncomenda &= "AND ({ReqEnc.CodCndPag} = '" & Funções.FixString(CodCondPagamento.Tag) & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F2786")
            Principal.FEncomendaValor.Add(CodCondPagamento.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F2786") & " " & CodCondPagamento.Text
        End If
        '*** Validar artigo ***
        If String.IsNullOrEmpty(CodArtigo.Tag) And Not CodArtigo.Text = String.Empty Then
            ' Resolves an article code typed without leaving the box.
            CodArtigo.Tag = CodArtigo.Text
            CarregarArtigo()
        ElseIf String.IsNullOrEmpty(CodArtigo.Text) Then
            CodArtigo.Tag = CodArtigo.Text
            CarregarArtigo()
        End If
        '*** Artigo ***
        If CodArtigo.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND ReqEncItem.CodTipReg = 'M' AND ReqEncItem.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' "
            ' The article clause refers to ReqEncItem rows with CodTipReg 'M', so any query using
            ' Condição must include that table. Unlike the other clauses it is not wrapped in
            ' parentheses.
            Principal.CondImpEncomenda &= "AND {ReqEncItem.CodTipReg} = 'M' AND {ReqEncItem.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "' "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F0178")
            Principal.FEncomendaValor.Add(CodArtigo.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F0178") & " " & CodArtigo.Text
        End If
        '*** Validar centro de custo ***
        If String.IsNullOrEmpty(CodCenCusto.Tag) And Not CodCenCusto.Text = String.Empty Then
            ' Resolves a cost-centre code typed without leaving the box.
            CodCenCusto.Tag = CodCenCusto.Text
            CarregarCentroCusto()
        ElseIf String.IsNullOrEmpty(CodCenCusto.Text) Then
            CodCenCusto.Tag = CodCenCusto.Text
            CarregarCentroCusto()
        End If
        '*** Centro de custo ***
        If CodCenCusto.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND (ReqEncItem.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' OR ReqEncItem.CodCenCst LIKE '" & (Funções.FixString(CodCenCusto.Tag & ".")).ToChildTree & "') "
            ' Matches either the exact cost-centre code or the pattern that ToChildTree builds
            ' from the code plus a dot (ToChildTreePrint for the report). For example, Tag "10"
            ' gives an equality on "10" OR a LIKE built from "10.".
            Principal.CondImpEncomenda &= "AND ({ReqEncItem.CodCenCst} = '" & Funções.FixString(CodCenCusto.Tag) & "' OR {ReqEncItem.CodCenCst} LIKE '" & (Funções.FixString(CodCenCusto.Tag & ".")).ToChildTreePrint & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F0062")
            Principal.FEncomendaValor.Add(CodCenCusto.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F0062") & " " & CodCenCusto.Text
        End If
        '*** Validar rubrica ***
        If String.IsNullOrEmpty(CodRubrica.Tag) And Not CodRubrica.Text = String.Empty Then
            ' Resolves a rubric code typed without leaving the box.
            CodRubrica.Tag = CodRubrica.Text
            CarregarRubrica()
        ElseIf String.IsNullOrEmpty(CodRubrica.Text) Then
            CodRubrica.Tag = CodRubrica.Text
            CarregarRubrica()
        End If
        '*** Rubrica ***
        If CodRubrica.Tag <> String.Empty Then
            '*** Filtro ***
            Condição &= "AND (ReqEncItem.CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR ReqEncItem.CodConta_ LIKE '" & (Funções.FixString(CodRubrica.Tag & ".")).ToChildTree & "') "
            ' Same exact-or-pattern rule as the cost centre, applied to ReqEncItem.CodConta_.
            Principal.CondImpEncomenda &= "AND ({ReqEncItem.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR {ReqEncItem.CodConta_} LIKE '" & (Funções.FixString(CodRubrica.Tag & ".")).ToChildTreePrint & "') "
            '*** Impressão ***
            Principal.FEncomendaParam.Add("F0064")
            Principal.FEncomendaValor.Add(CodRubrica.Text)
            Principal.FEncomenda &= If(Principal.FEncomenda <> "", Environment.NewLine, "") & Funções.LoadString("F0064") & " " & CodRubrica.Text
        End If
        '*** Estado da encomenda ***
        If EncPreparacao.Checked Or EncPreparadas.Checked Or EncEmitida.Checked Or EncRecPar.Checked Or EncRecTotal.Checked Then
            ' The leading space is removed by the Trim before the closing parenthesis is added
            ' when Condição was still empty.
            Condição &= " AND ("
            Principal.CondImpEncomenda &= "AND ("
            If EncPreparacao.Checked Then
                Condição &= "ReqEnc.StaRqcEnc = 'DRF' "
                Principal.CondImpEncomenda &= "{ReqEnc.StaRqcEnc} = 'DRF' "
                ' Status entries record a key with an empty value, since the label alone describes
                ' them.
                Principal.FEncomendaParam.Add("F5126")
                Principal.FEncomendaValor.Add("")
                If Principal.FEncomenda = "" Then
                    Principal.FEncomenda = Funções.LoadString("F5126") & " "
                Else
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F5126") & " "
                End If
            End If
            If EncPreparadas.Checked Then
                If EncPreparacao.Checked Then
                    Condição &= "OR ReqEnc.StaRqcEnc = 'ENC' "
                    Principal.CondImpEncomenda &= "OR {ReqEnc.StaRqcEnc} = 'ENC' "
                Else
                    Condição &= "ReqEnc.StaRqcEnc = 'ENC' "
                    Principal.CondImpEncomenda &= "{ReqEnc.StaRqcEnc} = 'ENC' "
                End If
                Principal.FEncomendaParam.Add("F2694")
                Principal.FEncomendaValor.Add("")
                If Principal.FEncomenda = "" Then
                    Principal.FEncomenda = Funções.LoadString("F2694") & " "
                Else
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2694") & " "
                End If
            End If
            If EncEmitida.Checked Then
                If EncPreparacao.Checked Or EncPreparadas.Checked Then
                    Condição &= "OR ReqEnc.StaRqcEnc = 'EMI' "
                    Principal.CondImpEncomenda &= "OR {ReqEnc.StaRqcEnc} = 'EMI' "
                Else
                    Condição &= "ReqEnc.StaRqcEnc = 'EMI' "
                    Principal.CondImpEncomenda &= "{ReqEnc.StaRqcEnc} = 'EMI' "
                End If
                Principal.FEncomendaParam.Add("F2695")
                Principal.FEncomendaValor.Add("")
                If Principal.FEncomenda = "" Then
                    Principal.FEncomenda = Funções.LoadString("F2695") & " "
                Else
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2695") & " "
                End If
            End If
            If EncRecPar.Checked Then
                If EncPreparacao.Checked Or EncPreparadas.Checked Or EncEmitida.Checked Then
                    Condição &= "OR ReqEnc.StaRqcEnc = 'PAR' "
                    Principal.CondImpEncomenda &= "OR {ReqEnc.StaRqcEnc} = 'PAR' "
                Else
                    Condição &= "ReqEnc.StaRqcEnc = 'PAR' "
                    Principal.CondImpEncomenda &= "{ReqEnc.StaRqcEnc} = 'PAR' "
                End If
                Principal.FEncomendaParam.Add("F2696")
                Principal.FEncomendaValor.Add("")
                If Principal.FEncomenda = "" Then
                    Principal.FEncomenda = Funções.LoadString("F2696") & " "
                Else
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2696") & " "
                End If
            End If
            If EncRecTotal.Checked Then
                If EncPreparacao.Checked Or EncPreparadas.Checked Or EncEmitida.Checked Or EncRecPar.Checked Then
                    Condição &= "OR ReqEnc.StaRqcEnc = 'REC' "
                    Principal.CondImpEncomenda &= "OR {ReqEnc.StaRqcEnc} = 'REC' "
                Else
                    Condição &= "ReqEnc.StaRqcEnc = 'REC' "
                    Principal.CondImpEncomenda &= "{ReqEnc.StaRqcEnc} = 'REC' "
                End If
                Principal.FEncomendaParam.Add("F2697")
                Principal.FEncomendaValor.Add("")
                If Principal.FEncomenda = "" Then
                    Principal.FEncomenda = Funções.LoadString("F2697") & " "
                Else
                    Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F2697") & " "
                End If
            End If
            ' Trim acts on the whole accumulated string, removing the space before ")" and any
            ' leading space left at the start.
            Condição = Condição.Trim & ") "
            Principal.CondImpEncomenda = Principal.CondImpEncomenda.Trim & ") "
        Else
            ' With no status box checked, the same five statuses are still required, and nothing
            ' is added to the summary lists.
            Condição &= "AND (ReqEnc.StaRqcEnc = 'DRF' OR ReqEnc.StaRqcEnc = 'ENC' OR ReqEnc.StaRqcEnc = 'EMI' OR ReqEnc.StaRqcEnc = 'PAR' OR ReqEnc.StaRqcEnc = 'REC') "
            Principal.CondImpEncomenda &= "AND ({ReqEnc.StaRqcEnc} = 'DRF' OR {ReqEnc.StaRqcEnc} = 'ENC' OR {ReqEnc.StaRqcEnc} = 'EMI' OR {ReqEnc.StaRqcEnc} = 'PAR' OR {ReqEnc.StaRqcEnc} = 'REC') "
        End If
        '*** Estado anulada ***
        If EncAnulada.Checked Then
            If Propriedades.MotorBD = "JET" Then
                Condição &= "AND ReqEnc.FlgAnulda = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "AND ReqEnc.FlgAnulda = 1 "
            End If
            Principal.CondImpEncomenda &= "AND {ReqEnc.FlgAnulda} = True "
            Principal.FEncomendaParam.Add("F4074")
            Principal.FEncomendaValor.Add("")
            If Principal.FEncomenda = "" Then
                Principal.FEncomenda = Funções.LoadString("F4074") & " "
            Else
                Principal.FEncomenda &= Environment.NewLine & Funções.LoadString("F4074") & " "
            End If
        Else
            If Propriedades.MotorBD = "JET" Then
                Condição &= "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) "
            End If
            Principal.CondImpEncomenda &= "AND (IsNull({ReqEnc.FlgAnulda}) OR {ReqEnc.FlgAnulda} = False) "
        End If
        '*** Condições a enviar para o Principal ***
        Principal.CondEncomenda = Condição
        '*** Imprimir filtro se escolhido Data Fim e restantes campos de formulário nulos ***
        If Principal.FEncomenda = "" Then
            ' Runs only when nothing added a summary line: all fields empty, no status box checked
            ' and Anulada unchecked. A single F2787 entry is stored so the printed summary is
            ' never empty, and the dialog then closes with OK.
            Principal.FEncomendaParam.Add("F2787")
            Principal.FEncomendaValor.Add("")
            Principal.FEncomenda = Funções.LoadString("F2787")
        End If
        '*** Sair do formulário ***
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Configures the shared article picker on Principal: single selection, no CodigoOT, and a
    ''' cleared CodObjecto. These are set on every call because other callers reuse the same
    ''' instance. On OK the first selected item's Tag becomes the code and is resolved; Cancel
    ''' leaves the field unchanged.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigos
            '*** Desactiva multiArtigos ***
            .MultiArtigos = False
            '*** Não permite criar novo OT a partir deste form ***
            .CodigoOT = ""
            '*** Passa texto para a parametrização, do objecto a retornar os dados ***
            .CodObjecto.Tag = ""
            ' Both the Tag and the Text of the picker's object box are cleared so no previous
            ' caller's value carries over.
            .CodObjecto.Text = ""
            '*** Abre o formulário de parametrização de Artigos ***
            If Not .ShowDialog() = DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodArtigo.Tag = CType(.LVParam, ListView).SelectedItems(0).Tag
            ' Resolving here refreshes the text and colour right away, without waiting for
            ' LostFocus.
            CarregarArtigo()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared cost-centre tree picker in single-selection mode. When a code is already
    ''' resolved, it is passed as Nível1 so the picker can locate it. On OK the selected node's Tag
    ''' becomes the code.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            '*** Desactiva multicentrosCusto ***
            .MultiCentrosCusto = False
            '*** Indica que é a partir do parametrização de centros de custo ***
            .Parametrização = False
            '*** Encontra o nível pretendido ***
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            '*** Abre o formulário de parametrização de centros de custo ***
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodCenCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
            ' Resolves the chosen cost centre and rewrites the box.
            CarregarCentroCusto()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared payment-terms picker, passing the current code as Item when one is
    ''' resolved. On OK the first selected item's Text, not its Tag, becomes the code.
    ''' </summary>
    Public Sub SeleccionarCondPagamento()
        With Principal.SelCondPagamento
            '*** Indica que é a partir do parametrização de condições de pagamento ***
            .Parametrização = False
            '*** Encontra a condição de pagamento pretendida ***
            If CodCondPagamento.Tag <> "" Then .Item = CodCondPagamento.Tag
            '*** Abre o formulário de parametrização de condições de pagamento ***
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodCondPagamento.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
            ' Resolves the chosen payment terms and rewrites the box.
            CarregarCondPagamento()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared supplier picker in single-selection mode, passing the current code as Item.
    ''' On OK the first selected item's Text becomes the code.
    ''' </summary>
    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            '*** Desactiva multifornecedor ***
            .MultiFornecedor = False
            '*** Indica que é a partir do parametrização de fornecedores ***
            .Parametrização = False
            '*** Encontra o fornecedor pretendido ***
            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            '*** Abre o formulário de parametrização de fornecedores ***
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodFornecedor.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
            ' Resolves the chosen supplier and rewrites the box.
            CarregarFornecedor()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared delivery-place picker, passing the current code as Item. On OK the first
    ''' selected item's Text becomes the code.
    ''' </summary>
    Public Sub SeleccionarLocalEntrega()
        With Principal.SelLocaisEntrega
            '*** Indica que é a partir do parametrização de locais de entrega ***
            .Parametrização = False
            '*** Encontra o local de entrega pretendido ***
            If CodLocalEntrega.Tag <> "" Then .Item = CodLocalEntrega.Tag
            '*** Abre o formulário de parametrização de locais de entrega ***
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodLocalEntrega.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
            ' Resolves the chosen delivery place and rewrites the box.
            CarregarLocalEntrega()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared employee picker in single-selection mode without passing the current code.
    ''' On OK the first selected item's Text becomes the responsible code.
    ''' </summary>
    Public Sub SeleccionarResponsavel()
        With Principal.SelFuncionarios
            '*** Desactiva multifuncionários ***
            .MultiFuncionarios = False
            '*** Abre o formulário de parametrização de funcionários ***
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodResponsavel.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
            ' Resolves the chosen employee, applying the same login-entity scoping as typed input.
            CarregarResponsavel()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared rubric tree picker in single-selection mode with Parametrização and
    ''' RubApontamento off. The current code is passed as Nível1 when resolved, and on OK the
    ''' selected node's Tag becomes the code.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            '*** Desactiva multirubricas ***
            .MultiRubricas = False
            '*** Passa texto para a parametrização, do objecto a retornar os dados ***
            .Parametrização = False
            ' Reset on every call because the picker instance is shared.
            .RubApontamento = False
            '*** Encontra o nível pretendido ***
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            '*** Abre o formulário de parametrização de rubricas ***
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodRubrica.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
            ' Resolves the chosen rubric and rewrites the box.
            CarregarRubrica()
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared order-type picker without passing the current code. On OK the first
    ''' selected item's Text becomes the code.
    ''' </summary>
    Public Sub SeleccionarTipoEncomenda()
        With Principal.SelTiposEncomenda
            '*** Indica que é a partir do parametrização de tipos de encomenda ***
            .Parametrização = False
            '*** Abre o formulário de parametrização de tipos de encomenda ***
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            '*** Idicar que existem alterações ***
            CodTipoEncomenda.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
            ' Resolves the chosen type; its code is shown as the text.
            CarregarTipoEncomenda()
        End With
    End Sub

End Class
