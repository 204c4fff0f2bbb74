' Part of the warehouse movements form that removes lot and valuation rows left by internal
' inventory movements, sets up the returns list view, and builds the report selection formula and
' filter caption for returns, entries and inventories. CarregarListViewDevolucoes resets the
' search box and columns and sets the date conditions CondRegistos and CondRegImprimir, then calls
' a returns loader. Each loader adds warehouse and movement-type tests to CondRegImprimir to form
' the shared MovArmazem.CondImprimir and caption MovArmazem.FiltroMovArmazem before loading
' records. CondRegImprimir must therefore be set before any loader runs.
Imports WindowsControl
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region " Declarações "

#End Region

#Region " Apagar Movimentos Internos "

    ''' <summary>
    ''' Joins every id in CodIntInventarioLotes into one comma list, so ids 12, 40 and 7 give "12,
    ''' 40, 7", and deletes the matching MovLotes rows with a single IN statement.
    ''' </summary>
    Public Sub ApagarInventarioLotes()
        Dim CodIntInventarioLotes2 As String = String.Empty

        For Each CodIntInventarioLote As Integer In Me.CodIntInventarioLotes
            ' The empty-string test leaves out the separator before the first id, so the list
            ' never starts with a comma.
            CodIntInventarioLotes2 += If(CodIntInventarioLotes2 = "", "", ", ") & CodIntInventarioLote
        Next

        ' An empty collection leaves the list empty, and the delete is skipped because "IN ()" is
        ' not valid SQL.
        If CodIntInventarioLotes2 <> "" Then
            Me.Funções.BDDelete("DELETE FROM MovLotes WHERE UltMovLot IN (" & CodIntInventarioLotes2 & ")")
        End If

    End Sub

    Public Sub ApagarInventarioVal()
        ' A value of -1 means no valuation movement is recorded, so nothing is deleted.
        If CodIntInventarioVal <> -1 Then
            Me.Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & Me.CodIntInventarioVal)
        End If
    End Sub

    Public Sub ApagarTransferenciaLote(CodIntMovimento As Integer)
        ' Removes every lot row tied to the given movement, whatever its lot.
        Dim SQL As String = "DELETE FROM MovLotes WHERE UltMovMto = " & CodIntMovimento
        Me.Funções.BDDelete(SQL)
    End Sub

#End Region

#Region " Carregar Devoluções Armazem "

    Public Sub CarregarDevolucoesArmazem()
        ' CondImprimir is a report selection formula written as {Table.Field}, and this text is
        ' appended straight after CondRegImprimir. The warehouse code comes from the Tag of
        ' Armazem and goes through FixString before it is quoted. Only consolidated movements of
        ' type 'A' are kept.
        MovArmazem.CondImprimir = Me.CondRegImprimir & "AND {Movimentos.CodArmaze} = '" & Me.Funções.FixString(CStr(Me.Armazem.Tag)) & "' AND {Movimentos.CodMovMto} = 'A' AND {Movimentos.FlgCnsLid} = True "
        MovArmazem.FiltroMovArmazem = Me.Funções.LoadString("F2140") & ": " & Me.Armazem.Text

        ' The radio buttons add one period line to the caption. Only the first checked button
        ' counts, and if none is checked the caption keeps only the warehouse line.
        If Me.Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0786")
        ElseIf Me.RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0787")
        ElseIf Me.RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0788")
        ElseIf Me.RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F4350")
        End If

        ' An empty string adds no further condition to the load beyond the ones already set.
        Me.CarregarRegistosDevolucoesArmazem("")
    End Sub

#End Region

#Region " Carregar Devoluções a Forenecedores "

    Public Sub CarregarDevolucoesFornecedores()
        ' Same pattern as the warehouse returns loader, but selects consolidated movements of type
        ' 'F' and uses its own caption texts.
        MovArmazem.CondImprimir = Me.CondRegImprimir & "AND {Movimentos.CodArmaze} = '" & Me.Funções.FixString(CStr(Me.Armazem.Tag)) & "' AND {Movimentos.CodMovMto} = 'F' AND {Movimentos.FlgCnsLid} = True "
        MovArmazem.FiltroMovArmazem = Me.Funções.LoadString("F2139") & ": " & Me.Armazem.Text

        If Me.Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0786")
        ElseIf Me.RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0787")
        ElseIf Me.RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0788")
        ElseIf Me.RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F4349")
        End If

        Me.CarregarRegistosDevolucoesFornecedores("")
    End Sub

#End Region

#Region " Carregar Entradas "

    Public Sub CarregarEntradas()
        ' An entry counts as not consolidated when FlgCnsLid is null or False. The formula filters
        ' on the Entradas table itself.
        MovArmazem.CondImprimir = Me.CondRegImprimir & "AND {Entradas.CodArmaze} = '" & Me.Funções.FixString(CStr(Me.Armazem.Tag)) & "' AND (IsNull({Entradas.FlgCnsLid}) OR {Entradas.FlgCnsLid} = False) "
        MovArmazem.FiltroMovArmazem = Me.Funções.LoadString("F1971") & " - " & Me.Funções.LoadString("F3858") & ": " & Me.Armazem.Text

        If Me.Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0786")
        ElseIf Me.RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0787")
        ElseIf Me.RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0788")
        ElseIf Me.RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F3860")
        End If

        ' RegConsolidado is cleared before loading, because this view lists only entries that are
        ' not consolidated.
        Me.RegConsolidado = False
        ' The same test is written differently for each engine: JET compares with False and SQL
        ' compares with 0. Any other MotorBD value loads no records.
        If Me.Propriedades.MotorBD = "JET" Then
            Me.CarregarRegistosEntradas("AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = False) ")

        ElseIf Me.Propriedades.MotorBD = "SQL" Then
            Me.CarregarRegistosEntradas("AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = 0) ")
        End If
    End Sub

    Public Sub CarregarEntradasArtigos()
        ' Filters by the warehouse of the entry but by type 'E' and the consolidation flag of the
        ' movement, so it lists article lines rather than entry headers.
        MovArmazem.CondImprimir = Me.CondRegImprimir & "AND {Entradas.CodArmaze} = '" & Me.Funções.FixString(CStr(Me.Armazem.Tag)) & "' AND {Movimentos.CodMovMto} = 'E' AND (IsNull({Movimentos.FlgCnsLid}) OR {Movimentos.FlgCnsLid} = False) "
        MovArmazem.FiltroMovArmazem = Me.Funções.LoadString("F1971") & " - " & Me.Funções.LoadString("F3859") & ": " & Me.Armazem.Text

        If Me.Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0786")
        ElseIf Me.RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0787")
        ElseIf Me.RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0788")
        ElseIf Me.RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F3861")
        End If

        Me.RegConsolidado = False
        If Me.Propriedades.MotorBD = "JET" Then
            Me.CarregarRegistosEntradasArtigos("AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = False) ")

        ElseIf Me.Propriedades.MotorBD = "SQL" Then
            Me.CarregarRegistosEntradasArtigos("AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = 0) ")
        End If
    End Sub

    Public Sub CarregarEntradasEncomendas()
        ' The LEFT JOIN keeps entries that have no matching requisition, with a null code and
        ' description. Rows are ordered by entry id, and the result replaces DSEncomendas.
        Dim SQL As String = "SELECT EntradasEnc.UltEntrda, ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc " &
                            "FROM (EntradasEnc LEFT JOIN ReqEnc ON EntradasEnc.UltRqcEnc = ReqEnc.UltRqcEnc) ORDER BY EntradasEnc.UltEntrda"
        Me.DSEncomendas = Me.Funções.BDSelect(SQL)
    End Sub

#End Region

#Region " Carregar Inventários "

    Public Sub CarregarInventarios()
        ' Unlike the other loaders, this one adds "AND " only when CondRegImprimir already holds a
        ' condition, so the formula never starts with AND.
        MovArmazem.CondImprimir = Me.CondRegImprimir & If(String.IsNullOrEmpty(Me.CondRegImprimir), "", "AND ") & "({Inventario.CodArmaze} = '" & Me.Funções.FixString(CStr(Me.Armazem.Tag)) & "') AND (IsNull({Inventario.FlgCnsLid}) OR {Inventario.FlgCnsLid} = False) "
        MovArmazem.FiltroMovArmazem = Me.Funções.LoadString("F2071") & ": " & Me.Armazem.Text

        If Me.Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0786")
        ElseIf Me.RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0787")
        ElseIf Me.RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F0788")
        ElseIf Me.RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= Environment.NewLine & Me.Funções.LoadString("F2043")
        End If

        Me.RegConsolidado = False
        If Me.Propriedades.MotorBD = "JET" Then
            Me.CarregarRegistosInventarios("AND (Inventario.FlgCnsLid IS NULL OR Inventario.FlgCnsLid = False) ")

        ElseIf Me.Propriedades.MotorBD = "SQL" Then
            Me.CarregarRegistosInventarios("AND (Inventario.FlgCnsLid IS NULL OR Inventario.FlgCnsLid = 0) ")
        End If
    End Sub

#End Region

#Region " Carregar ListView Devoluções "

    Public Sub CarregarListViewDevolucoes()
        ' The filter is reset below, so the clear-filter commands are disabled until a new filter
        ' is applied.
        Me.LimparFiltro.Enabled = False
        Me.LimparFiltroMenuItem.Enabled = False

        ' A black ProcurarPor means the user typed search text. It is cleared and shown again as
        ' the gray placeholder.
        If Me.ProcurarPor.ForeColor = Color.Black Then
            Me.ProcurarPor.Text = ""
            Me.ProcurarPor.ForeColor = Color.Gray
            Me.ProcurarPor.Text = Me.Funções.LoadString("F0363")
        End If
        ' NRegistos becomes a "TOP 10 " prefix for the record query when Reg10 is checked, and is
        ' empty otherwise.
        Me.NRegistos = If(Me.Reg10.Checked, "TOP 10 ", "")

        ' ModuloDevolucoes picks the layout. A value other than "Fornecedores" or "Armazem" leaves
        ' the list unchanged.
        If Me.ModuloDevolucoes = "Fornecedores" Then
            Me.FConjuntoDevolucoesFornecedores.LimparFiltro()
            With Me.ProcurarEm
                .Items.Clear()
                .Items.Add(Me.Funções.LoadString("F0136"))
                .Items.Add(Me.Funções.LoadString("F2688"))
                .Items.Add(Me.Funções.LoadString("F0045"))
                .Items.Add(Me.Funções.LoadString("F0013"))
                ' Index 2 selects the third search field, which is the F0045 column.
                .SelectedIndex = 2
            End With
            With Me.LVMovimentos
                .Clear()
                .View = View.Details
                ' These ten columns define the subitem positions that the record loaders fill.
                ' Adding, removing or reordering them shifts every later index.
                .Columns.Add(Me.Funções.LoadString("F0136"), 100, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F2688"), 130, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0045"), 150, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0013"), 90, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F3373"), 70, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0117"), 70, HorizontalAlignment.Right)
                .Columns.Add(Me.Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0118"), 70, HorizontalAlignment.Right)
                .Columns.Add(Me.Funções.LoadString("F0672"), 90, HorizontalAlignment.Right)
                ' The sorter compares column 1 as a date, not a number, in descending order, so
                ' the newest returns appear first. SetSortIcon draws the matching arrow on that
                ' header.
                Me.CSListagem.Data = True
                Me.CSListagem.Numeric = False
                Me.CSListagem.SortColumn = 1
                Me.CSListagem.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSListagem
                .Sort()
                .Select()
                .SetSortIcon(Me.CSListagem.SortColumn, CType(Me.CSListagem.Order, ListViewExtensions.SortOrder))

                ' The printed report is ordered by DatMovMto ascending, the opposite of the
                ' on-screen order.
                With Me.OrdemImprimir
                    .Tabela = "Movimentos"
                    .Campo = "DatMovMto"
                    .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End With

                ' RegAno starts the range on January 1 of the current year and RegMes on the first
                ' day of the current month. FData formats the date for SQL and FImpData formats it
                ' for the report formula. Reg10 and RegTodos leave both conditions as they were.
                If Me.RegAno.Checked Then
                    Me.CondRegistos = "AND Movimentos.DatMovMto >= " & Me.Funções.FData(CStr(New DateTime(Now.Year, 1, 1).Date)) & " "
                    Me.CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Me.Funções.FImpData(CStr(New DateTime(Now.Year, 1, 1).Date)) & " "
                ElseIf Me.RegMes.Checked Then
                    Me.CondRegistos = "AND Movimentos.DatMovMto >= " & Me.Funções.FData(CStr(New DateTime(Now.Year, Now.Month, 1).Date)) & " "
                    Me.CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Me.Funções.FImpData(CStr(New DateTime(Now.Year, Now.Month, 1).Date)) & " "
                End If

                ' This call comes after the conditions are set because it reads CondRegImprimir.
                Me.CarregarDevolucoesFornecedores()
            End With

        ElseIf Me.ModuloDevolucoes = "Armazem" Then
            Me.FConjuntoDevolucoesArmazem.LimparFiltro()
            With Me.ProcurarEm
                .Items.Clear()
                .Items.Add(Me.Funções.LoadString("F0069"))
                .Items.Add(Me.Funções.LoadString("F0181"))
                .Items.Add(Me.Funções.LoadString("F0137"))
                .Items.Add(Me.Funções.LoadString("F0050"))
                ' The label for this search field depends on Principal.Produto, and column 8 below
                ' uses the same choice so the two stay aligned.
                .Items.Add(Me.Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
                .Items.Add(Me.Funções.LoadString("F0105"))
                .Items.Add(Me.Funções.LoadString("F0054"))
                ' Index 1 selects the F0181 field, the second column of this layout.
                .SelectedIndex = 1
            End With
            With Me.LVMovimentos
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString("F0069"), 95, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0117"), 60, HorizontalAlignment.Right)
                .Columns.Add(Me.Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0128"), 80, HorizontalAlignment.Right)
                .Columns.Add(Me.Funções.LoadString("F0050"), 80, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0105"), 70, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0054"), 70, HorizontalAlignment.Left)
                Me.CSListagem.Data = True
                Me.CSListagem.Numeric = False
                ' Sorts on column 3, the F0104 column, in descending order as a date.
                Me.CSListagem.SortColumn = 3
                Me.CSListagem.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSListagem
                .Sort()
                .Select()
                .SetSortIcon(Me.CSListagem.SortColumn, CType(Me.CSListagem.Order, ListViewExtensions.SortOrder))

                With Me.OrdemImprimir
                    .Tabela = "Movimentos"
                    .Campo = "DatMovMto"
                    .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End With

                If Me.RegAno.Checked Then
                    Me.CondRegistos = "AND Movimentos.DatMovMto >= " & Me.Funções.FData(CStr(New DateTime(Now.Year, 1, 1).Date)) & " "
                    Me.CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Me.Funções.FImpData(CStr(New DateTime(Now.Year, 1, 1).Date)) & " "
                ElseIf Me.RegMes.Checked Then
                    Me.CondRegistos = "AND Movimentos.DatMovMto >= " & Me.Funções.FData(CStr(New DateTime(Now.Year, Now.Month, 1).Date)) & " "
                    Me.CondRegImprimir = "AND {Movimentos.DatMovMto} >= " & Me.Funções.FImpData(CStr(New DateTime(Now.Year, Now.Month, 1).Date)) & " "
                End If

                ' Called last, after the date conditions are built, for the same reason as the
                ' supplier branch.
                Me.CarregarDevolucoesArmazem()
            End With
        End If
    End Sub

#End Region

#Region " Atualizar Entradas "

    ''' <summary>
    ''' Reads every movement of the entry in item order and writes each item number into column 1 of
    ''' the list item whose Name holds that movement id after the first dot. Item number 3 is shown
    ''' as "03".
    ''' </summary>
    Public Sub ActualizarEntradasArtigo(CodIntEntrada As Integer)
        Dim SQL As String = String.Empty

        SQL = "SELECT UltMovMto, ItmMovMto FROM Movimentos WHERE UltEntrda = " & CodIntEntrada & " ORDER BY ItmMovMto"
        Using DSMovimentos As DataSet = Me.Funções.BDSelect(SQL)
            ' A result with no tables skips the update entirely.
            If DSMovimentos.Tables.Count <> 0 Then
                Try
                    For Each DRMovimento As DataRow In DSMovimentos.Tables(0).Rows
                        ' Rows with a null id or item number are skipped, because CInt cannot
                        ' convert DBNull.
                        If Not DRMovimento.IsNull("UltMovMto") AndAlso Not DRMovimento.IsNull("ItmMovMto") Then
                            ' Both sides go through CInt, so zero padding in the Name is ignored:
                            ' a segment "007" matches id 7. A Name without a dot, or whose second
                            ' segment is not numeric, throws. The Catch then ends the loop and
                            ' later rows are not updated.
                            Dim ItemEncomenda = Me.LVMovimentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item) CStr(CInt(item.Name.Split("."c)(1))) = CStr(CInt(DRMovimento("UltMovMto"))))
                            If ItemEncomenda IsNot Nothing Then
                                ItemEncomenda.SubItems(1).Text = CInt(DRMovimento("ItmMovMto")).ToString("00")
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            ' The rows are cleared before the Using block disposes the DataSet.
            DSMovimentos.Clear()
        End Using
    End Sub

#End Region

End Class
