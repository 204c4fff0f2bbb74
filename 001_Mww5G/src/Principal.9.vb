' Drives the main form's two lists: LVPrincipal, whose columns, sort state and open/select actions
' depend on the form-level strings Modulo, TipoMaterial, TipoCusto and Produto, and LVPrincipalOT,
' the work-order object list view. A header click updates two pieces of state together: a CS*
' sorter settings object (column, direction, and Data/Numeric flags for how values compare) and an
' OrdemAbrir* object holding a table, a field and a Crystal Reports sort direction. It then
' re-sorts the list and redraws the header arrow. A double-click and Enter both route to the same
' Abrir* routine for the active module. Selection changes refresh the status bar count, the
' dependent menu items and the tree selection. Both lists write their name into ObJPrincipal when
' they get focus, so that field names whichever list was focused last.
Imports ObsaRen.PrincipalOTObjListView
Imports Mww5G.TVPrincipal
Imports Mww5G.MSExcelEmails
Imports WinCtrl.FolderBrowserDialog
Imports Mww5G.Alertas
Imports System.Net.Mail
Imports Mww5G.Anotacao
Imports System.Text.RegularExpressions
Imports Mww5G.Mapas
Imports ListViewEmbeddedControls
Imports SystemIcons = Mww5G.CompativelModoEscuro.SystemIcons
Imports WinCtrl
Imports System.Data.SqlClient

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a header click for whichever module is active. Each branch maps the clicked column
    ''' index to a database field (and sometimes a table) plus comparison flags, then applies the
    ''' shared toggle-or-reset rule, then sorts. The Modulo blocks are separate If statements rather
    ''' than ElseIf, but they all test the same string, so at most one runs. If Modulo matches none
    ''' of the four, nothing is sorted.
    ''' </summary>
    Private Sub LVPrincipal_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPrincipal.ColumnClick

        ' Every Parque column compares as plain text, because Data and Numeric are both cleared
        ' before the column is mapped.
        If Modulo = "Parque" Then

            CSObjectos.Data = False
            CSObjectos.Numeric = False

            ' All four Parque columns come from one table, so Tabela is set once, outside the
            ' Select.
            OrdemAbrirObjecto.Tabela = "Objectos"
            ' A column index outside 0 to 3 matches no Case. Campo then keeps the field from the
            ' previous click, while the list still sorts on the new column.
            Select Case e.Column
                Case 0
                    OrdemAbrirObjecto.Campo = "CodObjeto"
                Case 1
                    OrdemAbrirObjecto.Campo = "DscObjeto"
                Case 2
                    OrdemAbrirObjecto.Campo = "CodFunCnr"
                Case 3
                    OrdemAbrirObjecto.Campo = "Entidade"
            End Select

            ' Clicking the column that is already sorted flips its direction, and clicking a
            ' different column restarts at ascending. Example: on a list sorted by column 0, a
            ' click on column 1 gives SortColumn 1 Ascending, a second click gives Descending, and
            ' a third gives Ascending again.
            If e.Column = CSObjectos.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (CSObjectos.Order = Windows.Forms.SortOrder.Ascending) Then
                    CSObjectos.Order = Windows.Forms.SortOrder.Descending
                    ' The report direction is flipped from its own current value, not copied from
                    ' the list order. The two therefore stay matched only as long as they were
                    ' matched before the click.
                    OrdemAbrirObjecto.Ordem = If(OrdemAbrirObjecto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                Else
                    CSObjectos.Order = Windows.Forms.SortOrder.Ascending
                    OrdemAbrirObjecto.Ordem = If(OrdemAbrirObjecto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                CSObjectos.SortColumn = e.Column
                ' Changing column resets both the list order and the report direction to
                ' ascending, which brings them back into agreement.
                CSObjectos.Order = Windows.Forms.SortOrder.Ascending
                OrdemAbrirObjecto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If

            ' Sorting comes after the state changes so the comparison uses the new column and
            ' flags. SetSortIcon converts the WinForms order to the extension's SortOrder by
            ' numeric value, so the two enums must keep matching values.
            LVPrincipal.Sort()
            LVPrincipal.SetSortIcon(CSObjectos.SortColumn, CType(CSObjectos.Order, ListViewExtensions.SortOrder))

        End If

        ' Materiais has two layouts, chosen by TipoMaterial, and each has its own sorter settings
        ' and report ordering object. Any other TipoMaterial value leaves the click unhandled.
        If Modulo = "Materiais" Then

            ' The Armazem layout mixes fields from Artigos and MestreArtigos, so Tabela is chosen
            ' per column alongside Campo.
            If TipoMaterial = "Armazem" Then

                ' No Armazem column is a date, and only columns 3 and 5 (SldExsArt and CstMedArt)
                ' compare as numbers.
                CSArtigosArmazem.Data = False

                Select Case e.Column
                    Case 0
                        CSArtigosArmazem.Numeric = False
                        OrdemAbrirMateriaisArmazem.Tabela = "Artigos"
                        OrdemAbrirMateriaisArmazem.Campo = "CodArtigo"
                    Case 1
                        CSArtigosArmazem.Numeric = False
                        OrdemAbrirMateriaisArmazem.Tabela = "MestreArtigos"
                        OrdemAbrirMateriaisArmazem.Campo = "DscArtigo"
                    Case 2
                        CSArtigosArmazem.Numeric = False
                        OrdemAbrirMateriaisArmazem.Tabela = "Artigos"
                        OrdemAbrirMateriaisArmazem.Campo = "LocLzcArt"
                    Case 3
                        CSArtigosArmazem.Numeric = True
                        OrdemAbrirMateriaisArmazem.Tabela = "Artigos"
                        OrdemAbrirMateriaisArmazem.Campo = "SldExsArt"
                    Case 4
                        CSArtigosArmazem.Numeric = False
                        OrdemAbrirMateriaisArmazem.Tabela = "MestreArtigos"
                        OrdemAbrirMateriaisArmazem.Campo = "UndArtigo"
                    Case 5
                        CSArtigosArmazem.Numeric = True
                        OrdemAbrirMateriaisArmazem.Tabela = "Artigos"
                        OrdemAbrirMateriaisArmazem.Campo = "CstMedArt"
                End Select

                ' Uses the same toggle-or-reset rule as the Parque branch. The state is kept on
                ' CSArtigosArmazem, separate from the MestreArtigos sorter, so each layout tracks
                ' its own column and direction.
                If e.Column = CSArtigosArmazem.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If (CSArtigosArmazem.Order = Windows.Forms.SortOrder.Ascending) Then
                        CSArtigosArmazem.Order = Windows.Forms.SortOrder.Descending
                        OrdemAbrirMateriaisArmazem.Ordem = If(OrdemAbrirMateriaisArmazem.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    Else
                        CSArtigosArmazem.Order = Windows.Forms.SortOrder.Ascending
                        OrdemAbrirMateriaisArmazem.Ordem = If(OrdemAbrirMateriaisArmazem.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    CSArtigosArmazem.SortColumn = e.Column
                    CSArtigosArmazem.Order = Windows.Forms.SortOrder.Ascending
                    OrdemAbrirMateriaisArmazem.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End If

                LVPrincipal.Sort()
                LVPrincipal.SetSortIcon(CSArtigosArmazem.SortColumn, CType(CSArtigosArmazem.Order, ListViewExtensions.SortOrder))

            ElseIf TipoMaterial = "MestreArtigos" Then

                ' The MestreArtigos layout reads only from MestreArtigos, so Tabela is fixed.
                ' Column 3 (CstMedArt) is its only numeric column.
                CSArtigosMestreArtigos.Data = False

                OrdemAbrirMateriaisMestreArtigos.Tabela = "MestreArtigos"
                Select Case e.Column
                    Case 0
                        CSArtigosMestreArtigos.Numeric = False
                        OrdemAbrirMateriaisMestreArtigos.Campo = "CodArtigo"
                    Case 1
                        CSArtigosMestreArtigos.Numeric = False
                        OrdemAbrirMateriaisMestreArtigos.Campo = "DscArtigo"
                    Case 2
                        CSArtigosMestreArtigos.Numeric = False
                        OrdemAbrirMateriaisMestreArtigos.Campo = "UndArtigo"
                    Case 3
                        CSArtigosMestreArtigos.Numeric = True
                        OrdemAbrirMateriaisMestreArtigos.Campo = "CstMedArt"
                End Select

                ' Determine whether the column is the same as the last column clicked.
                If e.Column = CSArtigosMestreArtigos.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If (CSArtigosMestreArtigos.Order = Windows.Forms.SortOrder.Ascending) Then
                        CSArtigosMestreArtigos.Order = Windows.Forms.SortOrder.Descending
                        OrdemAbrirMateriaisMestreArtigos.Ordem = If(OrdemAbrirMateriaisMestreArtigos.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    Else
                        CSArtigosMestreArtigos.Order = Windows.Forms.SortOrder.Ascending
                        OrdemAbrirMateriaisMestreArtigos.Ordem = If(OrdemAbrirMateriaisMestreArtigos.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    CSArtigosMestreArtigos.SortColumn = e.Column
                    CSArtigosMestreArtigos.Order = Windows.Forms.SortOrder.Ascending
                    OrdemAbrirMateriaisMestreArtigos.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End If

                LVPrincipal.Sort()
                ' The arrow is drawn from CSArtigosMestreArtigos, so it shows this layout's sort
                ' state only.
                LVPrincipal.SetSortIcon(CSArtigosMestreArtigos.SortColumn, CType(CSArtigosMestreArtigos.Order, ListViewExtensions.SortOrder))

            End If

        End If

        ' Encomendas columns all come from ReqEnc. Each Case sets both flags explicitly, so no
        ' flag carries over from the previous click as long as the index is 0 to 6.
        If Modulo = "Encomendas" Then

            OrdemAbrirEncomenda.Tabela = "ReqEnc"
            Select Case e.Column
                Case 0
                    CSEncomendas.Data = False
                    CSEncomendas.Numeric = False
                    OrdemAbrirEncomenda.Campo = "CodRqcEnc"
                Case 1
                    CSEncomendas.Data = False
                    CSEncomendas.Numeric = False
                    OrdemAbrirEncomenda.Campo = "DscRqcEnc"
                Case 2
                    CSEncomendas.Data = False
                    CSEncomendas.Numeric = False
                    OrdemAbrirEncomenda.Campo = "CodForNcd"
                Case 3
                    CSEncomendas.Data = False
                    CSEncomendas.Numeric = False
                    OrdemAbrirEncomenda.Campo = "Estado"
                Case 4
                    ' Column 4 (DatNcdEnc) is the only column compared as a date, and column 6
                    ' (VlrTotEnc) is the only numeric one.
                    CSEncomendas.Data = True
                    CSEncomendas.Numeric = False
                    OrdemAbrirEncomenda.Campo = "DatNcdEnc"

                Case 5
                    CSEncomendas.Data = False
                    CSEncomendas.Numeric = False
                    OrdemAbrirEncomenda.Campo = "CodMoeda_"
                Case 6
                    CSEncomendas.Data = False
                    CSEncomendas.Numeric = True
                    OrdemAbrirEncomenda.Campo = "VlrTotEnc"
            End Select

            If e.Column = CSEncomendas.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (CSEncomendas.Order = Windows.Forms.SortOrder.Ascending) Then
                    CSEncomendas.Order = Windows.Forms.SortOrder.Descending
                    OrdemAbrirEncomenda.Ordem = If(OrdemAbrirEncomenda.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                Else
                    CSEncomendas.Order = Windows.Forms.SortOrder.Ascending
                    OrdemAbrirEncomenda.Ordem = If(OrdemAbrirEncomenda.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                CSEncomendas.SortColumn = e.Column
                CSEncomendas.Order = Windows.Forms.SortOrder.Ascending
                OrdemAbrirEncomenda.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If

            LVPrincipal.Sort()
            LVPrincipal.SetSortIcon(CSEncomendas.SortColumn, CType(CSEncomendas.Order, ListViewExtensions.SortOrder))

        End If

        ' Custos splits on TipoCusto into a Documento layout and an Item layout, each with its own
        ' sorter settings and report ordering object. Other TipoCusto values do nothing.
        If Modulo = "Custos" Then

            If TipoCusto = "Documento" Then

                ' Documento columns come from Gastos. Column 1 compares as a date and columns 4 to
                ' 6 compare as numbers.
                OrdemAbrirDocCusto.Tabela = "Gastos"
                Select Case e.Column
                    Case 0
                        CSDocCusto.Data = False
                        CSDocCusto.Numeric = False
                        OrdemAbrirDocCusto.Campo = "CodDocCst"
                    Case 1
                        CSDocCusto.Data = True
                        CSDocCusto.Numeric = False
                        OrdemAbrirDocCusto.Campo = "DatGastos"
                    Case 2
                        CSDocCusto.Data = False
                        CSDocCusto.Numeric = False
                        OrdemAbrirDocCusto.Campo = "CodForNcd"
                    Case 3
                        CSDocCusto.Data = False
                        CSDocCusto.Numeric = False
                        OrdemAbrirDocCusto.Campo = "DscGastos"
                    Case 4
                        CSDocCusto.Data = False
                        CSDocCusto.Numeric = True
                        OrdemAbrirDocCusto.Campo = "VlrGastos"
                    Case 5
                        CSDocCusto.Data = False
                        CSDocCusto.Numeric = True
                        OrdemAbrirDocCusto.Campo = "IvaGastos"
                    Case 6
                        CSDocCusto.Data = False
                        CSDocCusto.Numeric = True
                        OrdemAbrirDocCusto.Campo = "ImpGastos"
                End Select

                If e.Column = CSDocCusto.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If (CSDocCusto.Order = Windows.Forms.SortOrder.Ascending) Then
                        CSDocCusto.Order = Windows.Forms.SortOrder.Descending
                        OrdemAbrirDocCusto.Ordem = If(OrdemAbrirDocCusto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    Else
                        CSDocCusto.Order = Windows.Forms.SortOrder.Ascending
                        OrdemAbrirDocCusto.Ordem = If(OrdemAbrirDocCusto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    CSDocCusto.SortColumn = e.Column
                    CSDocCusto.Order = Windows.Forms.SortOrder.Ascending
                    OrdemAbrirDocCusto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End If

                LVPrincipal.Sort()
                ' The arrow is drawn from CSDocCusto, so the two Custos layouts never show each
                ' other's sort state.
                LVPrincipal.SetSortIcon(CSDocCusto.SortColumn, CType(CSDocCusto.Order, ListViewExtensions.SortOrder))

            ElseIf TipoCusto = "Item" Then

                ' Item columns come from Cadap; column 2 (ValAptReg) is numeric and column 3
                ' (DatAptReg) is a date. Column 7 (CodConta_) is the same subitem that the
                ' selection handler passes to SeleccionarRubrica.
                OrdemAbrirItemCusto.Tabela = "Cadap"
                Select Case e.Column
                    Case 0
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "CodDocCst"
                    Case 1
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "Item"
                    Case 2
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = True
                        OrdemAbrirItemCusto.Campo = "ValAptReg"
                    Case 3
                        CSItemCusto.Data = True
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "DatAptReg"
                    Case 4
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "CodOrdClb"
                    Case 5
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "CodObjeto"
                    Case 6
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "Entidade"
                    Case 7
                        CSItemCusto.Data = False
                        CSItemCusto.Numeric = False
                        OrdemAbrirItemCusto.Campo = "CodConta_"
                End Select

                If e.Column = CSItemCusto.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If (CSItemCusto.Order = Windows.Forms.SortOrder.Ascending) Then
                        CSItemCusto.Order = Windows.Forms.SortOrder.Descending
                        OrdemAbrirItemCusto.Ordem = If(OrdemAbrirItemCusto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    Else
                        CSItemCusto.Order = Windows.Forms.SortOrder.Ascending
                        OrdemAbrirItemCusto.Ordem = If(OrdemAbrirItemCusto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    CSItemCusto.SortColumn = e.Column
                    CSItemCusto.Order = Windows.Forms.SortOrder.Ascending
                    OrdemAbrirItemCusto.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End If

                ' After any layout is sorted, the block that follows scrolls the first selected
                ' item back into view, because re-sorting can move it off screen.
                LVPrincipal.Sort()
                LVPrincipal.SetSortIcon(CSItemCusto.SortColumn, CType(CSItemCusto.Order, ListViewExtensions.SortOrder))

            End If

        End If

        'garante que mostra o selecionado
        If LVPrincipal.SelectedItems.Count <> 0 Then LVPrincipal.SelectedItems.Item(0).EnsureVisible()

    End Sub

    ''' <summary>
    ''' Opens the record for the current selection in the active module. LVPrincipal_KeyDown repeats
    ''' this dispatch for Enter, so a change to one routing must also be made in the other.
    ''' </summary>
    Private Sub LVPrincipal_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPrincipal.DoubleClick
        If Modulo = "Parque" Then
            ' The AWW and AWWE products open the vehicle form instead of the object form. The same
            ' product test picks the status label in the selection handler.
            If (Produto = "AWW" Or Produto = "AWWE") Then
                'abrir viaturas
                Call AbrirViatura()
            Else
                'abrir objectos
                Call AbrirObjecto()
            End If
        ElseIf Modulo = "Materiais" Then
            ' Only the two known TipoMaterial values open anything; any other value makes the
            ' double-click do nothing.
            If TipoMaterial = "Armazem" Then
                'abrir materiais
                Call AbrirMaterialArmazem()
            ElseIf TipoMaterial = "MestreArtigos" Then
                'abrir materiais
                Call AbrirMaterialMestreArtigos()
            End If
        ElseIf Modulo = "Encomendas" Then
            'abrir encomendas
            Call AbrirEncomenda()

        ElseIf Modulo = "Custos" Then
            'abrir custos
            Call AbrirCusto()

        End If

    End Sub

    ''' <summary>
    ''' Records this list as the last one focused. LVPrincipalOT_GotFocus writes its own name into
    ''' the same field.
    ''' </summary>
    Private Sub LVPrincipal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPrincipal.GotFocus

        ObJPrincipal = LVPrincipal.Name

    End Sub

    ''' <summary>
    ''' Enter runs the same module dispatch as a double-click, including the AWW/AWWE vehicle case.
    ''' </summary>
    Private Sub LVPrincipal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPrincipal.KeyDown

        ' Other keys fall through with no action.
        If e.KeyCode = Keys.Enter Then
            If Modulo = "Parque" Then
                If (Produto = "AWW" Or Produto = "AWWE") Then
                    'abrir viaturas
                    Call AbrirViatura()
                Else
                    'abrir objectos
                    Call AbrirObjecto()
                End If
            ElseIf Modulo = "Materiais" Then
                If TipoMaterial = "Armazem" Then
                    'abrir materiais
                    Call AbrirMaterialArmazem()
                ElseIf TipoMaterial = "MestreArtigos" Then
                    'abrir materiais
                    Call AbrirMaterialMestreArtigos()
                End If
            ElseIf Modulo = "Encomendas" Then
                'abrir encomendas
                Call AbrirEncomenda()

            ElseIf Modulo = "Custos" Then
                'abrir custos
                Call AbrirCusto()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes what depends on the selection: the tree node, menu visibility and the status bar
    ''' item count. Most branches act only when exactly one item is selected, so selecting several
    ''' items or none leaves the previous status text in place.
    ''' </summary>
    Private Sub LVPrincipal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPrincipal.SelectedIndexChanged

        If Modulo = "Parque" Then

            'seleccionar um Objecto
            If LVPrincipal.SelectedItems.Count = 1 Then
                ' ModoVisualizacaoObjectosTV chooses which Seleccionar routine is called for the
                ' object view. An unrecognised mode selects nothing but still updates the status
                ' text.
                If ModoVisualizacaoObjectosTV = "Sistemas" Then
                    'seleccionar um Sistema
                    Call SeleccionarObjSistema()
                ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                    'seleccionar um Cen. Custo
                    Call SeleccionarObjCenCusto()
                ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                    'seleccionar um Cliente
                    Call SeleccionarObjCliente()
                ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                    'seleccionar uma Localização 
                    Call SeleccionarObjLocalizacao()
                End If

                ' The status text is the total item count, not the selection count, followed by a
                ' localized label. Example: 12 objects under AWW show "12 " and then the F1520
                ' string; other products show the F0196 string.
                StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString(If((Produto = "AWW" Or Produto = "AWWE"), "F1520", "F0196"))
            End If

        ElseIf Modulo = "Materiais" Then

            'seleccionar um material
            If LVPrincipal.SelectedItems.Count = 1 Then
                'seleccionar uma norma
                SeleccionarNormaMateriais()

                ' Uses the same count-plus-label pattern with the materials label.
                StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0431")
            End If

        ElseIf Modulo = "Encomendas" Then

            'seleccionar uma encomenda
            ActualizarNumeroEncomendas()

            'se for seleccionada uma encomenda
            If LVPrincipal.SelectedItems.Count <> 0 Then
                'seleccionar 1 encomenda
                If LVPrincipal.SelectedItems.Count = 1 Then
                    ' Encomendas refreshes its count on every change. Type-specific menu setup
                    ' runs only for a single selection, while any non-empty selection updates the
                    ' status text.
                    Call SeleccionarTipoEncomenda()
                End If
                StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F2658")
            Else
                ' With nothing selected, the Emitir, Reverter and Anular items are hidden in both
                ' the main menu and the context menu, along with the context-menu separator. None
                ' of them is therefore offered without a target.
                BFEncomendasEmitirMenuItem.Visible = False
                BFEncomendasReverterMenuItem.Visible = False
                BFEncomendasAnularMenuItem.Visible = False
                CMLVEncomendasSep5.Visible = False
                CMLVEncomendasEmitirMenuItem.Visible = False
                CMLVEncomendasReverterMenuItem.Visible = False
                CMLVEncomendasAnularMenuItem.Visible = False
            End If

        ElseIf Modulo = "Custos" Then

            ' The Documento layout works like Encomendas: a single selection sets the
            ' document-type state, and any selection updates the status text.
            If TipoCusto = "Documento" Then

                'se for seleccionado um documento
                If LVPrincipal.SelectedItems.Count <> 0 Then
                    'seleccionar 1 doc. Custo
                    If LVPrincipal.SelectedItems.Count = 1 Then
                        Call SeleccionarTipoDocumento()
                    End If

                    StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0421")
                Else
                    ' With no document selected, the archive item is shown and the unarchive item
                    ' is hidden.
                    BFFerramentasArquivarDocCustoMenuItem.Visible = True
                    BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                End If

            ElseIf TipoCusto = "Item" Then

                'seleccionar um item de Custo
                If LVPrincipal.SelectedItems.Count = 1 Then
                    'seleccionar uma rubrica
                    SeleccionarRubrica(TVPrincipal.Nodes(0), LVPrincipal.SelectedItems.Item(0).SubItems(7).Text)
                End If

                ' Unlike the other branches, this count is refreshed whatever the selection. With
                ' one item selected, the text of subitem 7 was passed above to SeleccionarRubrica,
                ' starting from the tree's first root node.
                StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F0101")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives the group whose Key is null (items with no grouping value) a localized header chosen
    ''' by the current grouping mode, then appends each group's item count.
    ''' </summary>
    Private Sub LVPrincipalOT_AboutToCreateGroups(sender As Object, e As BrightIdeasSoftware.CreateGroupsEventArgs) Handles LVPrincipalOT.AboutToCreateGroups
        ' The grouping mode is read once, before the loop. Modes 1 to 11 each have a label, and
        ' any other value keeps the default header for the null-key group.
        Dim modoAgrupar As Integer = Propriedades.OTModoAgrupar

        For Each Group As BrightIdeasSoftware.OLVGroup In e.Groups
            Select Case modoAgrupar
                Case 1
                    If Group.Key Is Nothing Then
                        ' In mode 1 the label differs between AWW/AWWE and other products,
                        ' matching the product test used elsewhere in this form.
                        Group.Header = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3955", "F3954"))
                    End If
                Case 2
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F4308")
                    End If
                Case 3
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F4183")
                    End If
                Case 4
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F4184")
                    End If
                Case 5
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F4309")
                    End If
                Case 6
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F4310")
                    End If
                Case 7
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F2037")
                    End If
                Case 8
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F3910")
                    End If
                Case 9
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F4311")
                    End If
                Case 10
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F5105")
                    End If
                Case 11
                    If Group.Key Is Nothing Then
                        Group.Header = LoadString("F5307")
                    End If
            End Select

            ' The count is appended to every group, keyed or not. Example: a group with 5 items
            ' becomes "Header (5)", while an empty group keeps its header unchanged.
            Group.Header &= If(Group.Items.Count <> 0, " (" & Group.Items.Count & ")", "")
        Next
    End Sub

    ''' <summary>
    ''' Maps the clicked column to a field by the column's AspectName rather than its position, so
    ''' the mapping follows the column wherever it sits. CSOT.SortColumn still stores the position
    ''' index.
    ''' </summary>
    Private Sub LVPrincipalOT_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPrincipalOT.ColumnClick

        ' Each column is cast to OLVColumn to read its AspectName. An aspect that is not listed
        ' leaves Campo, Data and Numeric as the previous click set them, and Tabela is never set
        ' in this handler.
        Select Case CType(LVPrincipalOT.Columns.Item(e.Column), BrightIdeasSoftware.OLVColumn).AspectName
            Case "Codigo"
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "CodOrdClb"
            Case "Descricao"
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "DscOrdClb"
            Case "Entidade"
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "Entidade"
            Case "Interventor"
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "Interventor"
            Case "EstadoOT"
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "StaOrdClb"
            Case "DataProgramado"
                ' The three date aspects (DataProgramado, DataInicio, DataFim) set Data, and
                ' RegProgramado is the only numeric one.
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "DataProg"

            Case "RegProgramado"
                CSOT.Data = False
                CSOT.Numeric = True
                OrdemAbrirOT.Campo = "RegProClb"
            Case "DataInicio"
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "DatIniClb"
            Case "DataFim"
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemAbrirOT.Campo = "DatFimClb"
        End Select

        ' Uses the same toggle-or-reset rule as LVPrincipal. OrdemAbrirOT.Ordem flips from its own
        ' value, like the other report ordering objects.
        If e.Column = CSOT.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSOT.Order = Windows.Forms.SortOrder.Ascending) Then
                CSOT.Order = Windows.Forms.SortOrder.Descending
                OrdemAbrirOT.Ordem = If(OrdemAbrirOT.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
            Else
                CSOT.Order = Windows.Forms.SortOrder.Ascending
                OrdemAbrirOT.Ordem = If(OrdemAbrirOT.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSOT.SortColumn = e.Column
            CSOT.Order = Windows.Forms.SortOrder.Ascending
            OrdemAbrirOT.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' Sort runs before SetSortIcon, so the arrow reflects the state just applied.
        LVPrincipalOT.Sort()

        LVPrincipalOT.SetSortIcon(CSOT.SortColumn, CType(CSOT.Order, ListViewExtensions.SortOrder))

    End Sub

    ''' <summary>
    ''' Colours each row with its model's Cor value. Every model in LVPrincipalOT must be a
    ''' PrincipalOTObjListView for this cast to succeed.
    ''' </summary>
    Private Sub LVPrincipalOT_FormatRow(sender As Object, e As BrightIdeasSoftware.FormatRowEventArgs) Handles LVPrincipalOT.FormatRow
        e.Item.ForeColor = CType(e.Model, ObsaRen.PrincipalOTObjListView).Cor
    End Sub

    ''' <summary>
    ''' Does the same focus tracking as LVPrincipal_GotFocus.
    ''' </summary>
    Private Sub LVPrincipalOT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPrincipalOT.GotFocus

        ObJPrincipal = LVPrincipalOT.Name

    End Sub

    ''' <summary>
    ''' ItemSelectionChanged fires once for each item whose selection state changes, so one click
    ''' that moves the selection can run this body twice. While Alterar is false, the count,
    ''' work-type and status updates are skipped.
    ''' </summary>
    Private Sub LVPrincipalOT_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVPrincipalOT.ItemSelectionChanged
        If Alterar Then
            ActualizarNumeroOT()
            SeleccionarTipoTrabalho()
            StatusItem.Text = LVPrincipalOT.Items.Count & " " & LoadString("F0432")
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the work order. Other keys are ignored.
    ''' </summary>
    Private Sub LVPrincipalOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPrincipalOT.KeyDown

        'abrir uma ordem de trabalho clicando em keydown "Enter"
        If e.KeyCode = Keys.Enter Then AbrirOT()

    End Sub

    ''' <summary>
    ''' Any mouse double-click on the list calls AbrirOT, the same routine that Enter triggers in
    ''' LVPrincipalOT_KeyDown.
    ''' </summary>
    Private Sub LVPrincipalOT_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVPrincipalOT.MouseDoubleClick

        'abrir uma ordem de trabalho clicando em Doubleclick
        AbrirOT()

    End Sub

    ''' <summary>
    ''' A ButtonClick on MateriaisArmazem runs SeleccionarArmazem.
    ''' </summary>
    Private Sub MateriaisArmazem_ButtonClick(sender As Object, e As EventArgs) Handles MateriaisArmazem.ButtonClick

        Call SeleccionarArmazem()

    End Sub

End Class
