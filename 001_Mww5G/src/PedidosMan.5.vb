' Keeps the order list's column-visibility settings in step with two parallel sets of menu items:
' the listing menu items and the visualise menu items. Each handler is wired to both items of a
' pair, so a click on either menu updates both sets of check marks alike. Each handler writes the
' chosen display mode into PedidosManReg, assigns PedidosManReg to Propriedades.PedidosManReg, and
' then reloads the orders through CarregarPedidos, but only when VerificarCondPedidos(False)
' returns True. Hiding a column that the list is grouped by first moves grouping back to the order
' date, newest first, and rebuilds the LVPedidos columns.
Imports System.Math
Imports ObsaRen
Imports GalteTra
Imports ObsaRen.MyDlls
Imports ObsaRen.PedidosManReg
Imports ObsaRen.MyInhibitEvents
Imports WindowsControl
Imports BrightIdeasSoftware
Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

#Region "Menus"

#Region "Barra de Menus1"

#End Region

#Region "CMsVisualizar"

#Region "Coluna Funçao"

    ''' <summary>
    ''' Shows or hides the Funcao column. When the column is shown, its code/description sub-options
    ''' become available, with code plus description as the default. When it is hidden, the
    ''' sub-options are cleared and disabled.
    ''' </summary>
    Private Sub CMListagemVerFuncao_Click(sender As Object, e As EventArgs) Handles CMListagemVerFuncao.Click, CMVerFuncao.Click
        ' The two items are flipped separately, each from its own previous state. They therefore
        ' stay equal only if they were equal before the click. For example, if both are unchecked,
        ' one click leaves both checked.
        CMListagemVerFuncao.Checked = Not (CMListagemVerFuncao.Checked)
        CMVerFuncao.Checked = Not (CMVerFuncao.Checked)
        ' The branch is decided by the listing item alone. This works because the line above keeps
        ' it equal to the CMVer item.
        If CMListagemVerFuncao.Checked = True Then
            'Activar as Mostrar Funcao Cod e Desc

            CMListagemVerFuncaoCod.Checked = False
            ' The sub-options are unchecked and re-enabled so that exactly one of the three, the
            ' combined code-and-description item, ends up checked in each menu.
            CMListagemVerFuncaoCod.Enabled = True
            CMListagemVerFuncaoDsc.Checked = False
            CMListagemVerFuncaoDsc.Enabled = True
            CMListagemVerFuncaoCodDsc.Checked = True
            CMListagemVerFuncaoCodDsc.Enabled = True

            CMVerFuncaoCod.Checked = False
            CMVerFuncaoCod.Enabled = True
            CMVerFuncaoDsc.Checked = False
            CMVerFuncaoDsc.Enabled = True
            CMVerFuncaoCodDsc.Checked = True
            CMVerFuncaoCodDsc.Enabled = True

            ' The settings record must match the default sub-option checked above. Otherwise the
            ' next reload would draw the column in a mode the menu does not show.
            PedidosManReg.Funcao = PedidosManReg.Campo.Codigo_Descrição

        Else
            ' All three sub-options in both menus are unchecked and disabled. While the column is
            ' hidden, no display mode appears selected or can be picked.
            CMListagemVerFuncaoCod.Checked = False
            CMListagemVerFuncaoCod.Enabled = False
            CMListagemVerFuncaoDsc.Checked = False
            CMListagemVerFuncaoDsc.Enabled = False
            CMListagemVerFuncaoCodDsc.Checked = False
            CMListagemVerFuncaoCodDsc.Enabled = False

            CMVerFuncaoCod.Checked = False
            CMVerFuncaoCod.Enabled = False
            CMVerFuncaoDsc.Checked = False
            CMVerFuncaoDsc.Enabled = False
            CMVerFuncaoCodDsc.Checked = False
            CMVerFuncaoCodDsc.Enabled = False

            ' Nenhum marks the column as not shown at all. This is distinct from the three display
            ' modes used while it is visible.
            PedidosManReg.Funcao = PedidosManReg.Campo.Nenhum

            'Tirar Agrupamento
            If PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcao Then
                ' The list cannot stay grouped by a column that is no longer shown. Grouping falls
                ' back to the order date, and LVPedidos is re-grouped and re-sorted by the
                ' DatPedido column in descending order, newest first.
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.DatPedido

                LVPedidos.ShowGroups = True
                ' Both lookups search AllColumns by aspect name. If no column has AspectName
                ' "DatPedido", FirstOrDefault yields Nothing, and that is what gets assigned.
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortOrder = SortOrder.Descending

                ' RebuildColumns applies the new grouping and sort column to the visible list. It
                ' runs before the reload below.
                LVPedidos.RebuildColumns()
            End If
        End If


        'PedidosManReg graves
        Propriedades.PedidosManReg = PedidosManReg
        ' Propriedades receives the settings record before the reload, so the stored settings
        ' already reflect this click. The reload is skipped whenever VerificarCondPedidos(False)
        ' returns False. In that case only the menus and the settings change.
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects code-only display for the Funcao column. It works like a radio group: exactly one of
    ''' Cod, Dsc and CodDsc ends up checked in each menu.
    ''' </summary>
    Private Sub CMListagemVerFuncaoCod_Click(sender As Object, e As EventArgs) Handles CMListagemVerFuncaoCod.Click, CMVerFuncaoCod.Click
        ' Clicking the mode that is already selected returns at once. This leaves the settings
        ' untouched and avoids a needless reload of the orders.
        If (CMListagemVerFuncaoCod.Checked) Then Exit Sub
        CMListagemVerFuncaoCod.Checked = True
        CMListagemVerFuncaoDsc.Checked = False
        CMListagemVerFuncaoCodDsc.Checked = False

        CMVerFuncaoCod.Checked = True
        CMVerFuncaoDsc.Checked = False
        CMVerFuncaoCodDsc.Checked = False

        ' Codigo corresponds to the Cod menu items checked just above. The other two handlers in
        ' this group set Descrição and Codigo_Descrição the same way.
        PedidosManReg.Funcao = PedidosManReg.Campo.Codigo

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()

    End Sub
    ''' <summary>
    ''' Selects code-plus-description display for the Funcao column. This is the same mode that
    ''' showing the column picks by default.
    ''' </summary>
    Private Sub CMListagemVerFuncaoCodDsc_Click(sender As Object, e As EventArgs) Handles CMListagemVerFuncaoCodDsc.Click, CMVerFuncaoCodDsc.Click
        If (CMListagemVerFuncaoCodDsc.Checked) Then Exit Sub
        CMListagemVerFuncaoCod.Checked = False
        CMListagemVerFuncaoDsc.Checked = False
        CMListagemVerFuncaoCodDsc.Checked = True

        CMVerFuncaoCod.Checked = False
        CMVerFuncaoDsc.Checked = False
        CMVerFuncaoCodDsc.Checked = True

        ' The value matches the default written when the column is turned on. Choosing this item
        ' after showing the column therefore returns early at the check above.
        PedidosManReg.Funcao = PedidosManReg.Campo.Codigo_Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()

    End Sub
    ''' <summary>
    ''' Selects description-only display for the Funcao column. It unchecks the other two modes in
    ''' both menus and then reloads.
    ''' </summary>
    Private Sub CMListagemVerFuncaoDsc_Click(sender As Object, e As EventArgs) Handles CMListagemVerFuncaoDsc.Click, CMVerFuncaoDsc.Click
        If (CMListagemVerFuncaoDsc.Checked) Then Exit Sub
        CMListagemVerFuncaoCod.Checked = False
        CMListagemVerFuncaoDsc.Checked = True
        CMListagemVerFuncaoCodDsc.Checked = False

        CMVerFuncaoCod.Checked = False
        CMVerFuncaoDsc.Checked = True
        CMVerFuncaoCodDsc.Checked = False

        PedidosManReg.Funcao = PedidosManReg.Campo.Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub

#End Region

#Region "Coluna Requerente"
    ''' <summary>
    ''' Selects code-only display for the requester column. Unlike Funcao, this group has no
    ''' show/hide handler here, so these three items are never disabled by the code shown.
    ''' </summary>
    Private Sub CMListagemVerFuniconarioCod_Click(sender As Object, e As EventArgs) Handles CMVerFuncionarioCod.Click, CMListagemVerFuniconarioCod.Click
        If (CMListagemVerFuniconarioCod.Checked) Then Exit Sub
        CMListagemVerFuniconarioCod.Checked = True
        CMListagemVerFuniconarioNome.Checked = False
        CMListagemVerFuniconarioCodNome.Checked = False

        CMVerFuncionarioCod.Checked = True
        CMVerFuncionarioNome.Checked = False
        CMVerFuncionarioCodNome.Checked = False

        ' The requester setting lives in PedidosManReg.Funcionario and uses the same Campo values
        ' as the other columns.
        PedidosManReg.Funcionario = PedidosManReg.Campo.Codigo

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()

    End Sub
    ''' <summary>
    ''' Selects code-plus-name display for the requester column. It stores Codigo_Descrição, and it
    ''' returns early if that option is already checked.
    ''' </summary>
    Private Sub CMListagemVerFuniconarioCodNome_Click(sender As Object, e As EventArgs) Handles CMVerFuncionarioCodNome.Click, CMListagemVerFuniconarioCodNome.Click
        If (CMListagemVerFuniconarioCodNome.Checked) Then Exit Sub
        CMListagemVerFuniconarioCod.Checked = False
        CMListagemVerFuniconarioNome.Checked = False
        CMListagemVerFuniconarioCodNome.Checked = True

        CMVerFuncionarioCod.Checked = False
        CMVerFuncionarioNome.Checked = False
        CMVerFuncionarioCodNome.Checked = True

        PedidosManReg.Funcionario = PedidosManReg.Campo.Codigo_Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects name-only display for the requester column. The name maps to Campo.Descrição in the
    ''' settings record.
    ''' </summary>
    Private Sub CMListagemVerFuniconarioNome_Click(sender As Object, e As EventArgs) Handles CMListagemVerFuniconarioNome.Click, CMVerFuncionarioNome.Click
        If (CMListagemVerFuniconarioNome.Checked) Then Exit Sub
        CMListagemVerFuniconarioCod.Checked = False
        CMListagemVerFuniconarioNome.Checked = True
        CMListagemVerFuniconarioCodNome.Checked = False

        CMVerFuncionarioCod.Checked = False
        CMVerFuncionarioNome.Checked = True
        CMVerFuncionarioCodNome.Checked = False

        PedidosManReg.Funcionario = PedidosManReg.Campo.Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()

    End Sub

#End Region

#Region "Coluna Grau Urgencia"

    ''' <summary>
    ''' Shows or hides the urgency-degree column. It is a plain on/off setting stored as a Boolean,
    ''' with no code/description sub-options.
    ''' </summary>
    Private Sub CMListagemVerGrauUrgencia_Click(sender As Object, e As EventArgs) Handles CMVerGrauUrgencia.Click, CMListagemVerGrauUrgencia.Click
        ' Both items flip from their own current state. The stored value below is read from the
        ' CMVer item, while the grouping test reads the listing item, so both depend on the pair
        ' staying in sync.
        CMListagemVerGrauUrgencia.Checked = Not (CMListagemVerGrauUrgencia.Checked)
        CMVerGrauUrgencia.Checked = Not (CMVerGrauUrgencia.Checked)
        ' This Boolean is written straight from the menu check state. For example, unchecked
        ' before the click gives True here.
        PedidosManReg.GrauUrgencia = CMVerGrauUrgencia.Checked

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg

        'Tirar Agrupamento
        If CMListagemVerGrauUrgencia.Checked = False And PedidosManReg.GrupoPed = PedidosManReg.Grupo.GrauUrgencia Then
            ' This runs only when the column has just been hidden and the list is currently
            ' grouped by urgency. Grouping then moves back to the order date, newest first.
            PedidosManReg.GrupoPed = PedidosManReg.Grupo.DatPedido

            LVPedidos.ShowGroups = True
            LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
            LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
            LVPedidos.PrimarySortOrder = SortOrder.Descending

            LVPedidos.RebuildColumns()
        End If

        ' The reload runs after any grouping change. The new list is then drawn with the date
        ' grouping already in place.
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub

#End Region

#Region "Coluna Data/Hora da Indispobilidade"

    ''' <summary>
    ''' Shows or hides the unavailability date/time column as a Boolean setting. Hiding this column
    ''' never changes the grouping.
    ''' </summary>
    Private Sub CMListagemVerIndisponibilidade_Click(sender As Object, e As EventArgs) Handles CMVerIndisponibilidade.Click, CMListagemVerIndisponibilidade.Click
        CMListagemVerIndisponibilidade.Checked = Not (CMListagemVerIndisponibilidade.Checked)
        CMVerIndisponibilidade.Checked = Not (CMVerIndisponibilidade.Checked)
        ' The CMVer item, already flipped above, supplies the new value. For example, checked
        ' before the click stores False.
        PedidosManReg.Indisponibilidade = CMVerIndisponibilidade.Checked

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub

#End Region

#Region "Coluna Tecnico Responsavel"

    ''' <summary>
    ''' Shows or hides the technician column. It mirrors the Funcao handler: shown means
    ''' code-and-description by default, hidden means Nenhum with all sub-options disabled.
    ''' </summary>
    Private Sub CMListagemVerInterventor_Click(sender As Object, e As EventArgs) Handles CMVerInterventor.Click, CMListagemVerInterventor.Click
        CMListagemVerInterventor.Checked = Not (CMListagemVerInterventor.Checked)
        CMVerInterventor.Checked = Not (CMVerInterventor.Checked)

        If CMListagemVerInterventor.Checked = True Then
            'Activar As Opções de Mostrar Codigo e Descricao

            CMListagemVerInterventorCod.Checked = False
            CMListagemVerInterventorCod.Enabled = True
            CMListagemVerInterventorDsc.Checked = False
            CMListagemVerInterventorDsc.Enabled = True
            CMListagemVerInterventorCodDsc.Checked = True
            CMListagemVerInterventorCodDsc.Enabled = True

            CMVerInterventorCod.Checked = False
            CMVerInterventorCod.Enabled = True
            CMVerInterventorDsc.Checked = False
            CMVerInterventorDsc.Enabled = True
            CMVerInterventorCodDsc.Checked = True
            CMVerInterventorCodDsc.Enabled = True

            ' Codigo_Descrição matches the CodDsc items that were just checked, so the menu and
            ' the stored mode agree.
            PedidosManReg.Interventor = PedidosManReg.Campo.Codigo_Descrição

        Else
            'Desactivar As Opções de Mostrar Codigo e Descricao

            CMListagemVerInterventorCod.Checked = False
            CMListagemVerInterventorCod.Enabled = False
            CMListagemVerInterventorDsc.Checked = False
            CMListagemVerInterventorDsc.Enabled = False
            CMListagemVerInterventorCodDsc.Checked = False
            CMListagemVerInterventorCodDsc.Enabled = False

            CMVerInterventorCod.Checked = False
            CMVerInterventorCod.Enabled = False
            CMVerInterventorDsc.Checked = False
            CMVerInterventorDsc.Enabled = False
            CMVerInterventorCodDsc.Checked = False
            CMVerInterventorCodDsc.Enabled = False

            ' Nenhum records that the technician column is hidden. The sub-option handlers below
            ' can set it back to a visible mode only after the column is shown again and they
            ' become enabled.
            PedidosManReg.Interventor = PedidosManReg.Campo.Nenhum

            'Tirar Agrupamento
            If PedidosManReg.GrupoPed = PedidosManReg.Grupo.Interventor Then
                ' Grouping by a hidden technician column falls back to the order date, newest
                ' first. The columns are rebuilt before the reload.
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.DatPedido

                LVPedidos.ShowGroups = True
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortOrder = SortOrder.Descending

                LVPedidos.RebuildColumns()
            End If

        End If

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects code-only display for the technician column. It returns at once if that option is
    ''' already checked.
    ''' </summary>
    Private Sub CMListagemVerInterventorCod_Click(sender As Object, e As EventArgs) Handles CMVerInterventorCod.Click, CMListagemVerInterventorCod.Click
        If (CMListagemVerInterventorCod.Checked) Then Exit Sub
        CMListagemVerInterventorCod.Checked = True
        CMListagemVerInterventorDsc.Checked = False
        CMListagemVerInterventorCodDsc.Checked = False

        CMVerInterventorCod.Checked = True
        CMVerInterventorDsc.Checked = False
        CMVerInterventorCodDsc.Checked = False

        PedidosManReg.Interventor = PedidosManReg.Campo.Codigo

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects code-plus-description display for the technician column. This is the same mode the
    ''' show handler applies by default.
    ''' </summary>
    Private Sub CMListagemVerInterventorCodDsc_Click(sender As Object, e As EventArgs) Handles CMVerInterventorCodDsc.Click, CMListagemVerInterventorCodDsc.Click
        If (CMListagemVerInterventorCodDsc.Checked) Then Exit Sub
        CMListagemVerInterventorCod.Checked = False
        CMListagemVerInterventorDsc.Checked = False
        CMListagemVerInterventorCodDsc.Checked = True

        CMVerInterventorCod.Checked = False
        CMVerInterventorDsc.Checked = False
        CMVerInterventorCodDsc.Checked = True

        PedidosManReg.Interventor = PedidosManReg.Campo.Codigo_Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects description-only display for the technician column, unchecking the other two modes
    ''' in both menus.
    ''' </summary>
    Private Sub CMListagemVerInterventorDsc_Click(sender As Object, e As EventArgs) Handles CMVerInterventorDsc.Click, CMListagemVerInterventorDsc.Click
        If (CMListagemVerInterventorDsc.Checked) Then Exit Sub
        CMListagemVerInterventorCod.Checked = False
        CMListagemVerInterventorDsc.Checked = True
        CMListagemVerInterventorCodDsc.Checked = False

        CMVerInterventorCod.Checked = False
        CMVerInterventorDsc.Checked = True
        CMVerInterventorCodDsc.Checked = False

        PedidosManReg.Interventor = PedidosManReg.Campo.Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub

#End Region

#Region "Coluna Legenda"
    ''' <summary>
    ''' Toggles the legend panel. Unlike the column handlers, it flips from the listing item's state
    ''' and sets both items to the same explicit value. A pair that had drifted apart is brought
    ''' back into line here.
    ''' </summary>
    Private Sub CMListagemVerLegenda_Click(sender As Object, e As EventArgs) Handles CMVerLegenda.Click, CMListagemVerLegenda.Click
        If CMListagemVerLegenda.Checked = True Then

            CMListagemVerLegenda.Checked = False
            CMVerLegenda.Checked = False
            ' Collapsing Panel2 of SCPedidosMan hides the legend without closing it. The orders
            ' are not reloaded because no column changes.
            SCPedidosMan.Panel2Collapsed = True
            PedidosManReg.Legenda = False

        Else

            CMListagemVerLegenda.Checked = True
            CMVerLegenda.Checked = True
            SCPedidosMan.Panel2Collapsed = False
            PedidosManReg.Legenda = True
        End If

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
    End Sub


#End Region


#Region "Coluna Objecto"
    ''' <summary>
    ''' Shows or hides the Objecto column. It uses the same pattern as Funcao and the technician
    ''' column: sub-options are enabled with code-and-description as the default, or cleared and
    ''' disabled.
    ''' </summary>
    Private Sub CMListagemVerObjecto_Click(sender As Object, e As EventArgs) Handles CMVerObjecto.Click, CMListagemVerObjecto.Click
        CMListagemVerObjecto.Checked = Not (CMListagemVerObjecto.Checked)
        CMVerObjecto.Checked = Not (CMVerObjecto.Checked)

        If CMListagemVerObjecto.Checked = True Then
            'Activar As Opções de Mostrar Codigo e Descricao

            CMListagemVerObjectoCod.Checked = False
            CMListagemVerObjectoCod.Enabled = True

            CMListagemVerObjectoDsc.Checked = False
            CMListagemVerObjectoDsc.Enabled = True
            CMListagemVerObjectoCodDsc.Checked = True
            CMListagemVerObjectoCodDsc.Enabled = True

            CMVerObjectoCod.Checked = False
            CMVerObjectoCod.Enabled = True
            CMVerObjectoDsc.Checked = False
            CMVerObjectoDsc.Enabled = True
            CMVerObjectoCodDsc.Checked = True
            CMVerObjectoCodDsc.Enabled = True

            ' The default display mode for a column that has just been shown is code plus
            ' description.
            PedidosManReg.Objecto = PedidosManReg.Campo.Codigo_Descrição

        Else
            'Desactivar As Opções de Mostrar Codigo e Descricao

            CMListagemVerObjectoCod.Checked = False
            CMListagemVerObjectoCod.Enabled = False
            CMListagemVerObjectoDsc.Checked = False
            CMListagemVerObjectoDsc.Enabled = False
            CMListagemVerObjectoCodDsc.Checked = False
            CMListagemVerObjectoCodDsc.Enabled = False

            CMVerObjectoCod.Checked = False
            CMVerObjectoCod.Enabled = False
            CMVerObjectoDsc.Checked = False
            CMVerObjectoDsc.Enabled = False
            CMVerObjectoCodDsc.Checked = False
            CMVerObjectoCodDsc.Enabled = False

            ' Nenhum marks the Objecto column as hidden in the settings record that is handed to
            ' Propriedades below.
            PedidosManReg.Objecto = PedidosManReg.Campo.Nenhum

            'Tirar Agrupamento
            If PedidosManReg.GrupoPed = PedidosManReg.Grupo.Objecto Then
                ' If the list was grouped by Objecto, grouping falls back to the order date in
                ' descending order, so the list is not left grouped by a hidden column.
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.DatPedido

                LVPedidos.ShowGroups = True
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortOrder = SortOrder.Descending

                LVPedidos.RebuildColumns()
            End If
        End If

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()

    End Sub
    ''' <summary>
    ''' Selects code-only display for the Objecto column. It returns early if that option is already
    ''' checked.
    ''' </summary>
    Private Sub CMListagemVerObjectoCod_Click(sender As Object, e As EventArgs) Handles CMVerObjectoCod.Click, CMListagemVerObjectoCod.Click
        If (CMListagemVerObjectoCod.Checked) Then Exit Sub
        CMListagemVerObjectoCod.Checked = True
        CMListagemVerObjectoDsc.Checked = False
        CMListagemVerObjectoCodDsc.Checked = False

        CMVerObjectoCod.Checked = True
        CMVerObjectoDsc.Checked = False
        CMVerObjectoCodDsc.Checked = False

        PedidosManReg.Objecto = PedidosManReg.Campo.Codigo

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects code-plus-description display for the Objecto column, matching the default used when
    ''' the column is shown.
    ''' </summary>
    Private Sub CMListagemVerObjectoCodDsc_Click(sender As Object, e As EventArgs) Handles CMVerObjectoCodDsc.Click, CMListagemVerObjectoCodDsc.Click
        If (CMListagemVerObjectoCodDsc.Checked) Then Exit Sub
        CMListagemVerObjectoCod.Checked = False
        CMListagemVerObjectoDsc.Checked = False
        CMListagemVerObjectoCodDsc.Checked = True

        CMVerObjectoCod.Checked = False
        CMVerObjectoDsc.Checked = False
        CMVerObjectoCodDsc.Checked = True

        PedidosManReg.Objecto = PedidosManReg.Campo.Codigo_Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub
    ''' <summary>
    ''' Selects description-only display for the Objecto column and reloads when
    ''' VerificarCondPedidos allows it.
    ''' </summary>
    Private Sub CMListagemVerObjectoDsc_Click(sender As Object, e As EventArgs) Handles CMVerObjectoDsc.Click, CMListagemVerObjectoDsc.Click
        If (CMListagemVerObjectoDsc.Checked) Then Exit Sub
        CMListagemVerObjectoCod.Checked = False
        CMListagemVerObjectoDsc.Checked = True
        CMListagemVerObjectoCodDsc.Checked = False

        CMVerObjectoCod.Checked = False
        CMVerObjectoDsc.Checked = True
        CMVerObjectoCodDsc.Checked = False

        PedidosManReg.Objecto = PedidosManReg.Campo.Descrição

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub

#End Region

#Region "Coluna Criticidade"

    ''' <summary>
    ''' Shows or hides the criticality column as a Boolean setting. It follows the urgency handler,
    ''' including the fallback to date grouping.
    ''' </summary>
    Private Sub CMListagemVerObjectoCriticidade_Click(sender As Object, e As EventArgs) Handles CMVerObjectoCriticidade.Click, CMListagemVerObjectoCriticidade.Click
        CMListagemVerObjectoCriticidade.Checked = Not (CMListagemVerObjectoCriticidade.Checked)
        CMVerObjectoCriticidade.Checked = Not (CMVerObjectoCriticidade.Checked)
        ' The stored value comes from the CMVer item after both items were flipped. The grouping
        ' test below reads the listing item instead.
        PedidosManReg.ObjectoCriticidade = CMVerObjectoCriticidade.Checked

        'PedidosManReg
        Propriedades.PedidosManReg = PedidosManReg

        'Tirar Agrupamento
        If CMListagemVerObjectoCriticidade.Checked = False And PedidosManReg.GrupoPed = PedidosManReg.Grupo.ObjectoCriticidade Then
            ' This runs only when criticality has just been hidden and is the current grouping.
            ' The list is then regrouped by order date, newest first.
            PedidosManReg.GrupoPed = PedidosManReg.Grupo.DatPedido

            LVPedidos.ShowGroups = True
            LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
            LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
            LVPedidos.PrimarySortOrder = SortOrder.Descending

            LVPedidos.RebuildColumns()
        End If

        ' The reload comes last, so the orders are fetched with both the new visibility setting
        ' and any grouping change already applied.
        If VerificarCondPedidos(False) = True Then CarregarPedidos()
    End Sub

#End Region

#End Region

#End Region

End Class
