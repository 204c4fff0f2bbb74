' Sets up and drives one Windows form that lists a single kind of time record, chosen by the
' form's Tag: functioning times (Func), required times (Req) or unavailabilities (Ind), for either
' objects or systems. Tempos_Load reads the Tag once and sets the icon, caption, size, list
' columns, sort state and print ordering, then fills the list through AbrirObjecto or
' CarregarTempos. The toolbar and menu handlers test the Tag again to choose messages, permission
' codes and delete routines. The entity code box uses three shared fields across its focus and key
' events: Texto, NObjectos and its own Tag.
Imports System.IO.Directory
Imports System.IO.Path
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports ObsaRen

Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

#Region " Declarações Códigos Genéricos "

#End Region


#Region " Tempos_Load "

    ''' <summary>
    ''' Runs once when the form loads. Each mode block is a separate If on Tag, not an ElseIf chain,
    ''' but Tag holds one value, so at most one block runs. A Tag that matches none of the seven
    ''' strings leaves the list with no columns and loads no data. The wait cursor set first is
    ''' restored only at the end of the method.
    ''' </summary>
    Private Sub Tempos_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor

        ' Principal.Produto is copied into the four helper classes before any of them is used
        ' later in this method.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Parque.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' The clear-filter button and menu item start disabled on every load.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' Points the form-level ListView reference at LVTempos.
        ListView = LVTempos

        With Funções
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")

            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' The print condition and time filter are reset to empty for each load, so a reused form
        ' starts unfiltered.
        CondImprimir = ""
        FiltroTempo = ""
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '************************** Iniciação - Tempos ********************
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '**************************** Funcionamento Objectos **************
        If Tag = "ObjectosFunc" Then
            ' Object functioning-time mode. It gets a fixed 548 x 464 size and is shifted 100
            ' pixels right of where the window would otherwise open.
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoFunc)
            Text = Funções.LoadString("F1465")
            Size = New System.Drawing.Size(548, 464)
            Location = New Point(Location.X + 100, Location.Y) 'Para poder ver no monitor sem perder a janela principal
            '*********************************************************************
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                ' The entity button caption and the first list column use one caption key when
                ' Principal.Produto is one of the two codes tested, and another key otherwise.
                Entidade.Text = Funções.LoadString("F0617")
            Else
                Entidade.Text = Funções.LoadString("F0051")
            End If
            ' Three columns are added, 240, 100 and 160 pixels wide, all left-aligned in this
            ' mode.
            With LVTempos
                .View = View.Details
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Columns.Add(Funções.LoadString("F0617"), 240, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1453"), 160, HorizontalAlignment.Left)
                Else
                    .Columns.Add(Funções.LoadString("F0051"), 240, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1453"), 160, HorizontalAlignment.Left)
                End If
                ' Sorts on the second column (index 1), ascending. The same CSTempos instance
                ' holds this sort state for the list.
                CSTempos.SortColumn = 1
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Ascending
                ' The sorter must be attached before Sort is called. SetSortIcon then gets the
                ' same column and order so the header matches the sort.
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            With OrdemImprimir
                ' The print order is set per mode; SortDirection comes from the Crystal Reports
                ' shared library imported above.
                .Tabela = "TempoFunc" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatAptTmp"  'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            AbrirObjecto()
        End If

        '**************************** Requerido Objectos ******************
        If Tag = "ObjectosReq" Then
            ' Object required-time mode. Its setup matches the functioning-time block, except for
            ' the third column's caption key and its right alignment.
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoReq)
            Text = Funções.LoadString("F1466")
            Size = New System.Drawing.Size(548, 464)
            Location = New Point(Location.X + 100, Location.Y) 'Para poder ver no monitor sem perder a janela principal
            '*********************************************************************
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617")
            Else
                Entidade.Text = Funções.LoadString("F0051")
            End If
            With LVTempos
                .View = View.Details
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Columns.Add(Funções.LoadString("F0617"), 240, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                    ' The third column here is right-aligned, unlike the functioning-time layout.
                    .Columns.Add(Funções.LoadString("F1457"), 160, HorizontalAlignment.Right)
                Else
                    .Columns.Add(Funções.LoadString("F0051"), 240, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1457"), 160, HorizontalAlignment.Right)
                End If
                CSTempos.SortColumn = 1
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Ascending
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            With OrdemImprimir
                .Tabela = "TempoReq" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatAptTmp" 'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            AbrirObjecto()
        End If

        '**************************** Indisponibilidades **********************
        If Tag = "ObjectosInd" Then
            ' Object unavailability mode. No size or location is set here, so the form keeps its
            ' designer size and position.
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoIndisp)
            Text = Funções.LoadString("F0951")
            '*********************************************************************
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617")
            Else
                Entidade.Text = Funções.LoadString("F0051")
            End If
            With LVTempos
                .View = View.Details
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    ' The first column narrows to 140 pixels, and five more columns follow, giving
                    ' six in all; only the fifth is right-aligned.
                    .Columns.Add(Funções.LoadString("F0617"), 140, HorizontalAlignment.Left)
                Else
                    .Columns.Add(Funções.LoadString("F0051"), 140, HorizontalAlignment.Left)
                End If

                .Columns.Add(Funções.LoadString("F0707"), 60, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0006"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0007"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0955"), 60, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0978"), 240, HorizontalAlignment.Left)
                ' Unavailabilities are sorted on the third column (index 2) in descending order,
                ' while printing uses DatIniInd ascending, so screen order and print order differ.
                CSTempos.SortColumn = 2
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Descending
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            With OrdemImprimir
                .Tabela = "Indisponibilidades" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatIniInd" 'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            AbrirObjecto()
        End If

        ' Unavailability mode for one object, reached with the entity already fixed. It disables
        ' navigation, the set button, the filter controls, the entity button and the code box
        ' instead of hiding them, and loads through CarregarTempos rather than AbrirObjecto.
        If Tag = "RegObjectoInd" Then
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoIndisp)
            Text = Funções.LoadString("F0951")
            '*********************************************************************
            MoveFirst.Enabled = False
            ' Only the enabled state changes here; the toolbar still shows these controls, greyed
            ' out.
            MovePrevious.Enabled = False
            Registo.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            Conjunto.Enabled = False
            ConjuntoMenuItem.Enabled = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617")
            Else
                Entidade.Text = Funções.LoadString("F0051")
            End If
            ' With the button and code box disabled, the user cannot change the entity. The
            ' KeyDown and Click handlers also act only when Tag starts with "Objectos", and this
            ' Tag does not.
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            '*********************************************************************
            With LVTempos
                .View = View.Details
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Columns.Add(Funções.LoadString("F0617"), 140, HorizontalAlignment.Left)
                Else
                    .Columns.Add(Funções.LoadString("F0051"), 140, HorizontalAlignment.Left)
                End If

                .Columns.Add(Funções.LoadString("F0707"), 60, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0006"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0007"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0955"), 60, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0978"), 240, HorizontalAlignment.Left)
                CSTempos.SortColumn = 2
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Descending
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            With OrdemImprimir
                .Tabela = "Indisponibilidades" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatIniInd" 'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            CarregarTempos()
        End If
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '************************** Fim Iniciação - Tempos ****************
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '************************** Iniciação - Tempos dos Sistemas *******
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If Tag = "SistemasFunc" Then
            ' System functioning-time mode. It sizes and shifts the form like the object modes,
            ' but uses the same caption key for every product.
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoFunc)
            Text = Funções.LoadString("F1465")
            Size = New System.Drawing.Size(548, 464)
            Location = New Point(Location.X + 100, Location.Y) 'Para poder ver no monitor sem perder a janela principal

            ' Record navigation, the set button, the clear-filter button and their separators are
            ' hidden, not just disabled, in every system mode.
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep3.Visible = False
            Conjunto.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False

            ' The entity is always labelled with one fixed key here, and both the button and the
            ' code box are disabled, so the system shown cannot be changed from this form.
            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            '*********************************************************************
            With LVTempos
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0528"), 240, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1453"), 160, HorizontalAlignment.Left)
                CSTempos.SortColumn = 1
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Ascending
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            Sep2MenuItem.Visible = False
            ' The matching menu entries and separators are hidden too, so the menu and the toolbar
            ' offer the same actions.
            ConjuntoMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            LimparFiltroMenuItem.Visible = False
            '*********************************************************************
            With OrdemImprimir
                .Tabela = "TempoFunc" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatAptTmp" 'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            CarregarTempos()
        End If

        ' System required-time mode. It is the same as the system functioning-time setup apart
        ' from the icon, the caption, the third column and the print table.
        If Tag = "SistemasReq" Then
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoReq)
            Text = Funções.LoadString("F1466")
            Size = New System.Drawing.Size(548, 464)
            Location = New Point(Location.X + 100, Location.Y) 'Para poder ver no monitor sem perder a janela principal

            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep3.Visible = False
            Conjunto.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False

            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            '*********************************************************************
            With LVTempos
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0528"), 240, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                ' This third-column key differs from the one used by the object required-time
                ' mode, and the column is right-aligned.
                .Columns.Add(Funções.LoadString("F1249"), 160, HorizontalAlignment.Right)
                CSTempos.SortColumn = 1
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Ascending
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            Sep2MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            LimparFiltroMenuItem.Visible = False
            '*********************************************************************
            With OrdemImprimir
                .Tabela = "TempoReq" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatAptTmp" 'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            CarregarTempos()
        End If

        ' System unavailability mode. Like the object unavailability modes, it sets no size or
        ' location.
        If Tag = "SistemasInd" Then
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TempoIndisp)
            Text = Funções.LoadString("F0951")

            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep3.Visible = False
            Conjunto.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False

            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            '*********************************************************************
            With LVTempos
                .View = View.Details
                ' The six-column unavailability layout is repeated here without the product check,
                ' since the first column always uses the fixed key.
                .Columns.Add(Funções.LoadString("F0528"), 140, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0707"), 60, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0006"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0007"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0955"), 60, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0978"), 240, HorizontalAlignment.Left)
                ' Same descending sort on the third column as the object unavailability modes.
                CSTempos.SortColumn = 2
                CSTempos.Data = True
                CSTempos.Numeric = False
                CSTempos.Order = SortOrder.Descending
                .ListViewItemSorter = CSTempos
                .Sort()
                .SetSortIcon(CSTempos.SortColumn, CSTempos.Order)
            End With
            '*********************************************************************
            Sep2MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            LimparFiltroMenuItem.Visible = False
            '*********************************************************************
            With OrdemImprimir
                .Tabela = "Indisponibilidades" 'Para ordenar a Impressão Pela Tabela indicada
                .Campo = "DatIniInd" 'Para ordenar a Impressão Pelo Campo Indicado
                .Ordem = SortDirection.AscendingOrder
            End With
            '*********************************************************************
            CarregarTempos()
        End If
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '************************** Fim Iniciação - Tempos dos Sistemas ***
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Cursor = Cursors.Default
    End Sub

#End Region

#Region " Tempos_Resize "

    ''' <summary>
    ''' Calls RedimListView on every resize, including any resize that happens during loading.
    ''' </summary>
    Private Sub Tempos_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Funções.RedimListView(LVTempos)
    End Sub

#End Region

#Region " Barra de Ferramentas - Botão Abrir e Menu Abrir"
    'Chama o Ecrã de Edição

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '********************** Barra de Ferramentas **********************
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' DoEvents lets pending window messages run before the selection is read.
        Application.DoEvents()
        If LVTempos.SelectedItems.Count = 0 Then
            ' "Func" and "Req" tags share one message and "Ind" tags get another. "RegObjectoInd"
            ' also ends with "Ind", so it gets the unavailability message.
            If Me.Tag.ToString.EndsWith("Func") Or Me.Tag.ToString.EndsWith("Req") Then
                MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ElseIf Me.Tag.ToString.EndsWith("Ind") Then
                MsgBox(Funções.LoadString("F1468"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        Else
            ' VerificarAbrir runs only when at least one item is selected.
            VerificarAbrir()
        End If

    End Sub

#End Region

#Region " Codigo Entidade - GotFocus "

    ''' <summary>
    ''' Stores the text as it was on entry. LostFocus runs its lookup only when the text differs
    ''' from this value.
    ''' </summary>
    Private Sub CodEntidade_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodEntidade.GotFocus
        'quando entra tem que guardar o conteudo da caixa para poder comparar na funçao de LostFocus
        Texto = CodEntidade.Text
    End Sub

#End Region

#Region " Codigo Entidade - KeyDown "

    ''' <summary>
    ''' Only active in object modes. Enter forces a lookup when focus leaves, and F4 opens the
    ''' object selection.
    ''' </summary>
    Private Sub CodEntidade_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodEntidade.KeyDown
        If Me.Tag.ToString.StartsWith("Objectos") Then
            If e.KeyCode = Keys.Enter Then
                'se carregar no ENTER tem que limpar o conteudo do texto
                Texto = "" 'para que na função LostFocus avance
                ' Clearing Texto makes any non-empty text count as changed. Setting NObjectos to
                ' False sends LostFocus into the branch that calls VerificarObjecto.
                NObjectos = False
                ' Moving focus to the list is what raises LostFocus on the code box and starts
                ' that lookup.
                LVTempos.Select()
            End If
            ' F4 is checked separately from Enter, so it works whether or not Enter handling ran.
            If e.KeyCode = Keys.F4 Then
                SeleccionarObjecto()
            End If
        End If
    End Sub

#End Region

#Region " Codigo Entidade - LostFocus "

    ''' <summary>
    ''' Handles three cases. Empty text is restored to the value saved on entry. Changed text with
    ''' NObjectos True takes the first selected list item's text. Other changed text updates the
    ''' box's Tag prefix and calls VerificarObjecto. Unchanged text does nothing.
    ''' </summary>
    Private Sub CodEntidade_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodEntidade.LostFocus
        If CodEntidade.Text = "" Then
            'se a coluna estava vazia repoem o conteudo da coluna
            CodEntidade.Text = Texto
        Else
            'atribuiçao do objecto da lista
            If CodEntidade.Text <> Texto Then
                'verifica se há objecto seleccionado na LVTempos
                If NObjectos = True Then
                    ' If the list has no selection, the typed text is kept unchanged and no lookup
                    ' runs.
                    If LVTempos.SelectedItems.Count <> 0 Then
                        CodEntidade.Text = LVTempos.SelectedItems(0).Text
                    End If
                Else
                    'Tag das propriedades é limpo quando a digitação é manual nas propriedades
                    If CodEntidade.Tag <> "" Then
                        ' Tag is replaced only when the new text no longer extends it. Example:
                        ' with Tag "AB", the text "ABC" keeps Tag as "AB", but "XY" sets Tag to
                        ' "XY".
                        If Not CodEntidade.Text.StartsWith(CStr(CodEntidade.Tag)) Then
                            CodEntidade.Tag = CodEntidade.Text
                        End If
                    Else
                        CodEntidade.Tag = CodEntidade.Text
                    End If
                    ' NObjectos is reset before the lookup, so the next change goes through this
                    ' same branch unless other code sets it again.
                    NObjectos = False
                    VerificarObjecto()
                End If
            End If
        End If
    End Sub

#End Region

#Region " Codigo Entidade - TextChanged "

    ''' <summary>
    ''' Keeps the box's Tag a prefix of its text by clearing it once the typed text stops starting
    ''' with it.
    ''' </summary>
    Private Sub CodEntidade_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodEntidade.TextChanged
        ' The Nothing check runs before CStr. An empty Tag never clears, because every string
        ' starts with "". Example: with Tag "AB", typing "AC" sets Tag to "", and LostFocus then
        ' stores the whole text as the new Tag.
        If CodEntidade.Tag IsNot Nothing AndAlso Not CodEntidade.Text.StartsWith(CStr(CodEntidade.Tag)) Then
            CodEntidade.Tag = ""
        End If
    End Sub

#End Region

#Region " Barra de Ferramentas - Botão Conjunto e Menu Conjunto "

    ''' <summary>
    ''' Yields to pending window messages, then hands off to CarregarConjunto; this action is hidden
    ''' in the system modes.
    ''' </summary>
    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        Application.DoEvents()
        CarregarConjunto()
    End Sub

#End Region

#Region " Butão Entidade "

    ''' <summary>
    ''' Only object modes react. After SeleccionarObjecto returns, focus goes back to the code box.
    ''' </summary>
    Private Sub Entidade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Entidade.Click
        If Me.Tag.ToString.StartsWith("Objectos") Then
            SeleccionarObjecto()
            CodEntidade.Focus()
        End If

    End Sub

#End Region

#Region " Barra de Ferramentas - Botão Excluir e Menu Excluir"
    'Elimina o Tempo de Funcionamento Ou Requirido Seleccionado

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '********************** Barra de Ferramentas **********************
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        Application.DoEvents()
        ' Tag is compared with plain equality in separate If blocks; since Tag holds one value, at
        ' most one branch runs.
        If Me.Tag = "ObjectosFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                If LVTempos.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirTempoFuncionamento()
                End If
            End If
        End If
        If Me.Tag = "ObjectosReq" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR011", True) Then
                If LVTempos.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirTempoRequerido()
                End If
            End If
        End If
        ' Both object unavailability modes share one access code and one delete routine.
        If Me.Tag = "ObjectosInd" Or Me.Tag = "RegObjectoInd" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                If LVTempos.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F1468"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirIndisponibilidade()
                End If
            End If
        End If

        ' The system modes use their own access codes but call the same delete routines as the
        ' matching object modes.
        If Me.Tag = "SistemasFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                If LVTempos.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirTempoFuncionamento()
                End If
            End If
        End If
        If Me.Tag = "SistemasReq" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ108", True) Then
                If LVTempos.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirTempoRequerido()
                End If
            End If
        End If
        If Me.Tag = "SistemasInd" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                If LVTempos.SelectedItems.Count = 0 Then
                    MsgBox(Funções.LoadString("F1468"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Else
                    ExcluirIndisponibilidade()
                End If
            End If
        End If
    End Sub

#End Region

End Class
