' Drives a window that lists parameters for one entity, such as a cost centre, client, system,
' object, or maintenance or work type. The load handler localizes captions, builds the grid and
' sort comparer, and then uses the form's Tag to choose which controls stay usable and which
' loader fills the data (VerificarParametro, AbrirCliente or AbrirObjecto). Toolbar buttons and
' their menu items share one handler each. The TipoParametro flag sends open and analysis actions
' down an automatic or a manual path. The analysis handlers apply a preset to ImpParamAuto or
' ImpParamManual, then call the matching VerificarImpParam routine and VerificarMenuAnalises.
Imports ObsaRen

Partial Public Class RegParametros
    Inherits Form

#Region "Load"
    ''' <summary>
    ''' Runs once when the form loads, and the order of steps matters. Captions and columns are set
    ''' up first, then the sorter, and only then does the Tag block call a loader. The Tag checks
    ''' are separate Ifs, not ElseIf, but each value matches only one block, so at most one loader
    ''' runs. A Tag that matches no block leaves the grid empty until the user refreshes.
    ''' </summary>
    Private Sub RegParametros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The filter reset starts disabled on both the toolbar and the menu; LimparFiltro_Click
        ' disables both again once it has restored the entity.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Points the ListView member at this form's grid, so any code that works through that
        ' member acts on LVParametros.
        ListView = LVParametros
        ' Every .LoadString inside the With block resolves to Funções. Each toolbar button and its
        ' menu twin use the same key, so both show one caption; for example, Incluir and
        ' IncluirMenuItem both load F0047.
        With Funções
            'Icone
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Analises)
            'Títulos das Janelas
            Text = .LoadString("F1115")
            'Botões Janela
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Actualizar.Text = .LoadString("F1258")
            Imprimir.Text = .LoadString("F0074")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            LimparFiltro.Text = .LoadString("F0002")
            'Botões Listview
            Analise.Text = .LoadString("F1115")
            AnlAll.Text = .LoadString("F0660")
            AnlNone.Text = .LoadString("F1450")
            AnlCustos.Text = .LoadString("F0577")
            AnlHH.Text = .LoadString("F0139")
            AnlTempos.Text = .LoadString("F1451")
            AnlNumero.Text = .LoadString("F1452")
            AnlPersonalizado.Text = .LoadString("F0571")
            LBAno.Text = .LoadString("F0556")
            Parametros.Text = .LoadString("F1399")
            'Botões MenuItems
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ActualizarMenuItem.Text = .LoadString("F1258")
            ImprimirMenuItem.Text = .LoadString("F0074")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
            AnaliseMenuItem.Text = .LoadString("F1115")
            AnlAllMenuItem.Text = .LoadString("F0660")
            AnlNoneMenuItem.Text = .LoadString("F1450")
            AnlCustosMenuItem.Text = .LoadString("F0577")
            AnlHHMenuItem.Text = .LoadString("F0139")
            AnlTemposMenuItem.Text = .LoadString("F1451")
            AnlNumeroMenuItem.Text = .LoadString("F1452")
            AnlPersonalizadoMenuItem.Text = .LoadString("F0571")
        End With
        ' Starts in automatic mode. Abrir_Click and every analysis handler branch on this flag, so
        ' it must be set before the user can act.
        TipoParametro = True
        With LVParametros
            .View = View.Details
            ' The layout is one left-aligned column 115 pixels wide, then thirteen right-aligned
            ' columns of 65 pixels each (F1208 through F1219, plus F0100). Any code that fills
            ' rows must supply subitems in this order.
            .Columns.Add(Funções.LoadString("F1234"), 115, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1208"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1209"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1210"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1211"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1212"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1213"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1214"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1215"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1216"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1217"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1218"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1219"), 65, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 65, HorizontalAlignment.Right)
            ' The comparer is set to sort column 0 as plain text (neither date nor numeric) in
            ' ascending order, before it is attached as ListViewItemSorter. Sort() and SetSortIcon
            ' then use these values, so the header arrow matches the actual order.
            CSParametros.SortColumn = 0
            CSParametros.Data = False
            CSParametros.Numeric = False
            CSParametros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSParametros
            .Sort()
            .SetSortIcon(CSParametros.SortColumn, CSParametros.Order)
        End With
        ' Cost-centre tags fix the form to a single entity. Record navigation and the filter reset
        ' are hidden, the Entidade picker is disabled, and CodEntidade is made read-only. The
        ' BackColor is set back to white because a read-only TextBox otherwise takes the greyed
        ' control colour.
        If Tag = "CentrosCusto" Or Tag = "CentrosCustoInd" Then
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False
            Entidade.Text = Funções.LoadString("F0052")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            LimparFiltroMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            VerificarParametro()
        End If
        ' Both client tags lock the entity field, but the navigation buttons stay visible only for
        ' plain "Clientes"; "ClientesInd" hides them. Unlike the other locked modes, clients load
        ' through AbrirCliente.
        If Tag = "Clientes" Or Tag = "ClientesInd" Then
            MoveFirst.Visible = (Tag = "Clientes")
            MovePrevious.Visible = (Tag = "Clientes")
            Registo.Visible = (Tag = "Clientes")
            MoveNext.Visible = (Tag = "Clientes")
            MoveLast.Visible = (Tag = "Clientes")
            Sep4.Visible = (Tag = "Clientes")
            LimparFiltro.Visible = False
            Sep5.Visible = False
            Entidade.Text = Funções.LoadString("F0053")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            LimparFiltroMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            AbrirCliente()
        End If
        ' Same locked layout as the client case, but it loads through VerificarParametro instead
        ' of AbrirCliente.
        If Tag = "ClientesPrincipal" Then
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False
            Entidade.Text = Funções.LoadString("F0053")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            LimparFiltroMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            VerificarParametro()
        End If
        If Tag = "Sistemas" Or Tag = "SistemasInd" Then
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False
            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            LimparFiltroMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            VerificarParametro()
        End If
        ' "Objectos" is the one mode that keeps navigation, the filter reset and an editable
        ' CodEntidade. The CodEntidade focus, key and picker handlers below only act in this mode.
        ' The caption key depends on whether Principal.Produto is "AWW" or "AWWE".
        If Tag = "Objectos" Then
            Entidade.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            AbrirObjecto()
        End If
        ' The single-object variant uses the same product-dependent caption as "Objectos" but
        ' locks everything, like the other single-entity modes.
        If Tag = "ObjectosInd" Then
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False
            Entidade.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            LimparFiltroMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            VerificarParametro()
        End If
        ' Maintenance types and work types share one layout; only the caption differs (F2893 for
        ' the TiposManut tags, F1296 for the TiposTrabalho tags). This is the only mode that also
        ' hides the Parametros control.
        If Tag = "TiposManut" Or Tag = "TiposManutInd" Or Tag = "TiposTrabalho" Or Tag = "TiposTrabalhoInd" Then
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            LimparFiltro.Visible = False
            Sep5.Visible = False
            Entidade.Text = Funções.LoadString(If(Tag = "TiposManut" Or Tag = "TiposManutInd", "F2893", "F1296"))
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            Parametros.Visible = False
            LimparFiltroMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            VerificarParametro()
        End If
    End Sub
#End Region

#Region "Resize"
    Private Sub RegParametros_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Column widths are recomputed by Funções.RedimListView on every resize.
        Funções.RedimListView(LVParametros)
    End Sub
#End Region

#Region "Shown"
    Private Sub RegParametros_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Clears any wait cursor left from loading once the form first appears on screen.
        Cursor.Current = Cursors.Default
        UseWaitCursor = False
    End Sub
#End Region

#Region "Incluir"
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        ' Adding needs the "WIZ601" permission (the third argument is True). It also needs a
        ' chosen entity: CodEntidade must be neither empty nor the "<-->" placeholder. Otherwise
        ' an information box appears whose text key depends on the product.
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
            If Not CodEntidade.Text = String.Empty And Not CodEntidade.Text = "<-->" Then
                IncluirParametroManual()
            Else
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
#End Region

#Region "Abrir"
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Opening needs a selected row. TipoParametro then decides whether the automatic or the
        ' manual parameter editor is used.
        If LVParametros.SelectedItems.Count <> 0 Then
            If TipoParametro Then
                AbrirParamAutomatico()
            Else
                AbrirParamManual()
            End If
        Else
            MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
#End Region

#Region "Excluir"
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Deleting needs the same "WIZ601" permission as adding, plus a selected row. It always
        ' goes through the manual deletion routine, whatever TipoParametro says.
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
            If LVParametros.SelectedItems.Count <> 0 Then
                ExcluirParametroManual()
            Else
                MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
#End Region

#Region "Actualizar"
    Private Sub Actualizar_Click(sender As Object, e As EventArgs) Handles Actualizar.Click, ActualizarMenuItem.Click
        ' Refresh reloads the grid from CarregarParametros.
        CarregarParametros()
    End Sub
#End Region

#Region "Imprimir"
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ImprimirParametros()
    End Sub
#End Region

#Region "Limpar Filtro"
    ''' <summary>
    ''' Restores the entity to the main window's current record, then reloads it. The source depends
    ''' on Principal.ModoVisualizacaoObjectos: in "Lista" mode it is row Reg of Principal.ListView,
    ''' in "Arvore" mode it is the selected tree node. With any other mode value, CodEntidade is
    ''' left as it is and CarregarObjecto is called with its current Tag.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Clears NObjectos, as the Enter and LostFocus paths also do before a new object is
        ' loaded.
        NObjectos = False
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' Tag holds the bare code and Text holds code plus description. For example, a row
                ' with text "A12" and second column "Bomba" gives Tag "A12" and Text "A12 -
                ' Bomba". An empty list blanks both fields and disables navigation.
                CodEntidade.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                CodEntidade.Text = If(.Items.Count <> 0, .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text, "")
                CodEntidade.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, SystemColors.WindowText)
                MoveFirst.Enabled = (.Items.Count <> 0)
                MoveLast.Enabled = (.Items.Count <> 0)
                MoveNext.Enabled = (.Items.Count <> 0)
                MovePrevious.Enabled = (.Items.Count <> 0)
                Registo.Enabled = (.Items.Count <> 0)
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Nodes at level 0 are treated like no selection: the roots give an empty code and
                ' disable navigation, so only nodes below the root level can become the entity.
                CodEntidade.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                CodEntidade.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                MoveFirst.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MoveLast.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MoveNext.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                MovePrevious.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                Registo.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
            End With
        End If
        ' Reloads with the bare code in Tag, not the display text.
        CarregarObjecto(CodEntidade.Tag)
    End Sub
#End Region

#Region "Mudar Ano"
    Private Sub CBAno_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBAno.SelectedIndexChanged
        ' Reloads only when the combo has focus, which means the user picked the year. Selection
        ' changes made in code while the combo is unfocused do not trigger a reload.
        If CBAno.Focused Then
            CarregarParametros()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Saves the text on entry so LostFocus can tell whether it changed, or restore it if the user
    ''' blanks the box.
    ''' </summary>
    Private Sub CodEntidade_GotFocus(sender As Object, e As EventArgs) Handles CodEntidade.GotFocus
        'Para não perder a selecção no label
        Texto = CodEntidade.Text
    End Sub

    ''' <summary>
    ''' Handles keys only in "Objectos" mode. F4 opens the object picker. Enter clears Texto and
    ''' moves focus to the grid, which fires LostFocus. Since Texto is now "", any non-empty text
    ''' counts as changed there, so VerificarObjecto runs even when the user retyped nothing.
    ''' </summary>
    Private Sub CodEntidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEntidade.KeyDown
        If Tag = "Objectos" Then
            If e.KeyCode = Keys.Enter Then
                Texto = ""
                NObjectos = False
                LVParametros.Select()
            ElseIf e.KeyCode = Keys.F4 Then
                SeleccionarObjecto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' There are three outcomes. Empty text restores the saved value. Unchanged text does nothing.
    ''' Changed text updates Tag and validates it through VerificarObjecto. If Tag is "A12" and the
    ''' text still starts with "A12", the code is kept; otherwise the whole typed text becomes the
    ''' code to look up.
    ''' </summary>
    Private Sub CodEntidade_LostFocus(sender As Object, e As EventArgs) Handles CodEntidade.LostFocus
        If Tag = "Objectos" Then
            If CodEntidade.Text = "" Then
                CodEntidade.Text = Texto
            ElseIf CodEntidade.Text <> Texto Then
                If CodEntidade.Tag <> "" Then
                    If Not CodEntidade.Text.StartsWith(CodEntidade.Tag) Then
                        CodEntidade.Tag = CodEntidade.Text
                    End If
                Else
                    CodEntidade.Tag = CodEntidade.Text
                End If
                NObjectos = False
                VerificarObjecto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the code once the text no longer begins with it. For example, editing "A12 - Bomba"
    ''' into "B7" drops Tag "A12", and LostFocus then takes "B7" itself as the code. The Nothing
    ''' check guards the StartsWith call while Tag is unset.
    ''' </summary>
    Private Sub CodEntidade_TextChanged(sender As Object, e As EventArgs) Handles CodEntidade.TextChanged
        'Retira tag associada ao código
        If CodEntidade.Tag IsNot Nothing AndAlso Not CodEntidade.Text.StartsWith(CodEntidade.Tag) Then
            CodEntidade.Tag = ""
        End If
    End Sub

    Private Sub Entidade_Click(sender As Object, e As EventArgs) Handles Entidade.Click
        ' The Entidade label works as a picker button only in "Objectos" mode; the other modes
        ' disable it at load.
        If Tag = "Objectos" Then
            SeleccionarObjecto()
        End If
    End Sub

#Region "FuncFiltarObjectos"
    Private Sub LBParametros_SizeChanged(sender As Object, e As EventArgs) Handles LBParametros.SizeChanged
        ' Keeps LBAviso 20 pixels to the right of LBParametros as that label grows or shrinks,
        ' with its vertical position unchanged.
        LBAviso.Location = New Point(LBParametros.Location.X + LBParametros.Width + 20, LBAviso.Location.Y)
    End Sub
#End Region

#Region "Analise"
    Private Sub Analise_ButtonClick(sender As Object, e As EventArgs) Handles Analise.ButtonClick
        ' Clicking the main part of the split button opens the same drop-down as its arrow.
        Analise.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Each preset sets a code in Analise and a fixed set of E_, T_ and O_ flags. The codes are 0
    ''' for all, 1 for none, 2 for costs (E_ only), 3 for O_ only, 4 for T_TRQ through T_TDRT, 5 for
    ''' T_NOT through T_NPR, and 6 for custom. Alterar is cleared while the preset and the Verificar
    ''' calls run, and restored to True at the end.
    ''' </summary>
    Private Sub AnlAll_Click(sender As Object, e As EventArgs) Handles AnlAll.Click, AnlAllMenuItem.Click
        Alterar = False
        If TipoParametro Then
            With ImpParamAuto
                .Analise = 0
                .E_CM = True
                .E_CMP = True
                .E_CMCD = True
                .E_CMC = True
                .E_CPI = True
                .E_CLM = True
                .E_CSE = True
                .T_NOT = True
                .T_NOTP = True
                .T_NOTCD = True
                .T_NAV = True
                .T_NOTR = True
                .T_NOTRP = True
                .T_NOTRN = True
                .T_NOTRC = True
                .T_NPT = True
                .T_NPA = True
                .T_NPR = True
                ' T_RF is turned on only by this select-all preset; none of the group presets
                ' include it.
                .T_RF = True
                .T_TRQ = True
                .T_TF = True
                .T_TIA = True
                .T_TIM = True
                .T_TDE = True
                .T_PDI = True
                .T_TDM = True
                .T_TDMT = True
                .T_TDR = True
                .T_TDRT = True
                .O_HHT = True
                .O_HHMP = True
                .O_HHMN = True
                .O_HHMC = True
            End With
            VerificarImpParamAutomatico()
        Else
            ' In manual mode the analysis is a single code with no flags: 0 here, 1 for none, 6
            ' for custom.
            ImpParamManual = 0
            VerificarImpParamManual()
        End If
        ' Called after both branches, so the menu check marks follow the new choice in automatic
        ' and manual mode alike.
        VerificarMenuAnalises()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Cost preset (code 2): only the seven E_ flags are on. In manual mode this handler only
    ''' toggles Alterar, because manual mode has no cost preset; the same holds for the HH, number
    ''' and time presets.
    ''' </summary>
    Private Sub AnlCustos_Click(sender As Object, e As EventArgs) Handles AnlCustos.Click, AnlCustosMenuItem.Click
        Alterar = False
        If TipoParametro Then
            With ImpParamAuto
                .Analise = 2
                .E_CM = True
                .E_CMP = True
                .E_CMCD = True
                .E_CMC = True
                .E_CPI = True
                .E_CLM = True
                .E_CSE = True
                .T_NOT = False
                .T_NOTP = False
                .T_NOTCD = False
                .T_NAV = False
                .T_NOTR = False
                .T_NOTRP = False
                .T_NOTRN = False
                .T_NOTRC = False
                .T_NPT = False
                .T_NPA = False
                .T_NPR = False
                .T_RF = False
                .T_TRQ = False
                .T_TF = False
                .T_TIA = False
                .T_TIM = False
                .T_TDE = False
                .T_PDI = False
                .T_TDM = False
                .T_TDMT = False
                .T_TDR = False
                .T_TDRT = False
                .O_HHT = False
                .O_HHMP = False
                .O_HHMN = False
                .O_HHMC = False
            End With
            VerificarImpParamAutomatico()
            VerificarMenuAnalises()
        End If
        Alterar = True
    End Sub

    ''' <summary>
    ''' Preset code 3 turns on only the four O_ flags.
    ''' </summary>
    Private Sub AnlHH_Click(sender As Object, e As EventArgs) Handles AnlHH.Click, AnlHHMenuItem.Click
        Alterar = False
        If TipoParametro Then
            With ImpParamAuto
                .Analise = 3
                .E_CM = False
                .E_CMP = False
                .E_CMCD = False
                .E_CMC = False
                .E_CPI = False
                .E_CLM = False
                .E_CSE = False
                .T_NOT = False
                .T_NOTP = False
                .T_NOTCD = False
                .T_NAV = False
                .T_NOTR = False
                .T_NOTRP = False
                .T_NOTRN = False
                .T_NOTRC = False
                .T_NPT = False
                .T_NPA = False
                .T_NPR = False
                .T_RF = False
                .T_TRQ = False
                .T_TF = False
                .T_TIA = False
                .T_TIM = False
                .T_TDE = False
                .T_PDI = False
                .T_TDM = False
                .T_TDMT = False
                .T_TDR = False
                .T_TDRT = False
                .O_HHT = True
                .O_HHMP = True
                .O_HHMN = True
                .O_HHMC = True
            End With
            VerificarImpParamAutomatico()
            VerificarMenuAnalises()
        End If
        Alterar = True
    End Sub

    ''' <summary>
    ''' Preset code 1 turns every flag off. In manual mode it sets ImpParamManual to 1.
    ''' </summary>
    Private Sub AnlNone_Click(sender As Object, e As EventArgs) Handles AnlNone.Click, AnlNoneMenuItem.Click
        Alterar = False
        If TipoParametro Then
            With ImpParamAuto
                .Analise = 1
                .E_CM = False
                .E_CMP = False
                .E_CMCD = False
                .E_CMC = False
                .E_CPI = False
                .E_CLM = False
                .E_CSE = False
                .T_NOT = False
                .T_NOTP = False
                .T_NOTCD = False
                .T_NAV = False
                .T_NOTR = False
                .T_NOTRP = False
                .T_NOTRN = False
                .T_NOTRC = False
                .T_NPT = False
                .T_NPA = False
                .T_NPR = False
                .T_RF = False
                .T_TRQ = False
                .T_TF = False
                .T_TIA = False
                .T_TIM = False
                .T_TDE = False
                .T_PDI = False
                .T_TDM = False
                .T_TDMT = False
                .T_TDR = False
                .T_TDRT = False
                .O_HHT = False
                .O_HHMP = False
                .O_HHMN = False
                .O_HHMC = False
            End With
            VerificarImpParamAutomatico()
        Else
            ImpParamManual = 1
            VerificarImpParamManual()
        End If
        VerificarMenuAnalises()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Preset code 5 turns on T_NOT through T_NPR. T_RF and the time flags stay off.
    ''' </summary>
    Private Sub AnlNumero_Click(sender As Object, e As EventArgs) Handles AnlNumero.Click, AnlNumeroMenuItem.Click
        Alterar = False
        If TipoParametro Then
            With ImpParamAuto
                .Analise = 5
                .E_CM = False
                .E_CMP = False
                .E_CMCD = False
                .E_CMC = False
                .E_CPI = False
                .E_CLM = False
                .E_CSE = False
                .T_NOT = True
                .T_NOTP = True
                .T_NOTCD = True
                .T_NAV = True
                .T_NOTR = True
                .T_NOTRP = True
                .T_NOTRN = True
                .T_NOTRC = True
                .T_NPT = True
                .T_NPA = True
                .T_NPR = True
                .T_RF = False
                .T_TRQ = False
                .T_TF = False
                .T_TIA = False
                .T_TIM = False
                .T_TDE = False
                .T_PDI = False
                .T_TDM = False
                .T_TDMT = False
                .T_TDR = False
                .T_TDRT = False
                .O_HHT = False
                .O_HHMP = False
                .O_HHMN = False
                .O_HHMC = False
            End With
            VerificarImpParamAutomatico()
            VerificarMenuAnalises()
        End If
        Alterar = True
    End Sub

    ''' <summary>
    ''' The custom choice only records code 6 and leaves all flags as they were, so the previous
    ''' preset's selection is where customizing starts. Alterar is not touched here.
    ''' </summary>
    Private Sub AnlPersonalizado_Click(sender As Object, e As EventArgs) Handles AnlPersonalizado.Click, AnlPersonalizadoMenuItem.Click
        If TipoParametro Then
            ImpParamAuto.Analise = 6
            VerificarImpParamAutomatico()
        Else
            ImpParamManual = 6
            VerificarImpParamManual()
        End If
        VerificarMenuAnalises()
    End Sub

    ''' <summary>
    ''' Preset code 4 turns on the eleven flags from T_TRQ through T_TDRT and nothing else.
    ''' </summary>
    Private Sub AnlTempos_Click(sender As Object, e As EventArgs) Handles AnlTempos.Click, AnlTemposMenuItem.Click
        Alterar = False
        If TipoParametro Then
            With ImpParamAuto
                .Analise = 4
                .E_CM = False
                .E_CMP = False
                .E_CMCD = False
                .E_CMC = False
                .E_CPI = False
                .E_CLM = False
                .E_CSE = False
                .T_NOT = False
                .T_NOTP = False
                .T_NOTCD = False
                .T_NAV = False
                .T_NOTR = False
                .T_NOTRP = False
                .T_NOTRN = False
                .T_NOTRC = False
                .T_NPT = False
                .T_NPA = False
                .T_NPR = False
                .T_RF = False
                .T_TRQ = True
                .T_TF = True
                .T_TIA = True
                .T_TIM = True
                .T_TDE = True
                .T_PDI = True
                .T_TDM = True
                .T_TDMT = True
                .T_TDR = True
                .T_TDRT = True
                .O_HHT = False
                .O_HHMP = False
                .O_HHMN = False
                .O_HHMC = False
            End With
            VerificarImpParamAutomatico()
            VerificarMenuAnalises()
        End If
        Alterar = True
    End Sub
#End Region

End Class
