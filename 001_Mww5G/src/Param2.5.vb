' Runs the print, clear-filter, column-sort and open actions of a parameter list form, and the
' form's Tag string decides what each action does. Imprimir_Click opens a modal print dialog and
' passes it the print condition, an optional filter and the sort state in OrdImprimir.
' LVParam_ColumnClick keeps OrdImprimir's table, field and direction in step with the list view
' sort held in CSParam, so a printout can follow the on-screen order. Double-click and Enter on a
' selected row branch on Parametrização between VerificarAbrir and VerificarVaiPara. Tags are
' matched as exact strings, so in Imprimir_Click and Limpar_Click a tag that is not listed does
' nothing.
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports ObsaRen.Functions
Imports WindowsControl

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The If blocks are separate rather than ElseIf, but at most one can match because Tag holds a
    ''' single value. Each matching block builds a new Imprimir form and shows it with ShowDialog,
    ''' so the handler waits until that dialog closes. The blocks differ only in what they pass:
    ''' Condição for some tags, and Filtro for BiblioPlanManut, Pessoal and Utilizadores. Tags that
    ''' sort but have no block here, such as Contratos, Pedidos or Lotes, open no dialog.
    ''' </summary>
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click 'Formulário Print

        If Tag = "Armazens" Then
            ' Inside each block the local Imprimir hides the Imprimir button that this handler
            ' listens to, so the name refers to the new dialog and not the button. The dialog
            ' receives OrdImprimir exactly as LVParam_ColumnClick last set it.
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "BiblioPlanManut" Then
            ' BiblioPlanManut is the only tag that passes FiltroPlanoManut. Limpar_Click clears
            ' this tag's filter through LimparFiltroPlanoManutencao.
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .Filtro = FiltroPlanoManut, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "Causas" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "CentrosCustoCaract" Then
            ' This tag sends only the tag and the sort state, with no Condição, so the dialog gets
            ' no condition from this form.
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "CondPagamento" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "Famílias" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "HorTrab" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "LocaisEntrega" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "Moedas" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "MotivosRepro" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TrabPendente" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "NotasAdc" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "ParamLeitura" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "Pessoal" Then
            ' Pessoal and Utilizadores both pass FiltroFuncionário. Limpar_Click clears both with
            ' the same LimparFiltroFuncionário call, so they share one filter state.
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .Filtro = FiltroFuncionário, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "Sectores" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()

        End If

        If Tag = "Sintomas" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TiposDocumentos" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TiposEncomenda" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TiposObjectos" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TiposOT" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TiposPreparacao" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "TiposProjecto" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "UndRef" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If

        If Tag = "Utilizadores" Then
            Dim Imprimir As New Imprimir With {.Tag = Tag, .Condição = CondImprimir, .Filtro = FiltroFuncionário, .OrdImprimir = OrdImprimir}
            Imprimir.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Each single-line If sends the current tag to its own clear routine. Tags with no entry here,
    ''' such as Armazens or Moedas, make the button and menu item do nothing.
    ''' </summary>
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click, LimparMenuItem.Click
        If Tag = "BiblioPlanManut" Then LimparFiltroPlanoManutencao()
        If Tag = "Causas" Then LimparFiltroCausas()
        If Tag = "Contratos" Then LimparFiltroContratos()
        If Tag = "LocaisEntrega" Then LimparFiltroLocaisEntrega()
        If Tag = "ParamLeitura" Then LimparFiltroParamLeitura()
        If Tag = "Pedidos" Then LimparFiltroPedidos()
        If Tag = "PedidosCompra" Then LimparFiltroPedidosCompra()
        If Tag = "Pessoal" Then LimparFiltroFuncionário()
        If Tag = "Projectos" Then LimparFiltroProjectos()
        If Tag = "Sintomas" Then LimparFiltroSintomas()
        If Tag = "TiposObjectos" Then LimparFiltroTipoObjectos()
        If Tag = "Utilizadores" Then LimparFiltroFuncionário()
    End Sub

    ''' <summary>
    ''' For each tag the handler first sets CSParam.Data and CSParam.Numeric, which choose how the
    ''' comparer treats the clicked column: as a date, a number or text. For tags that can print, it
    ''' also sets OrdImprimir.Tabela and Campo to the table and field names for that column. All of
    ''' this has to be in place before the Sort call at the end, because that call reads CSParam.
    ''' </summary>
    Private Sub LVParam_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVParam.ColumnClick
        If Tag = "Armazens" Then
            ' Both flags are reset on every click for this tag. That way a date or numeric setting
            ' left by an earlier column does not carry over to these text columns.
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Armazem"
            ' Only columns 0 and 1 map to a field. A click on any other column leaves
            ' OrdImprimir.Campo at its previous value.
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodArmaze"
                Case 1 : OrdImprimir.Campo = "DscArmaze"
            End Select
        End If

        If Tag = "BiblioPlanManut" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Biblioteca"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodPlnMan"
                Case 1 : OrdImprimir.Campo = "DscPlnMan"
                Case 2 : OrdImprimir.Campo = "CodTipObj"
                Case 3 : OrdImprimir.Campo = "CodTipPrd"
            End Select
        End If

        If Tag = "Causas" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Causas"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodCausa_"
                Case 1 : OrdImprimir.Campo = "DscCausa_"
            End Select
        End If

        If Tag = "CentrosCustoCaract" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "FTCencusto"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "UltCarCen"
                Case 1 : OrdImprimir.Campo = "CodCarCen"
            End Select
        End If

        If Tag = "CondPagamento" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "CondPag"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodCndPag"
                Case 1 : OrdImprimir.Campo = "DscCndPag"
            End Select
        End If

        ' Contratos sets only the comparer flags, and column 3 is compared as a date. OrdImprimir
        ' is not touched, which matches the missing Contratos print branch.
        If Tag = "Contratos" Then
            Select Case e.Column
                Case 0 : CSParam.Data = False : CSParam.Numeric = False
                Case 1 : CSParam.Data = False : CSParam.Numeric = False
                Case 2 : CSParam.Data = False : CSParam.Numeric = False
                Case 3 : CSParam.Data = True : CSParam.Numeric = False
            End Select
        End If

        If Tag = "Famílias" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Familia"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodFmlObj"
                Case 1 : OrdImprimir.Campo = "DscFmlObj"
            End Select
        End If

        If Tag = "HorTrab" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "HorarioTrab"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodHorTrb"
                Case 1 : OrdImprimir.Campo = "DscHorTrb"
            End Select
        End If

        If Tag = "LocaisEntrega" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "LocaisEnt"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodLclEnt"
                Case 1 : OrdImprimir.Campo = "DscLclEnt"
            End Select
        End If

        ' Lotes mixes kinds: column 1 is compared as a date, columns 2 and 4 as numbers, and
        ' columns 0 and 3 as text.
        If Tag = "Lotes" Then
            Select Case e.Column
                Case 0 : CSParam.Data = False : CSParam.Numeric = False
                Case 1 : CSParam.Data = True : CSParam.Numeric = False
                Case 2 : CSParam.Data = False : CSParam.Numeric = True
                Case 3 : CSParam.Data = False : CSParam.Numeric = False
                Case 4 : CSParam.Data = False : CSParam.Numeric = True
            End Select
        End If

        If Tag = "Moedas" Then
            Select Case e.Column
                ' Column 2 maps to VlrMoeda_ and is compared numerically. So 10 sorts after 9,
                ' whereas as text "10" would come before "9".
                Case 0 : CSParam.Data = False : CSParam.Numeric = False : OrdImprimir.Tabela = "Moedas" : OrdImprimir.Campo = "CodMoeda_"
                Case 1 : CSParam.Data = False : CSParam.Numeric = False : OrdImprimir.Tabela = "Moedas" : OrdImprimir.Campo = "DscMoeda_"
                Case 2 : CSParam.Data = False : CSParam.Numeric = True : OrdImprimir.Tabela = "Moedas" : OrdImprimir.Campo = "VlrMoeda_"
            End Select
        End If

        If Tag = "MotivosRepro" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Repro"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodRepro_"
                Case 1 : OrdImprimir.Campo = "DscRepro_"
            End Select
        End If

        ' There is no Select on the column here, so a click on any column sets MotTrbPnd as the
        ' print field. NotasAdc and Sectores below follow the same pattern.
        If Tag = "TrabPendente" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TrabPendente"
            OrdImprimir.Campo = "MotTrbPnd"
        End If

        If Tag = "NotasAdc" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "NotasEnc"
            OrdImprimir.Campo = "DscNotEnc"
        End If

        ' Orgaos and ParamAuto only reset the comparer flags and leave OrdImprimir unchanged.
        If Tag = "Orgaos" Then
            CSParam.Data = False
            CSParam.Numeric = False
        End If

        If Tag = "ParamAuto" Then
            CSParam.Data = False
            CSParam.Numeric = False
        End If

        If Tag = "ParamLeitura" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "ParamLeitura"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodPonto_"
                Case 1 : OrdImprimir.Campo = "DscPonto_"
                Case 2 : OrdImprimir.Campo = "UndPonto_"
            End Select
        End If

        If Tag = "Pedidos" Then
            ' In a single-line If, every statement joined by a colon after Then belongs to that
            ' If, so each line sets both flags together. The three conditions cannot overlap:
            ' column 0 is numeric, column 4 is a date, and all other columns are text.
            If e.Column = 0 Then CSParam.Data = False : CSParam.Numeric = True
            If e.Column = 4 Then CSParam.Data = True : CSParam.Numeric = False
            If e.Column <> 0 AndAlso e.Column <> 4 Then CSParam.Data = False : CSParam.Numeric = False
        End If

        If Tag = "PedidosCompra" Then
            ' This is the same pattern as Pedidos, except that the date column is 3 instead of 4.
            If e.Column = 0 Then CSParam.Data = False : CSParam.Numeric = True
            If e.Column = 3 Then CSParam.Data = True : CSParam.Numeric = False
            If e.Column <> 0 AndAlso e.Column <> 3 Then CSParam.Data = False : CSParam.Numeric = False
        End If

        If Tag = "Pessoal" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Funcionario"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodFunCnr"
                Case 1 : OrdImprimir.Campo = "NomFunCnr"
                Case 2 : OrdImprimir.Campo = "CodEspCld"
                Case 3 : OrdImprimir.Campo = "Entidade"
            End Select
        End If

        If Tag = "PontosLeituraObj" Then
            ' Data is cleared for every column, and Numeric is set per column: columns 2 and 3 are
            ' numeric. A column above 3 keeps whatever Numeric value the last click left behind.
            CSParam.Data = False
            Select Case e.Column
                Case 0 : CSParam.Numeric = False
                Case 1 : CSParam.Numeric = False
                Case 2 : CSParam.Numeric = True
                Case 3 : CSParam.Numeric = True
            End Select
        End If

        If Tag = "Projectos" Then
            Select Case e.Column
                Case 0 : CSParam.Data = False : CSParam.Numeric = False
                Case 1 : CSParam.Data = False : CSParam.Numeric = False
                Case 2 : CSParam.Data = False : CSParam.Numeric = False
                Case 3 : CSParam.Data = False : CSParam.Numeric = False
                Case 4 : CSParam.Data = True : CSParam.Numeric = False
                Case 5 : CSParam.Data = True : CSParam.Numeric = False
                Case 6 : CSParam.Data = True : CSParam.Numeric = False
            End Select
        End If

        If Tag = "Sectores" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Sectores"
            OrdImprimir.Campo = "CodSector"
        End If

        If Tag = "Sintomas" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Sintomas"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodSintom"
                Case 1 : OrdImprimir.Campo = "DscSintom"
            End Select
        End If

        If Tag = "TiposDocumentos" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TipMovimento"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodTipMov"
                Case 1 : OrdImprimir.Campo = "DscTipMov"
            End Select
        End If

        If Tag = "TiposEncomenda" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TiposReq"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodTipRqc"
                Case 1 : OrdImprimir.Campo = "DscTipRqc"
            End Select
        End If

        If Tag = "TiposObjectos" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TipObjeto"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodTipObj"
                Case 1 : OrdImprimir.Campo = "DscTipObj"
            End Select
        End If

        If Tag = "TiposOT" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TiposOT"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodTipClb"
                Case 1 : OrdImprimir.Campo = "DscTipClb"
            End Select
        End If

        If Tag = "TiposPreparacao" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TiposTrbPdr"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodTipPrd"
                Case 1 : OrdImprimir.Campo = "DscTipPrd"
            End Select
        End If

        If Tag = "TiposProjecto" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "TiposProj"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodTipPrj"
                Case 1 : OrdImprimir.Campo = "DscTipPrj"
                Case 2 : OrdImprimir.Campo = "TipoProjecto"
                Case 3 : OrdImprimir.Campo = "CodTipTrb"
            End Select
        End If

        If Tag = "UndRef" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "UnidadeRef"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodUndRef"
                Case 1 : OrdImprimir.Campo = "DscUndRef"
                Case 2 : OrdImprimir.Campo = "UndUndRef"
            End Select
        End If

        If Tag = "Utilizadores" Then
            CSParam.Data = False
            CSParam.Numeric = False
            OrdImprimir.Tabela = "Funcionario"
            Select Case e.Column
                Case 0 : OrdImprimir.Campo = "CodFunCnr"
                Case 1 : OrdImprimir.Campo = "NomFunCnr"
                Case 2 : OrdImprimir.Campo = "CodEspCld"
                Case 3 : OrdImprimir.Campo = "Entidade"
            End Select
        End If

        'Reverse sort direction if the user clicks on the same column....
        '------------------------------------------------------------------
        If e.Column = CSParam.SortColumn Then
            ' A second click on the current column flips CSParam.Order and OrdImprimir.Ordem
            ' separately. They stay matched because both are set to ascending together whenever a
            ' new column is chosen. For example: click column 1 for ascending, click it again for
            ' descending on both, then click column 0 for ascending on both.
            CSParam.Order = If(CSParam.Order = System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)
            OrdImprimir.Ordem = If(OrdImprimir.Ordem = SortDirection.AscendingOrder, SortDirection.DescendingOrder, SortDirection.AscendingOrder)
        Else
            ' Choosing a new column always starts ascending. Both the screen sort and the print
            ' direction reset together.
            CSParam.SortColumn = e.Column
            CSParam.Order = System.Windows.Forms.SortOrder.Ascending
            OrdImprimir.Ordem = SortDirection.AscendingOrder
        End If
        ' The comparer is assigned again before Sort, so the flags and column set above take
        ' effect. SetSortIcon then receives the same column and order, so the header indicator
        ' matches the sort just applied.
        LVParam.ListViewItemSorter = CSParam
        LVParam.Sort()
        LVParam.SetSortIcon(CSParam.SortColumn, CSParam.Order)
    End Sub

    ''' <summary>
    ''' The handler does nothing when no row is selected. Otherwise Parametrização decides whether
    ''' the selected row goes to VerificarAbrir or to VerificarVaiPara.
    ''' </summary>
    Private Sub LVParam_DoubleClick(sender As Object, e As EventArgs) Handles LVParam.DoubleClick
        If Not LVParam.SelectedItems.Count = 0 Then
            If Parametrização Then
                VerificarAbrir()
            Else
                VerificarVaiPara()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter repeats the double-click logic exactly, so the keyboard and the mouse reach the same
    ''' routine. All other keys are ignored here.
    ''' </summary>
    Private Sub LVParam_KeyDown(sender As Object, e As KeyEventArgs) Handles LVParam.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not LVParam.SelectedItems.Count = 0 Then
                If Parametrização Then
                    VerificarAbrir()
                Else
                    VerificarVaiPara()
                End If
            End If
        End If
    End Sub

End Class
