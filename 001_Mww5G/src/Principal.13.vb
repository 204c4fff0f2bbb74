' Keeps the grouping choice for the OT list consistent across the form. A single call takes a
' grouping value and ticks the matching entry in both the BFVer submenu and the CMLVTrabalhos
' context menu. It then reconfigures LVPrincipalOT and its caption label to match. The menu items
' come in pairs, one pair per grouping value, and both items of a pair are set by the same
' expression, so the two menus mirror each other after the call. The list view part is a chain of
' ElseIf branches, one per value, and every grouping branch sets the group column, the primary
' sort and a DataProgramado secondary sort together.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Agrupamento is an Integer compared against OTAgrupamento members, so callers can pass either
    ''' the enum or its stored numeric value. A value that matches no member leaves every menu item
    ''' unchecked and skips all branches below, so the label and the list view keep their previous
    ''' state.
    ''' </summary>
    Public Sub ActualizarAgrupamentoOT(ByVal Agrupamento As Integer)

        'submenu do principal
        Me.BFVerAgruparOTEstadoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Estado
        ' The right-hand Agrupamento = ... is a Boolean comparison, not a second assignment. Each
        ' item is therefore checked exactly when the value equals its member and cleared
        ' otherwise, which unticks the previously chosen grouping without having to remember it.
        Me.CMLVTrabalhosAgruparEstadoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Estado

        Me.BFVerAgruparOTObjetoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Objeto
        Me.CMLVTrabalhosAgruparObjetoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Objeto

        Me.BFVerAgruparOTLocalizacaoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Localizacao
        Me.CMLVTrabalhosAgruparLocalizacaoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Localizacao

        Me.BFVerAgruparOTSistemaMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Sistema
        Me.CMLVTrabalhosAgruparSistemaMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Sistema

        Me.BFVerAgruparOTCenCustoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.CenCusto
        Me.CMLVTrabalhosAgruparCenCustoMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.CenCusto

        Me.BFVerAgruparOTClienteMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Cliente
        Me.CMLVTrabalhosAgruparClienteMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Cliente

        Me.BFVerAgruparOTTipTrabMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.TipTrab
        Me.CMLVTrabalhosAgruparTipTrabMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.TipTrab

        Me.BFVerAgruparOTEspecialidadeMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Especialidade
        Me.CMLVTrabalhosAgruparEspecialidadeMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Especialidade

        Me.BFVerAgruparOTFornecedorMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Fornecedor
        Me.CMLVTrabalhosAgruparFornecedorMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Fornecedor

        Me.BFVerAgruparOTResponsavelMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Responsavel
        Me.CMLVTrabalhosAgruparResponsavelMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Responsavel

        Me.BFVerAgruparOTTrabPendenteMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.TrabPendente
        Me.CMLVTrabalhosAgruparTrabPendenteMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.TrabPendente

        ' Nenhum has its own pair of items, so "no grouping" shows as a ticked choice rather than
        ' as every item being cleared.
        Me.BFVerAgruparOTNenhumMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Nenhum
        Me.CMLVTrabalhosAgruparNenhumMenuItem.Checked = Agrupamento = Enumeradores.OTAgrupamento.Nenhum


        ' Only ShowGroups is switched off here. AlwaysGroupByColumn and both sort settings are
        ' left as the last grouping branch set them.
        If Agrupamento = Enumeradores.OTAgrupamento.Nenhum Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F1085")
            Me.LVPrincipalOT.ShowGroups = False

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Objeto Then
            ' The caption key depends on Produto: when it equals "AWW" or "AWWE", key F4313 is
            ' loaded, and any other value gives F4312. Or evaluates both comparisons, which is
            ' harmless for these plain string tests.
            Me.LBLVPrincipal.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4313", "F4312"))
            Me.LVPrincipalOT.ShowGroups = True
            ' FirstOrDefault finds the column by AspectName and yields Nothing when AllColumns has
            ' no column named CodObjeto, so the property is set to Nothing rather than raising an
            ' error.
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodObjeto")
            ' The primary sort uses the same column as the grouping, so rows are ordered by the
            ' key they are grouped on; rows with CodObjeto B, A, B end up in the order A, B, B.
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodObjeto")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            ' Within one key, the secondary sort breaks ties by DataProgramado ascending, so of
            ' two rows with the same code, the one with the earlier DataProgramado comes first.
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Sistema Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4314")
            Me.LVPrincipalOT.ShowGroups = True
            ' Sistema follows the Objeto pattern with CodSistema as both group and primary sort
            ' key, and its caption key does not depend on Produto.
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodSistema")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodSistema")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.CenCusto Then
            ' The CenCusto, Cliente, TipTrab, Especialidade, Fornecedor, Responsavel and
            ' TrabPendente branches differ only in caption key and in the AspectName used for
            ' grouping and primary sort. A new grouping needs a menu pair above and a branch of
            ' this same shape here.
            Me.LBLVPrincipal.Text = Funções.LoadString("F4315")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCentroCusto")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCentroCusto")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Cliente Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4316")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCliente")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodCliente")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.TipTrab Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4317")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTipoTrabalho")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTipoTrabalho")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Especialidade Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4318")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodEspecialidade")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodEspecialidade")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Fornecedor Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4319")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodFornecedor")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodFornecedor")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Responsavel Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4320")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodResponsavel")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodResponsavel")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.TrabPendente Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F4321")
            Me.LVPrincipalOT.ShowGroups = True
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTrabPendente")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodTrabPendente")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Localizacao Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F5107")
            Me.LVPrincipalOT.ShowGroups = True
            ' Localizacao gets the same configuration, keyed on CodLocalizacao.
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodLocalizacao")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "CodLocalizacao")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending

        ElseIf Agrupamento = Enumeradores.OTAgrupamento.Estado Then
            Me.LBLVPrincipal.Text = Funções.LoadString("F5307")
            Me.LVPrincipalOT.ShowGroups = True
            ' Estado groups and sorts on EstadoOT. Because every branch tests for equality, the
            ' order of the ElseIf chain only matters if two members share a value.
            Me.LVPrincipalOT.AlwaysGroupByColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoOT")
            Me.LVPrincipalOT.PrimarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoOT")
            Me.LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
            Me.LVPrincipalOT.SecondarySortColumn = Me.LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DataProgramado")
            Me.LVPrincipalOT.SecondarySortOrder = SortOrder.Ascending
        End If

    End Sub

End Class
