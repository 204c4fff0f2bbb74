' Loads warehouse movements into the form's LVMovimentos list view. CarregarListViewEntradas reads
' ModuloEntradas and picks one of two layouts. For that layout it rebuilds the ProcurarEm search
' options and the list columns, primes the shared CSListagem sorter, and sets the default print
' order and date window. It then calls the loader for that mode. CarregarRegistosDevolucoesArmazem
' builds one SELECT over Movimentos and its joined tables, limits it by the logged-in entity,
' systems and material norms, and fills the list view. Both methods share the NRegistos,
' CondRegistos and CondImprimir string fields, which hold whatever their last assignment left.
Imports ObsaRen
Imports ObsaRen.Functions.CSFiltros.TipoFiltroData
Imports ObsaRen.Functions.CSFiltros.TipoFiltroNumerico
Imports ObsaRen.Functions.FuncoesBD

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the search box and filter buttons, then branches on ModuloEntradas. A value other
    ''' than "Entradas" or "EntradasArtigos" leaves the columns and items untouched, though
    ''' NRegistos is still updated.
    ''' </summary>
    Public Sub CarregarListViewEntradas()

        ' Both clear-filter actions are disabled because the filter set is reset below, so there
        ' is nothing left to clear.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' A black foreground marks text the user typed. It is replaced by the gray prompt string,
        ' so the box no longer reads as an active search.
        If ProcurarPor.ForeColor = Color.Black Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363") 'Procurar por:
        End If

        ' "TOP 10 " is inserted right after SELECT DISTINCT in the query, and an empty string
        ' means no row limit. Whether this string is empty also decides if the print criterion
        ' lists row ids one by one.
        NRegistos = If(Reg10.Checked, "TOP 10 ", "")

        If ModuloEntradas = "Entradas" Then 'STK
            'Stock Inicial
            Me.Text = Funções.LoadString("F1971") & " - " & Funções.LoadString("F3858")
            ' The return actions are hidden for initial stock and shown in the article-entry mode.
            Devolver.Visible = False
            DevolverMenuItem.Visible = False
            FConjuntoEntrada.LimparFiltro()
            With ProcurarEm
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0136")) 'Nº Documento
                .Items.Add(Funções.LoadString("F0013")) 'Artigo
                .Items.Add(Funções.LoadString("F2688")) 'Utilizador
                .Items.Add(Funções.LoadString("F0137")) 'Data do documento
                ' Index 3 preselects the fourth option added above, the document date.
                .SelectedIndex = 3
            End With

            With LVMovimentos
                .Clear() '<- Sorter já inicializado no _Loaded da FormMain, não necessita de ser reinicializado aqui
                .MultiSelect = True
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0136"), 140, HorizontalAlignment.Left) 'Documento
                .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0013"), 130, HorizontalAlignment.Left) 'Artigo
                .Columns.Add(Funções.LoadString("F2688"), 160, HorizontalAlignment.Left) 'Utilizador
                .Columns.Add(Funções.LoadString("F0137"), 280, HorizontalAlignment.Left) 'Data
                .Columns.Add(Funções.LoadString("F0103"), 100, HorizontalAlignment.Right) 'Quantidade

                'Inicialização OBRIGATÓRIA!! e antes de qualquer alteração da ordenação para fdos modos
                'se os dados do sorter estiverem diferentes daquilo que é pretendido, a fição de trocar de ordenação não funciona!
                'A primeira coluna ordenada é a 1 (o sorter interno utiliza indices 0-based)
                CSListagem.Data = True '<Se verdadeiro, converte para date antes de comparar
                CSListagem.Numeric = False
                CSListagem.SortColumn = 1
                CSListagem.Order = SortOrder.Descending ''Pela coluna 1, de forma descendente
                ' The sorter is attached and applied on an empty list, so the sort icon and sort
                ' state are consistent before CarregarEntradas adds rows.
                .ListViewItemSorter = CSListagem
                .Sort()
                .Select() 'Necessário para dar o foco à LV e ativar as setas direcionais na LV e nao na ComboBox
                .SetSortIcon(CSListagem.SortColumn, CType(CSListagem.Order, ListViewExtensions.SortOrder)) 'Aviso! usar as constantes das próprias classes, que podem ter valores diferentes!
                'Que ordem imprimir default
                With OrdemImprimir
                    ' The default print order is by Entradas.DatEntrda, ascending.
                    .Tabela = "Entradas"
                    .Campo = "DatEntrda"
                    .Ordem = 0 'Ascendente
                End With

                ' RegAno limits rows to dates from day 1 of month 1 of the current year, and
                ' RegMes to dates from day 1 of the current month. Each condition is built twice:
                ' FData gives SQL text and FImpData gives the braced report-formula text. Both
                ' begin with "AND " and end with a space, so they can be appended directly after
                ' other clauses. When neither option is checked, both fields keep their earlier
                ' values.
                If RegAno.Checked Then
                    CondRegistos = "AND Entradas.DatEntrda >= " & Funções.FData(New DateTime(Now.Year, 1, 1).Date) & " "
                    CondRegImprimir = "AND {Entradas.DatEntrda} >= " & Funções.FImpData(New DateTime(Now.Year, 1, 1).Date) & " "
                ElseIf RegMes.Checked Then
                    CondRegistos = "AND Entradas.DatEntrda >= " & Funções.FData(New DateTime(Now.Year, Now.Month, 1).Date) & " "
                    CondRegImprimir = "AND {Entradas.DatEntrda} >= " & Funções.FImpData(New DateTime(Now.Year, Now.Month, 1).Date) & " "
                End If
                ' Runs only after the sorter, print order and conditions are set, since the loader
                ' reads those fields.
                CarregarEntradas()
            End With

        ElseIf ModuloEntradas = "EntradasArtigos" Then 'STK
            Me.Text = Funções.LoadString("F1971") & " - " & Funções.LoadString("F3859")
            Devolver.Visible = True
            DevolverMenuItem.Visible = True
            ' Resets the filter set that belongs to the article-entry mode, not the
            ' FConjuntoEntrada set used by the first branch.
            FConjuntoEntradaArtigo.LimparFiltro()
            With ProcurarEm
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0136")) 'Nº Documento
                .Items.Add(Funções.LoadString("F2688")) 'Utilizador
                .Items.Add(Funções.LoadString("F0045")) 'Localização
                .Items.Add(Funções.LoadString("F0013")) 'Artigo
                ' Index 2 preselects the third option in this list, the location.
                .SelectedIndex = 2
            End With

            With LVMovimentos
                .Clear() '<- Sorter já inicializado no _Loaded da FormMain, não necessita de ser reinicializado aqui
                .MultiSelect = True
                .View = View.Details
                ' This mode has eleven columns, covering movement line, unit, currency, cost and
                ' value.
                .Columns.Add(Funções.LoadString("F0136"), 80, HorizontalAlignment.Left) 'Documento
                .Columns.Add(Funções.LoadString("F0102"), 40, HorizontalAlignment.Right) 'Lin.
                .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F2688"), 140, HorizontalAlignment.Left) 'Utilizador
                .Columns.Add(Funções.LoadString("F0045"), 115, HorizontalAlignment.Left) 'Localização
                .Columns.Add(Funções.LoadString("F0013"), 90, HorizontalAlignment.Left) 'Descrição Artigo

                .Columns.Add(Funções.LoadString("F3373"), 60, HorizontalAlignment.Left) 'Un.
                .Columns.Add(Funções.LoadString("F0117"), 70, HorizontalAlignment.Right) 'Qtd.
                .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left) 'Mda.
                .Columns.Add(Funções.LoadString("F0118"), 70, HorizontalAlignment.Right) 'Custo
                .Columns.Add(Funções.LoadString("F0672"), 90, HorizontalAlignment.Right) 'Valor

                'Inicialização OBRIGATÓRIA!! e antes de qualquer alteração da ordenação para fdos modos
                'se os dados do sorter estiverem diferentes daquilo que é pretendido, a fição de trocar de ordenação não funciona!
                'A primeira coluna ordenada é a 1 (o sorter interno utiliza indices 0-based)
                CSListagem.Data = True '<Se verdadeiro, converte para date antes de comparar
                CSListagem.Numeric = False
                ' This mode sorts on index 2, the third column, in descending order.
                CSListagem.SortColumn = 2
                CSListagem.Order = SortOrder.Descending
                .ListViewItemSorter = CSListagem
                .Sort()
                .Select() 'Necessário para dar o foco à LV e ativar as setas direcionais na LV e nao na ComboBox
                .SetSortIcon(CSListagem.SortColumn, CType(CSListagem.Order, ListViewExtensions.SortOrder)) 'Aviso! usar as constantes das próprias classes, que podem ter valores diferentes!
            End With

            'Que ordem imprimir default
            With OrdemImprimir
                ' The default print order is by Movimentos.DatMovMto, ascending.
                .Tabela = "Movimentos"
                .Campo = "DatMovMto"
                .Ordem = 0 'Ascendente
            End With

            ' Same date window as in the first branch, but applied to Movimentos.DatMovMto.
            If RegAno.Checked Then
                CondRegistos = "AND Movimentos.DatMovMto >= " & Funções.FData(New DateTime(Now.Year, 1, 1).Date) & " "
                CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Funções.FImpData(New DateTime(Now.Year, 1, 1).Date) & " "
            ElseIf RegMes.Checked Then
                CondRegistos = "AND Movimentos.DatMovMto >= " & Funções.FData(New DateTime(Now.Year, Now.Month, 1).Date) & " "
                CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Funções.FImpData(New DateTime(Now.Year, Now.Month, 1).Date) & " "
            End If
            ' Called after the With block closes, once the sorter, print order and date conditions
            ' are all in place.
            CarregarEntradasArtigos()

        End If

    End Sub

    ''' <summary>
    ''' Loads movements with CodMovMto 'A' for the warehouse in Armazem.Tag. Condicao is appended to
    ''' the WHERE clause as it stands, so it must be empty or begin with "AND ". The method also
    ''' extends CondImprimir with matching report criteria.
    ''' </summary>
    Public Sub CarregarRegistosDevolucoesArmazem(Condicao As String)
        'Carregamento das várias linhas
        'Mostrar Movimentos
        Dim FlgConsolidado As String = String.Empty '"" => Consolidados e não consolidados , "AND Movimentos.FlgCnsLid = True ' => Consolidados , "AND Movimentos.FlgCnsLid = False ' => Não consolidados
        Dim CstMovMto As Double = 0D
        Dim VlrMovMto As Double = 0D
        Dim ItemL As New List(Of ListViewItem)
        Dim QtdMovMto As Double = 0D

        Cursor = Cursors.WaitCursor
        ' The sorter is detached so adding rows causes no sorting. BeginUpdate suspends repainting
        ' until the EndUpdate call near the end.
        LVMovimentos.Items.Clear()
        LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()
        StatusMov.Text = ""
        StatusMovPorConsolidar.Text = ""

        ' JET takes the boolean literal True and SQL takes 1. Any other engine adds no flag
        ' clause, so both consolidated and unconsolidated rows are returned.
        If Propriedades.MotorBD = "JET" Then
            FlgConsolidado = "AND Movimentos.FlgCnsLid = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            FlgConsolidado = "AND Movimentos.FlgCnsLid = 1 "
        End If
        'Limitação das Entidades a escolher
        If Principal.LoginEntidade.Tag = "CenCusto" And Not Principal.LoginEntidade.CodeText = "" Then
            FlgConsolidado = FlgConsolidado & "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondImprimir &= "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Not Principal.LoginEntidade.CodeText = "" Then
            FlgConsolidado = FlgConsolidado & "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImprimir &= "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            'Pode ter mais do que uma entidade associada.
            'Senão pode ser cliente ou centro de custo, pode ser uma e outra
            If Principal.Utilizador.TipoEntidade = "I" Then
                FlgConsolidado = FlgConsolidado & "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                FlgConsolidado = FlgConsolidado & "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                FlgConsolidado = FlgConsolidado & "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImprimir &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If
        'Código do Sistema
        If Principal.Utilizador.NroSistemas <> 0 Then
            FlgConsolidado = FlgConsolidado & "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
            CondImprimir &= "AND ((Not IsNull({Cadap.CodSistem}) AND {Cadap.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "
        End If

        ' The LEFT JOINs keep movements that have no Cadap, expense or article row. The WHERE
        ' clause runs in this order: fixed type and warehouse, then FlgConsolidado, CondRegistos,
        ' Condicao, and finally the ARQ03Func clause when the user has material norms.
        ' Newest-first ordering makes TOP 10 pick the ten most recent movements.
        FlgConsolidado = "SELECT DISTINCT " & NRegistos & " Movimentos.UltMovMto, Cadap.CodDocCst, " &
                                         "Movimentos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Movimentos.DatMovMto, Movimentos.QtdMovMto, " &
                                         "MestreArtigos.UndArtigo, Movimentos.CstMovMto, Cadap.CodOrdClb, Cadap.CodObjeto, " &
                                         "Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_ " &
                                         "FROM ((((Movimentos LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " &
                                            "LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " &
                                            "LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                                            "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
                                         "WHERE Movimentos.CodMovMto = 'A' AND " &
                                           "Movimentos.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' " &
                                            FlgConsolidado & CondRegistos & Condicao &
                                           If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
                                         "ORDER BY Movimentos.DatMovMto DESC"

        Using dsMov As DataSet = Funções.BDSelect(FlgConsolidado)
            ' Rows are processed only when the query returns at least one table holding at least
            ' one row. Otherwise the list stays empty.
            If dsMov.Tables.Count <> 0 AndAlso dsMov.Tables(0).Rows.Count <> 0 Then
                ' This snapshot is restored on error, so a partly built OR list is never left in
                ' CondImprimir.
                Dim CondImprimirInicial As String = CondImprimir
                Try
                    ' With a row limit, the report must print exactly the loaded rows, so each
                    ' UltMovMto is OR-ed inside parentheses. For example, ids 7 and 9 give "AND
                    ' ({Movimentos.UltMovMto} = 7 OR {Movimentos.UltMovMto} = 9) ".
                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= "AND ("
                    For Each dRowLeitura As DataRow In dsMov.Tables(0).Rows
                        ' The Tag holds UltMovMto, or an empty string when it is null. It is also
                        ' the value written into the print criterion.
                        Dim ListItemLeitura As New ListViewItem With {.Tag = If(dRowLeitura.IsNull("UltMovMto"), "", dRowLeitura("UltMovMto"))}
                        'Critério print
                        If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Movimentos.UltMovMto} = " & ListItemLeitura.Tag & " "
                        'Txt = Codigo
                        ListItemLeitura.Text = If(dRowLeitura.IsNull("CodDocCst"), "", dRowLeitura("CodDocCst"))
                        'Outras colunas
                        ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("CodArtigo"), "", dRowLeitura("CodArtigo")))
                        ListItemLeitura.SubItems.Add(DscParam.DscMestreArtigos(dRowLeitura, Idioma, False))
                        ' The date is formatted with Propriedades.DateFormat plus hours and
                        ' minutes. A null date gives an empty cell.
                        ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("DatMovMto"), "", CType(dRowLeitura("DatMovMto"), DateTime).ToString(Propriedades.DateFormat & " HH:mm")))
                        ' A null quantity counts as 0, so the value column below also becomes 0.
                        QtdMovMto = If(dRowLeitura.IsNull("QtdMovMto"), 0D, CDbl(dRowLeitura("QtdMovMto")))
                        ListItemLeitura.SubItems.Add(QtdMovMto.ToDecimal)
                        ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("UndArtigo"), "", dRowLeitura("UndArtigo")))
                        CstMovMto = If(dRowLeitura.IsNull("CstMovMto"), 0D, CDbl(dRowLeitura("CstMovMto")))
                        ' The value is quantity times unit cost, for example 2.5 × 4 = 10. A null
                        ' cost gives 0.
                        ListItemLeitura.SubItems.Add((QtdMovMto * CstMovMto).ToDecimal)
                        ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("CodOrdClb"), "", dRowLeitura("CodOrdClb")))
                        ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("CodObjeto"), "", dRowLeitura("CodObjeto")))
                        ' The entity column shows the cost centre for 'I' and the client for 'E',
                        ' matched case-insensitively. Other or null types add an empty cell, so
                        ' every row keeps the same number of subitems.
                        If Not dRowLeitura.IsNull("FlgTipEnt") AndAlso dRowLeitura("FlgTipEnt").ToString.ToUpper = "I" Then
                            ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("CodCenCst"), "", dRowLeitura("CodCenCst")))
                        ElseIf Not dRowLeitura.IsNull("FlgTipEnt") AndAlso dRowLeitura("FlgTipEnt").ToString.ToUpper = "E" Then
                            ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("CodCliNte"), "", dRowLeitura("CodCliNte")))
                        Else
                            ListItemLeitura.SubItems.Add("")
                        End If
                        ListItemLeitura.SubItems.Add(If(dRowLeitura.IsNull("CodConta_"), "", dRowLeitura("CodConta_")))

                        'Add Lisitng
                        ListItemLeitura.ForeColor = Color.Gray
                        ' Every row is shown gray with image index 1.
                        ListItemLeitura.ImageIndex = 1
                        ItemL.Add(ListItemLeitura)
                    Next dRowLeitura
                    ' Items are added in one batch after the loop. If the loop throws, no rows
                    ' from this query reach the list.
                    LVMovimentos.Items.AddRange(ItemL.ToArray)
                    ' Trimming drops the trailing space before the closing parenthesis is added.
                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "
                Catch ex As Exception
                    ' On any failure while building rows, the print criterion reverts and the
                    ' message is shown in an Erro dialog.
                    CondImprimir = CondImprimirInicial
                    Dim ErrPop As New Erro With {.Produto = Principal.Produto}
                    ErrPop.CodErro.Text = ex.Message
                    ErrPop.ShowDialog()
                End Try
            End If
            dsMov.Clear()
        End Using

        'Ordenação
        With LVMovimentos
            ' The sorter is reattached and sorts once over all rows before repainting resumes.
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            'APLICAR FOCO
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
                StatusMov.Text = CStr(.Items.Count) & " " & Funções.LoadString("F2140") 'Movimento(s) encontrado(s)
            End If
            .Select()
            .Focus()
        End With
        ' Called after the rows are in place and repainting has resumed.
        Funções.RedimListView(LVMovimentos)

        ' Reached on both the normal path and the caught-error path, so the wait cursor is cleared
        ' in both cases.
        Cursor = Cursors.Default

    End Sub

End Class
