' Runs the warehouse movements window: the Procurar routines search, the Incluir routines add
' records, and the Imprimir routines open the report dialogs kept on Principal. Each search reads
' ProcurarPor and ProcurarEm and builds three strings from them: an SQL fragment passed to a
' CarregarRegistos loader, a report condition in braced field syntax stored in CondImprimir, and a
' readable caption stored in FiltroMovArmazem. The print routines hand whatever the last search
' stored, along with OrdemImprimir, to the report dialogs. Each Incluir routine shows its
' registration form modally, then refreshes the StatusMov counters from LVMovimentos and moves
' focus back to the list. RegConsolidado is cleared by the entry and inventory searches and is
' read by IncluirEntrada.
Imports Mww5G
Imports ObsaRen
Imports WindowsControl

Namespace Global.Mww5G
Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Reads SelectedItems(0), so at least one row of LVMovimentos has to be selected, or the
    ''' indexer throws. The single-record option shows the item text and its fifth column
    ''' (SubItems(4)) and carries the item's Tag, so the dialog can identify that record; the
    ''' all-records option shows the current row count.
    ''' </summary>
    Public Sub ImprimirEntradas()
        With Principal.ImpEntArmazem
            .Tag = "Entradas"
            .OpUm.Text = LVMovimentos.SelectedItems(0).Text & " - " & LVMovimentos.SelectedItems(0).SubItems(4).Text
            .OpUm.Tag = LVMovimentos.SelectedItems(0).Tag
            .OpTodos.Text = LVMovimentos.Items.Count & " " & Funções.LoadString("F1971")
            .Condicao = CondImprimir
            .CondRegistos = CondRegistosImp
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' The single-record caption here uses only the fifth column, not the item text, and the
    ''' all-records label uses its own resource key.
    ''' </summary>
    Public Sub ImprimirEntradasArtigos()
        With Principal.ImpEntArmazemArtigo
            .Tag = "EntradasArtigos"
            .OpUm.Text = LVMovimentos.SelectedItems(0).SubItems(4).Text
            .OpUm.Tag = LVMovimentos.SelectedItems(0).Tag
            .OpTodos.Text = LVMovimentos.Items.Count & " " & Funções.LoadString("F3859")
            ' When the user's NroNormaMateriais is non-zero, a clause is added that limits the
            ' report to rows whose ARQ03Func.CodFunCnr equals the user's employee code, after
            ' passing that code through FixString. The search routines end CondImprimir with a
            ' space, so the added "AND" joins it cleanly.
            .Condicao = CondImprimir &
                        If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .CondRegistos = CondRegistosImp
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' This dialog exposes the property as Condição, not Condicao. It needs no list selection, and
    ''' Opcao2 is enabled again on every call.
    ''' </summary>
    Public Sub ImprimirInventarios()
        With Principal.ImpInventarios
            .Condição = CondImprimir
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .Opcao2.Enabled = True
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Applies the same employee restriction as the entries-by-article report when
    ''' NroNormaMateriais is non-zero.
    ''' </summary>
    Public Sub ImprimirSaidasAbastecimento()
        With Principal.ImpSaidasArmazemAbastecimento
            .Condição = CondImprimir &
                If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Applies the same employee restriction as the supply report, here to the per-article outputs
    ''' dialog.
    ''' </summary>
    Public Sub ImprimirSaidasArtigo()
        With Principal.ImpSaidasArmazemArtigo
            .Condição = CondImprimir &
                If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Passes the search condition unchanged, with no employee restriction.
    ''' </summary>
    Public Sub ImprimirTransferencias()
        With Principal.ImpTransferArmazem
            .Condição = CondImprimir
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Each call creates a new RegEntrada, seeds it with the window's warehouse code (Tag) and name
    ''' (Text), and waits on it modally. The list clean-up below runs only after that dialog closes.
    ''' </summary>
    Public Sub IncluirEntrada()
        With New RegEntrada

            .Tag = "IncluirEntrada"
            .Armazem.Tag = Armazem.Tag
            .Armazem.Text = Armazem.Text
            .ShowDialog()

        End With
        With LVMovimentos
            'Remoção de Registos Consolidados caso o utilizador execute esta função sem atualizar a janela aberta através de (Editar->Atualizar)
            For Each ITM As ListViewItem In .Items
                ' Removes a row only when it is selected, has ImageIndex 1, and RegConsolidado is
                ' False, which every entry and inventory search sets.
                If Not RegConsolidado And ITM.ImageIndex = 1 AndAlso ITM.Selected Then
                    ' Index is read before removal so that selection can move to the row that
                    ' slides into the same position.
                    Dim index = ITM.Index

                    .Items.RemoveAt(index)

                    ' Count is used as a Boolean here: any non-zero value is true. An empty list
                    ' skips reselection.
                    If .Items.Count Then
                        ' If the removed row was the last one, selection moves to the new last
                        ' row. For example, with 5 rows, removing index 4 leaves Count 4; since 4
                        ' <= 4, index becomes 3.
                        If .Items.Count <= index Then index = .Items.Count - 1
                        .Items(index).Selected = True
                        .Items(index).Focused = True
                        .Items(index).EnsureVisible()
                    End If

                End If
            Next

            ' When the list is empty, the status text becomes an empty string; otherwise it shows
            ' "count label", e.g. "12 " followed by the F1971 text.
            StatusMov.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F1971"), "")
            ' ItensPorConsolidar is evaluated twice, once for the test and once for the text. Zero
            ' clears the label.
            StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), ItensPorConsolidar() & " " & Funções.LoadString("F1990"), "")
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Unlike IncluirEntrada, this assigns the warehouse code straight to the form's Armazem
    ''' property and sets CodIntDocEntrada to -1 before showing it. No rows are removed afterwards;
    ''' only the counters are refreshed.
    ''' </summary>
    Public Sub IncluirEntradaArtigo()
        With New RegEntradaArtigo

            .Tag = "IncluirMovEntradaArtigo"
            .Armazem = Armazem.Tag
            .CodIntDocEntrada = -1
            .ShowDialog()

        End With
        With LVMovimentos

            ' Uses the article-entry resource keys for the labels, so the status wording differs
            ' from IncluirEntrada.
            StatusMov.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F3859"), "")
            StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), ItensPorConsolidar() & " " & Funções.LoadString("F3862"), "")
            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Seeds the inventory form with both warehouse code and name, then refreshes the counters with
    ''' inventory-specific labels once the form closes.
    ''' </summary>
    Public Sub IncluirInventario()
        With New RegInventario

            .Tag = "IncluirInventario"
            .Armazem.Tag = Armazem.Tag
            .Armazem.Text = Armazem.Text
            .ShowDialog()

        End With

        With LVMovimentos
            StatusMov.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F2040"), "")
            StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), ItensPorConsolidar() & " " & Funções.LoadString("F2044"), "")
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' The supply form gets no warehouse from this window. After it closes, only StatusMov is
    ''' refreshed; StatusMovPorConsolidar is left as it was.
    ''' </summary>
    Public Sub IncluirSaidaAbastecimento()
        With New RegAbast
            .Tag = "IncluirSaidaArmazem"
            .ShowDialog()
        End With

        StatusMov.Text = If(LVMovimentos.Items.Count, LVMovimentos.Items.Count & " " & Funções.LoadString("F1985"), "")
        LVMovimentos.Select()
        LVMovimentos.Focus()

    End Sub

    ''' <summary>
    ''' Mirrors IncluirSaidaAbastecimento with the per-article outputs form, including the same tag
    ''' and label key.
    ''' </summary>
    Public Sub IncluirSaidaArtigo()
        With New RegArt
            .Tag = "IncluirSaidaArmazem"
            .ShowDialog()
        End With

        StatusMov.Text = If(LVMovimentos.Items.Count, LVMovimentos.Items.Count & " " & Funções.LoadString("F1985"), "")
        LVMovimentos.Select()
        LVMovimentos.Focus()

    End Sub

    ''' <summary>
    ''' The window's warehouse becomes the transfer's origin warehouse. Both counters are refreshed
    ''' after the dialog closes.
    ''' </summary>
    Public Sub IncluirTransferencia()
        With New RegTransfer
            .Tag = "IncluirTransferencia"
            .ArmazemOrigem.Tag = Armazem.Tag
            .ArmazemOrigem.Text = Armazem.Text
            .ShowDialog()
        End With
        StatusMov.Text = If(LVMovimentos.Items.Count, LVMovimentos.Items.Count & " " & Funções.LoadString("F2039"), "")
        ' ItensPorConsolidar is called without parentheses, which VB allows for a parameterless
        ' function. It is still run twice.
        StatusMovPorConsolidar.Text = If(ItensPorConsolidar, ItensPorConsolidar & " " & Funções.LoadString("F2087"), "")
        LVMovimentos.Select()
        LVMovimentos.Focus()

    End Sub

    ''' <summary>
    ''' Counts the rows drawn with image index 0 by scanning every ListView item. For example, rows
    ''' with ImageIndex 0, 1 and 0 give 2. An empty list gives 0, which the callers turn into an
    ''' empty label.
    ''' </summary>
    Private Function ItensPorConsolidar() As Integer
        Return LVMovimentos.Items.Cast(Of ListViewItem).Count(Function(X As ListViewItem) X.ImageIndex = 0)
    End Function

    'Devoluções Armazem
    Public Sub ProcurarDevolucoesArmazem()
        ' Text that is empty or only whitespace does nothing and leaves the current filter in
        ' place. The entry and inventory searches use IsNullOrEmpty instead, so a spaces-only
        ' entry still runs there.
        If Not String.IsNullOrWhiteSpace(ProcurarPor.Text) Then

            ' Starting a search enables both clear-filter controls and resets the record-count and
            ' record-condition strings that the loaders and print routines share.
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            NRegistos = ""
            CondRegistos = ""
            CondRegImprimir = ""
            ' dscArtigo holds the description column expression for the current Idioma. Only case
            ' 2 rewrites and uses it.
            Dim dscArtigo As String = DscParam.DscMestreArtigos(Idioma)
            Dim condição As String = String.Empty
            ' The search text is prepared twice: texto goes through the print validator for the
            ' report condition, and textoLIKE through the search validator for the SQL LIKE. Both
            ' then pass through FixString before being inserted between quotes.
            Dim texto As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim textoLIKE As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))
            ' The ProcurarEm index chooses which columns the text is matched against. The SQL and
            ' report versions of each case cover the same columns, so the printed rows follow the
            ' on-screen search.
            Select Case ProcurarEm.SelectedIndex

                Case 0
                    condição = "AND (Cadap.CodDocCst LIKE '" & textoLIKE & "' OR Cadap.CodTipMov LIKE '" & textoLIKE & "' OR Cadap.CodRefere LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Cadap.CodDocCst} LIKE '" & texto & "' OR {Cadap.CodTipMov} LIKE '" & texto & "' OR {Cadap.CodRefere} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F0797") & " (" & ProcurarPor.Text & ")"
                Case 1 'Código (Ref. Interna) do artigo
                    condição = "AND Movimentos.CodArtigo LIKE '" & textoLIKE & "' "
                    CondImprimir = "AND {Movimentos.CodArtigo} LIKE '" & texto & "' "
                    FiltroMovArmazem = Funções.LoadString("F0171") & " (" & ProcurarPor.Text & ")"
                Case 2 'Descrição do artigo
                    ' If the expression is exactly "MestreArtigos.DscArtigo", dscArtigo becomes
                    ' empty and only the base column is searched. Otherwise the leading
                    ' "MestreArtigos.DscArtigo, " is stripped to leave the other column; for
                    ' example, "MestreArtigos.DscArtigo, T.C" becomes "T.C".
                    dscArtigo = If(dscArtigo <> "MestreArtigos.DscArtigo", dscArtigo.Replace("MestreArtigos.DscArtigo, ", ""), "")
                    ' With another column present, a row matches on that column when it holds
                    ' text. It falls back to the base description only when that column is NULL or
                    ' empty, so a row is tested on one description only.
                    condição = If(dscArtigo <> "",
                               "AND (((" & dscArtigo & " IS NULL OR " & dscArtigo & " = '') " & "AND MestreArtigos.DscArtigo LIKE '" & textoLIKE & "') OR " & dscArtigo & " LIKE '" & textoLIKE & "') ",
                               "AND MestreArtigos.DscArtigo LIKE '" & textoLIKE & "' ")
                    ' The report version repeats the same fallback with IsNull. It adds an
                    ' explicit Not IsNull guard on the other-column branch, where the SQL version
                    ' relies on LIKE not matching a NULL.
                    CondImprimir = If(dscArtigo <> "",
                               "AND (((IsNull({" & dscArtigo & "}) OR {" & dscArtigo & "} = '') " & "AND {MestreArtigos.DscArtigo} LIKE '" & texto & "') OR (Not IsNUll({" & dscArtigo & "}) AND {" & dscArtigo & "} LIKE '" & texto & "')) ",
                               "AND {MestreArtigos.DscArtigo} LIKE '" & texto & "' ")
                    FiltroMovArmazem = Funções.LoadString("F0174") & " (" & ProcurarPor.Text & ")"
                Case 3
                    condição = "AND Cadap.CodOrdClb LIKE '" & textoLIKE & "' "
                    CondImprimir = "AND {Cadap.CodOrdClb} LIKE '" & texto & "' "
                    FiltroMovArmazem = Funções.LoadString("F0812") & " (" & ProcurarPor.Text & ")"
                Case 4
                    condição = "AND Cadap.CodObjeto LIKE '" & textoLIKE & "' "
                    CondImprimir = "AND {Cadap.CodObjeto} LIKE '" & texto & "' "
                    ' The caption key depends on Principal.Produto: "AWW" or "AWWE" picks F1530,
                    ' and any other product picks F0625.
                    FiltroMovArmazem = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"
                Case 5 'Código do centro de custos ou do cliente
                    condição = "AND (Cadap.CodCenCst LIKE '" & textoLIKE & "' OR Cadap.CodCliNte LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Cadap.CodCenCst} LIKE '" & texto & "' OR {Cadap.CodCliNte} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"
                Case 6
                    condição = "AND Cadap.CodConta_ LIKE '" & textoLIKE & "' "
                    CondImprimir = "AND {Cadap.CodConta_} LIKE '" & texto & "' "
                    FiltroMovArmazem = Funções.LoadString("F0799") & " (" & ProcurarPor.Text & ")"
            End Select

            ' Only the report condition gets the warehouse, movement code 'A' and FlgCnsLid = True
            ' clauses. The SQL fragment passed to the loader holds just the search terms.
            CondImprimir = CondImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Armazem.Tag) & "' AND {Movimentos.CodMovMto} = 'A' AND {Movimentos.FlgCnsLid} = True "
            ' The caption gets a first line with the warehouse name under its label; the search
            ' description moves to the second line.
            FiltroMovArmazem = Funções.LoadString("F2140") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem
            CarregarRegistosDevolucoesArmazem(condição)
        End If
    End Sub

    'Devoluções Fornecedores
    Public Sub ProcurarDevolucoesFornecedores()
        ' Same flow as the warehouse-returns search, but matching entry, request, article and
        ' supplier columns, and printing movement code 'F'.
        If Not String.IsNullOrWhiteSpace(ProcurarPor.Text) Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            NRegistos = ""
            CondRegistos = ""
            CondRegImprimir = ""
            Dim dscArtigo As String = DscParam.DscMestreArtigos(Idioma)
            Dim condição As String = String.Empty
            Dim texto As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim textoLIKE As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))
            Select Case ProcurarEm.SelectedIndex

                Case 0 'Número do documento, Tipo de Movimento, Número do documento do fornecedor
                    condição = "AND (Entradas.CodEntrda LIKE '" & textoLIKE & "' OR Entradas.CodTipMov LIKE '" & textoLIKE & "' OR Entradas.DocEntrda LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.CodEntrda} LIKE '" & texto & "' OR {Entradas.CodTipMov} LIKE '" & texto & "' OR {Entradas.DocEntrda} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F1103") & " (" & ProcurarPor.Text & ")"
                Case 1
                    condição = "AND (ReqEnc.CodRqcEnc LIKE '" & textoLIKE & "' OR ReqEnc.DscRqcEnc LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({ReqEnc.CodRqcEnc} LIKE '" & texto & "' OR {ReqEnc.DscRqcEnc} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F3908") & " (" & ProcurarPor.Text & ")"
                Case 2
                    dscArtigo = If(dscArtigo <> "MestreArtigos.DscArtigo", dscArtigo.Replace("MestreArtigos.DscArtigo, ", ""), "")
                    ' The opening parenthesis after "AND" is closed inside whichever branch is
                    ' chosen. A row matches when either the article code or the chosen description
                    ' matches.
                    condição = "AND (Movimentos.CodArtigo LIKE '" & textoLIKE & "' OR " &
                        If(dscArtigo <> "",
                           "((" & dscArtigo & " IS NULL OR " & dscArtigo & " = '') " & "AND MestreArtigos.DscArtigo LIKE '" & textoLIKE & "') OR " & dscArtigo & " LIKE '" & textoLIKE & "') ",
                           "MestreArtigos.DscArtigo LIKE '" & textoLIKE & "') ")
                    ' Report-side twin of the code-or-description test above, with the same IsNull
                    ' fallback.
                    CondImprimir = "AND ({Movimentos.CodArtigo} LIKE '" & texto & "' OR " &
                        If(dscArtigo <> "",
                           "((IsNull({" & dscArtigo & "}) OR {" & dscArtigo & "} = '') " & "AND {MestreArtigos.DscArtigo} LIKE '" & texto & "') OR (Not IsNUll({" & dscArtigo & "}) AND {" & dscArtigo & "} LIKE '" & texto & "')) ",
                           "{MestreArtigos.DscArtigo} LIKE '" & texto & "') ")
                    FiltroMovArmazem = Funções.LoadString("F3325") & " (" & ProcurarPor.Text & ")"
                Case 3 'Cod Fornecedor, NomFtsFcd
                    condição = "AND (Entradas.CodForNcd LIKE '" & textoLIKE & "' OR Forneced.NomFtsFcd LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.CodForNcd} LIKE '" & texto & "' OR {Forneced.NomFtsFcd} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F1104") & " (" & ProcurarPor.Text & ")"
            End Select

            ' Limits the printed rows to this warehouse, movement code 'F' and consolidated rows
            ' (FlgCnsLid = True).
            CondImprimir = CondImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Armazem.Tag) & "' AND {Movimentos.CodMovMto} = 'F' AND {Movimentos.FlgCnsLid} = True "
            FiltroMovArmazem = Funções.LoadString("F2139") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem
            CarregarRegistosDevolucoesFornecedores(condição)
        End If
    End Sub

    'Entradas
    Public Sub ProcurarEntradas()
        ' Searches entries that are not yet consolidated. The consolidation test leads the SQL
        ' fragment, and the search terms are appended to it with &=.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            NRegistos = ""
            CondRegistos = ""
            CondRegImprimir = ""
            Dim CondEntradasNaoConsolidadas As String = String.Empty
            Dim texto As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim textoLIKE As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

            ' The Boolean literal depends on the engine: JET compares to False and SQL to 0, and
            ' both treat NULL as not consolidated. Any other MotorBD value leaves the fragment
            ' without a consolidation test.
            If Propriedades.MotorBD = "JET" Then
                CondEntradasNaoConsolidadas = "AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEntradasNaoConsolidadas = "AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = 0) "
            End If

            Select Case ProcurarEm.SelectedIndex
                Case 0 'Número do documento, Tipo de Movimento, Número do documento do fornecedor
                    CondEntradasNaoConsolidadas &= "AND (Entradas.CodEntrda LIKE '" & textoLIKE & "' OR Entradas.CodTipMov LIKE '" & textoLIKE & "' OR Entradas.DocEntrda LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.CodEntrda} LIKE '" & texto & "' OR {Entradas.CodTipMov} LIKE '" & texto & "' OR {Entradas.DocEntrda} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F1103") & " (" & ProcurarPor.Text & ")"
                Case 1
                    CondEntradasNaoConsolidadas &= "AND (Entradas.CodForNcd LIKE '" & textoLIKE & "' OR Forneced.NomFtsFcd LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.CodForNcd} LIKE '" & texto & "' OR {Forneced.NomFtsFcd} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F1104") & " (" & ProcurarPor.Text & ")"
                Case 2
                    CondEntradasNaoConsolidadas &= "AND (ReqEnc.CodRqcEnc LIKE '" & textoLIKE & "' OR ReqEnc.DscRqcEnc LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({ReqEnc.CodRqcEnc} LIKE '" & texto & "' OR {ReqEnc.DscRqcEnc} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F3908") & " (" & ProcurarPor.Text & ")"
                Case 3
                    CondEntradasNaoConsolidadas &= "AND (Entradas.DscEntrda LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.DscEntrda} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F2000") & " (" & ProcurarPor.Text & ")"

            End Select

            ' Condição de impressão do relatório
            CondImprimir = CondImprimir & "AND {Entradas.CodArmaze} = '" & Funções.FixString(Armazem.Tag) & "' AND (IsNull({Entradas.FlgCnsLid}) OR {Entradas.FlgCnsLid} = False) "
            ' The caption joins two resource strings and the warehouse name on the first line,
            ' then the search description on the next.
            FiltroMovArmazem = Funções.LoadString("F1971") & " - " & Funções.LoadString("F3858") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem
            ' Clearing RegConsolidado marks the list as showing unconsolidated entries.
            ' IncluirEntrada checks this before dropping selected rows with ImageIndex 1.
            RegConsolidado = False
            CarregarRegistosEntradas(CondEntradasNaoConsolidadas)
        End If
    End Sub

    'Entradas Artigos
    Public Sub ProcurarEntradasArtigos()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            NRegistos = ""
            CondRegistos = ""
            CondRegImprimir = ""
            Dim dscArtigo As String = DscParam.DscMestreArtigos(Idioma)
            Dim CondEntradasNaoConsolidadas As String = String.Empty
            ' Unlike the other searches, the text first passes through ToSearchBoxPrint or
            ' ToSearchBox, and only then through the validators and FixString.
            Dim texto As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text.ToSearchBoxPrint))
            Dim textoLIKE As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text.ToSearchBox))

            If Propriedades.MotorBD = "JET" Then
                ' The consolidation flag is tested on Movimentos here rather than on Entradas,
                ' because this search lists movement lines.
                CondEntradasNaoConsolidadas = "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEntradasNaoConsolidadas = "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = 0) "
            End If

            Select Case ProcurarEm.SelectedIndex
                Case 0 'Número do documento, Tipo de Movimento, Número do documento do fornecedor
                    CondEntradasNaoConsolidadas &= "AND (Entradas.CodEntrda LIKE '" & textoLIKE & "' OR Entradas.CodTipMov LIKE '" & textoLIKE & "' OR Entradas.DocEntrda LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.CodEntrda} LIKE '" & texto & "' OR {Entradas.CodTipMov} LIKE '" & texto & "' OR {Entradas.DocEntrda} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F1103") & " (" & ProcurarPor.Text & ")"
                Case 1
                    CondEntradasNaoConsolidadas &= "AND (ReqEnc.CodRqcEnc LIKE '" & textoLIKE & "' OR ReqEnc.DscRqcEnc LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({ReqEnc.CodRqcEnc} LIKE '" & texto & "' OR {ReqEnc.DscRqcEnc} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F3908") & " (" & ProcurarPor.Text & ")"
                Case 2
                    dscArtigo = If(dscArtigo <> "MestreArtigos.DscArtigo", dscArtigo.Replace("MestreArtigos.DscArtigo, ", ""), "")
                    ' Case 2 matches the article code or the chosen description, using the same
                    ' dscArtigo rewrite as the returns searches.
                    CondEntradasNaoConsolidadas &= "AND (Movimentos.CodArtigo LIKE '" & textoLIKE & "' OR " &
                        If(dscArtigo <> "",
                           "((" & dscArtigo & " IS NULL OR " & dscArtigo & " = '') " & "AND MestreArtigos.DscArtigo LIKE '" & textoLIKE & "') OR " & dscArtigo & " LIKE '" & textoLIKE & "') ",
                           "MestreArtigos.DscArtigo LIKE '" & textoLIKE & "') ")
                    CondImprimir = "AND ({Movimentos.CodArtigo} LIKE '" & texto & "' OR " &
                        If(dscArtigo <> "",
                           "((IsNull({" & dscArtigo & "}) OR {" & dscArtigo & "} = '') " & "AND {MestreArtigos.DscArtigo} LIKE '" & texto & "') OR (Not IsNUll({" & dscArtigo & "}) AND {" & dscArtigo & "} LIKE '" & texto & "')) ",
                           "{MestreArtigos.DscArtigo} LIKE '" & texto & "') ")
                    FiltroMovArmazem = Funções.LoadString("F3325") & " (" & ProcurarPor.Text & ")"
                Case 3
                    CondEntradasNaoConsolidadas &= "AND (Entradas.CodForNcd LIKE '" & textoLIKE & "' OR Forneced.NomFtsFcd LIKE '" & textoLIKE & "') "
                    CondImprimir = "AND ({Entradas.CodForNcd} LIKE '" & texto & "' OR {Forneced.NomFtsFcd} LIKE '" & texto & "') "
                    FiltroMovArmazem = Funções.LoadString("F1104") & " (" & ProcurarPor.Text & ")"
            End Select

            ' Condição de impressão do relatório
            CondImprimir = CondImprimir & "AND {Entradas.CodArmaze} = '" & Funções.FixString(Armazem.Tag) & "' AND {Movimentos.CodMovMto} = 'E' AND (IsNull({Movimentos.FlgCnsLid}) OR {Movimentos.FlgCnsLid} = False) "
            ' The report side adds movement code 'E' and the unconsolidated test on Movimentos to
            ' the warehouse clause.
            FiltroMovArmazem = Funções.LoadString("F1971") & " - " & Funções.LoadString("F3859") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem
            RegConsolidado = False
            CarregarRegistosEntradasArtigos(CondEntradasNaoConsolidadas)
        End If
    End Sub

    'Inventários
    Public Sub ProcurarInventarios()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            NRegistos = ""
            CondRegistos = ""
            CondRegImprimir = ""
            Dim CondEntradasNaoConsolidadas As String = String.Empty
            Dim texto As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim textoLIKE As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

            If Propriedades.MotorBD = "JET" Then
                ' FlgCnsLid is left unqualified here, unlike in the other searches, and is used
                ' with the same JET/SQL literal split.
                CondEntradasNaoConsolidadas = "AND (FlgCnsLid IS NULL OR FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEntradasNaoConsolidadas = "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0) "
            End If

            Select Case ProcurarEm.SelectedIndex
                Case 0 'Número do documento
                    CondEntradasNaoConsolidadas &= "AND Inventario.CodInvTar LIKE '" & textoLIKE & "' "
                    CondImprimir = "AND {Inventario.CodInvTar} LIKE '" & texto & "' "
                    FiltroMovArmazem = Funções.LoadString("F2069") & " (" & ProcurarPor.Text & ")"
                Case 1
                    CondEntradasNaoConsolidadas &= "AND Inventario.DscInvTar LIKE '" & textoLIKE & "' "
                    CondImprimir = "AND {Inventario.DscInvTar} LIKE '" & texto & "' "
                    FiltroMovArmazem = Funções.LoadString("F2070") & " (" & ProcurarPor.Text & ")"
            End Select

            ' Condição de impressão do relatório
            CondImprimir = "{Inventario.CodArmaze} = '" & Funções.FixString(Armazem.Tag) & "' AND (IsNull({Inventario.FlgCnsLid}) OR {Inventario.FlgCnsLid} = False) " & CondImprimir
            FiltroMovArmazem = Funções.LoadString("F2071") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem
            ' Clears RegConsolidado and then loads the inventories matching the unconsolidated
            ' filter plus the search clause.
            RegConsolidado = False
            CarregarRegistosInventarios(CondEntradasNaoConsolidadas)
        End If
    End Sub

End Class
End Namespace
