' Keeps two parallel sets of "group by" menu items and the LVPedidos list view in step with a
' single grouping choice. ActualizarAgrupamentoPedidos ticks the matching item in both menus and
' stores the choice in PedidosManReg.GrupoPed. It then points the list view's grouping and primary
' sort at the column whose AspectName corresponds to that choice. Finally it assigns PedidosManReg
' to Propriedades.PedidosManReg, so the setting is held there as well as on the form.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports GalteTra
Imports ObsaRen

Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

#Region "Propriedades"
    ''' <summary>
    ''' Applies one grouping choice to both menus and to the list view. Each menu item's Checked is
    ''' a plain equality test, so within each menu at most one item ends up checked. For example,
    ''' with Grupo = Estado, CMListagemAgruparEstado and CMAgruparEstado become True and the other
    ''' 24 items become False. GrupoPed becomes Estado, and the list groups and sorts ascending on
    ''' the "EstadoPedido" column.
    ''' </summary>
    Public Sub ActualizarAgrupamentoPedidos(Grupo As ObsaRen.PedidosManReg.Grupo)
        ' The CMListagem items are set first. They are compared against the same enum values as
        ' the CMAgrupar items below, so whichever menu the user opens shows the same tick.
        CMListagemAgruparPedido.Checked = (Grupo = PedidosManReg.Grupo.Pedido)
        CMListagemAgruparFuncionario.Checked = (Grupo = PedidosManReg.Grupo.Funcionario)
        CMListagemAgruparDataPedido.Checked = (Grupo = PedidosManReg.Grupo.DataPedido)
        CMListagemAgruparObjecto.Checked = (Grupo = PedidosManReg.Grupo.Objecto)
        CMListagemAgruparObjectoCriticidade.Checked = (Grupo = PedidosManReg.Grupo.ObjectoCriticidade)
        CMListagemAgruparEntidade.Checked = (Grupo = PedidosManReg.Grupo.Esp_Ent)
        CMListagemAgruparFuncao.Checked = (Grupo = PedidosManReg.Grupo.Funcao)
        CMListagemAgruparInterventor.Checked = (Grupo = PedidosManReg.Grupo.Interventor)
        CMListagemAgruparGrauUrgencia.Checked = (Grupo = PedidosManReg.Grupo.GrauUrgencia)
        CMListagemAgruparEstado.Checked = (Grupo = PedidosManReg.Grupo.Estado)
        CMListagemAgruparOT.Checked = (Grupo = PedidosManReg.Grupo.OT)
        CMListagemAgruparOTResponsavel.Checked = (Grupo = PedidosManReg.Grupo.OTResponsavel)
        CMListagemAgruparNenhum.Checked = (Grupo = PedidosManReg.Grupo.Nenhum)

        ' Second menu, same comparisons. A new Grupo value needs an item in both blocks, or one
        ' menu will show no tick for it.
        CMAgruparPedido.Checked = (Grupo = PedidosManReg.Grupo.Pedido)
        CMAgruparFuncionario.Checked = (Grupo = PedidosManReg.Grupo.Funcionario)
        CMAgruparDataPedido.Checked = (Grupo = PedidosManReg.Grupo.DataPedido)
        CMAgruparObjecto.Checked = (Grupo = PedidosManReg.Grupo.Objecto)
        CMAgruparObjectoCriticidade.Checked = (Grupo = PedidosManReg.Grupo.ObjectoCriticidade)
        CMAgruparEntidade.Checked = (Grupo = PedidosManReg.Grupo.Esp_Ent)
        CMAgruparFuncao.Checked = (Grupo = PedidosManReg.Grupo.Funcao)
        CMAgruparInterventor.Checked = (Grupo = PedidosManReg.Grupo.Interventor)
        CMAgruparGrauUrgencia.Checked = (Grupo = PedidosManReg.Grupo.GrauUrgencia)
        CMAgruparEstado.Checked = (Grupo = PedidosManReg.Grupo.Estado)
        CMAgruparOT.Checked = (Grupo = PedidosManReg.Grupo.OT)
        CMAgruparOTResponsavel.Checked = (Grupo = PedidosManReg.Grupo.OTResponsavel)
        CMAgruparNenhum.Checked = (Grupo = PedidosManReg.Grupo.Nenhum)

        ' Nenhum switches grouping off. Any other value switches it on at the end of this branch.
        ' If a value matches none of the ElseIf tests, GrupoPed and the group and sort columns
        ' keep their previous settings, yet groups are still shown.
        If Grupo <> PedidosManReg.Grupo.Nenhum Then
            If Grupo = PedidosManReg.Grupo.DataPedido Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.DataPedido
                ' The same column drives both grouping and primary sort, so groups appear in that
                ' column's order. FirstOrDefault yields Nothing when no column has this
                ' AspectName, which leaves the list view with no group or sort column.
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                ' This is the only branch that sorts descending, so the most recent request dates
                ' come first. Every other grouping sorts ascending.
                LVPedidos.PrimarySortOrder = SortOrder.Descending
                ' RebuildColumns is called after all three settings are assigned, so the list view
                ' rebuilds its display with the new group column and sort.
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Esp_Ent Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Esp_Ent
                ' The Esp_Ent enum value maps to the column named "Entidade", not to a column
                ' named after the enum. Renaming either side breaks the lookup without any error.
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Entidade")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Entidade")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Estado Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Estado
                ' The Estado grouping uses the "EstadoPedido" aspect. The enum name and the column
                ' name differ here, as they do for Pedido and DataPedido.
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoPedido")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Funcao Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcao
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcao")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcao")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Funcionario Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcionario
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcionario")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcionario")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.GrauUrgencia Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.GrauUrgencia
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "GrauUrgencia")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "GrauUrgencia")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Interventor Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Interventor
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Interventor")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Interventor")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Objecto Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Objecto
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Objecto")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Objecto")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.ObjectoCriticidade Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.ObjectoCriticidade
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "ObjectoCriticidade")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "ObjectoCriticidade")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.OT Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.OT
                ' OT and OTResponsavel follow the same pattern, using the "OT" and "OTResponsavel"
                ' aspects with ascending sort.
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OT")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OT")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.OTResponsavel Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.OTResponsavel
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OTResponsavel")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OTResponsavel")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            ElseIf Grupo = PedidosManReg.Grupo.Pedido Then
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.Pedido
                ' Grouping by Pedido uses "NroPedido", which effectively gives one group per
                ' request number.
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "NroPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "NroPedido")
                LVPedidos.PrimarySortOrder = SortOrder.Ascending
                LVPedidos.RebuildColumns()
            End If
            ' Set once after the branch chain instead of inside each branch. Every non-Nenhum
            ' value therefore shows groups.
            LVPedidos.ShowGroups = True
        Else
            ' Only GrupoPed and ShowGroups are changed here. AlwaysGroupByColumn and the sort
            ' column keep whatever the last grouping set, so the list stays sorted by that column.
            PedidosManReg.GrupoPed = PedidosManReg.Grupo.Nenhum
            LVPedidos.ShowGroups = False
        End If

        ' Runs for every Grupo value, including Nenhum, so Propriedades always receives the
        ' PedidosManReg that this call just updated.
        Propriedades.PedidosManReg = PedidosManReg
    End Sub
#End Region


End Class
