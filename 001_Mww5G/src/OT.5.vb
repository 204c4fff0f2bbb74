' Manages the work-order list on this form: printing, adding or repeating an order, choosing the
' current object, toggling work types, and keeping the navigation controls in step with the main
' object list or tree. VerificarEstadoOT rebuilds three shared strings from the state check boxes,
' the active entries of LTipoTrabalhos and the login or user restrictions. These are
' CondiçãoAbrirOT, a query condition used when loading; CondImprimir, the same filter in
' curly-brace field syntax for the report; and FiltroOT, a readable description. It must succeed
' before CarregarObjecto reloads, as TiposTrabalhoClick shows, and ImprimirOT hands the strings
' from the last successful build to the print dialog.
Imports System.Data.OleDb
Partial Public Class OT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One entry per work type; CodTipoTrabalho is matched against the Tag of the work-type menu
    ''' items, and only entries with Activo set add a clause to the work-type group in
    ''' VerificarEstadoOT.
    ''' </summary>
    Public Class TTrabalho
        Public Property Activo As Boolean
        Public Property CodTipoTrabalho As String
    End Class

#Region "Ordens de Trabalho"

    ''' <summary>
    ''' Opens the shared print dialog held on Principal for the orders in LVOT, with the filter
    ''' strings from the last successful VerificarEstadoOT run.
    ''' </summary>
    Public Sub ImprimirOT()

        Dim Form As ImprimirOT

        ' Printing needs a selected row, because the single-order option is filled from the first
        ' selected item.
        If LVOT.SelectedItems.Count = 0 Then
            Dim Mens As String = LoadString("F0756")
            MsgBox(Mens, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            LVOT.Select()
            LVOT.Focus()
            Return
        End If

        Form = Principal.ImpOTParque
        ' Sub-item 1 is shown together with sub-item 2, while the Tag keeps only sub-item 1 so the
        ' dialog can identify the order without parsing the label.
        Form.OpUm.Text = LVOT.SelectedItems(0).SubItems(1).Text & _
                            " - " & LVOT.SelectedItems(0).SubItems(2).Text
        Form.OpUm.Tag = LVOT.SelectedItems(0).SubItems(1).Text
        ' SelectedItems.Count is at least 1 here because of the earlier check.
        Form.OpSel.Text = LVOT.SelectedItems.Count & " " & LoadString("F3016")
        Form.OpTodos.Text = LVOT.Items.Count & " " & LoadString("F0050")

        ' Copied just before the dialog opens, so the report uses the conditions as they stood
        ' after the last successful VerificarEstadoOT call.
        Form.CondObjectos = CondiçãoAbrirOT
        Form.Condição = CondImprimir
        Form.Filtro = FiltroOT
        Form.OrdImprimir = OrdemImprimir
        Form.ShowDialog()

        LVOT.Select()
        LVOT.Focus()
    End Sub

    ''' <summary>
    ''' Opens RegOT in the mode named by its Tag and then refreshes the list whatever the dialog
    ''' result.
    ''' </summary>
    Public Sub IncluirOT()

        Dim Form As New RegOT With {.Tag = "IncluirOT"}
        ' The current object's code is passed on, so the new order starts from the object shown on
        ' this form; RepetirOT passes none.
        Form.CodObjecto.Tag = CodObjecto.Tag
        Form.ShowDialog()
        NObjectos = True
        OTAlterada = True

        With LVOT
            ' An Integer count is used as a Boolean, so the reload runs only when a row is
            ' selected, passing the text of the first selected row.
            If .SelectedItems.Count Then CarregarObjecto(.SelectedItems(0).Text)
            ' A nonzero count shows "count + text", while zero clears the label; for example 12
            ' items gives "12 " followed by the loaded string.
            StatusLabel.Text = If(.Items.Count, .Items.Count & " " & LoadString("F0432"), "")
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same refresh sequence as IncluirOT, but RegOT gets only the "RepetirOT" mode and no object
    ''' code.
    ''' </summary>
    Public Sub RepetirOT()

        Dim Form As New RegOT
        Form.Tag = "RepetirOT"
        Form.ShowDialog()
        NObjectos = True
        OTAlterada = True

        With LVOT
            If .SelectedItems.Count Then CarregarObjecto(.SelectedItems(0).Text)
            StatusLabel.Text = If(.Items.Count, .Items.Count & " " & LoadString("F0432"), "")
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Lets the user pick one object from the shared selector and makes it current.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        Dim Form As Param4
        Form = Principal.SelObjectos
        ' Single selection is forced, so after OK the code reads only SelectedItems(0).
        Form.MultiObjectos = False

        If Form.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CarregarObjecto(Form.LVParam.SelectedItems(0).Text)
            NObjectos = False
            ' Syncs the navigation controls and the record counter with the object just loaded.
            VerificarObjecto()
        End If
        ' Clears only the local reference; the selector instance stays on Principal for reuse.
        Form = Nothing
    End Sub

    ''' <summary>
    ''' Shared click handler for the work-type items in both the TiposTrabalho and
    ''' TiposTrabalhoMenuItem menus, which are matched by Tag.
    ''' </summary>
    Public Sub TiposTrabalhoClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        If Item Is Nothing Then Return
        ' The check state is toggled by hand, then copied to the matching TTrabalho so
        ' VerificarEstadoOT sees the change.
        Item.Checked = Not Item.Checked
        Dim Trabalho As TTrabalho = LTipoTrabalhos.FirstOrDefault(Function(X) X.CodTipoTrabalho = Item.Tag.ToString)
        If Trabalho IsNot Nothing Then
            Trabalho.Activo = Item.Checked
        End If

        ' Whichever menu raised the click, the item with the same Tag in the other menu gets the
        ' same check state, which keeps both menus consistent.
        If Item.OwnerItem.Name = TiposTrabalho.Name Then
            Dim ItemC As ToolStripMenuItem = TiposTrabalhoMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).FirstOrDefault(Function(X As ToolStripMenuItem) X.Tag.ToString = Item.Tag.ToString)
            If ItemC IsNot Nothing Then
                ItemC.Checked = Item.Checked
            End If
        ElseIf Item.OwnerItem.Name = TiposTrabalhoMenuItem.Name Then
            Dim ItemC As ToolStripMenuItem = TiposTrabalho.DropDownItems.Cast(Of ToolStripMenuItem).FirstOrDefault(Function(X As ToolStripMenuItem) X.Tag.ToString = Item.Tag.ToString)
            If ItemC IsNot Nothing Then
                ItemC.Checked = Item.Checked
            End If
        End If

        NObjectos = False

        ' If no state or no work type is left active, VerificarEstadoOT has already cleared LVOT
        ' and shown a message, so no reload happens. For example, unchecking the last active type
        ' ends here.
        If Not VerificarEstadoOT() Then Exit Sub
        CarregarObjecto(CodObjecto.Tag)
        VerificarObjecto()
    End Sub


    ''' <summary>
    ''' Returns False and clears LVOT when the filter would be empty. Otherwise it rebuilds
    ''' CondiçãoAbrirOT, CondImprimir and FiltroOT from scratch and returns True.
    ''' </summary>
    Public Function VerificarEstadoOT() As Boolean

        Dim Cond As String = String.Empty

        ' At least one state must be checked. The state group below is closed by a bare ")" and
        ' would be unbalanced if nothing had opened it.
        If Not (EstadoOTProgramada.Checked) And _
             Not (EstadoOTEmCurso.Checked) And _
             Not (EstadoOTExecutada.Checked) And _
             Not (EstadoOTAprovada.Checked) And _
             Not (EstadoOTTerminada.Checked) And _
             Not (EstadoOTNaoRealizada.Checked) And _
             Not (EstadoOTEncerrada.Checked) Then
            StatusLabel.Text = ""
            LVOT.Items.Clear()
            Dim Mens As String = LoadString("F0433")
            MsgBox(Mens, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            LVOT.Select()
            LVOT.Focus()
            Return False
        End If

        ' The same guard applies to work types: the type group always opens with "AND (", so it
        ' needs at least one active entry.
        If LTipoTrabalhos.FirstOrDefault(Function(X) X.Activo) Is Nothing Then

            StatusLabel.Text = ""
            LVOT.Items.Clear()
            Dim Mens As String = LoadString("F0360")
            MsgBox(Mens, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            LVOT.Select()
            LVOT.Focus()
            Return False

        End If

        ' All three strings are reset so that each call reflects only the current check boxes.
        CondiçãoAbrirOT = ""
        CondImprimir = ""
        FiltroOT = ""

        ' Each checked state adds one clause on Calibra.StaOrdClb. The first clause opens the
        ' group with "AND (", and later ones join with "OR ". With the first and fifth boxes
        ' checked, the result is "AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'TM') "
        ' after the group is closed.
        If EstadoOTProgramada.Checked Then
            CondiçãoAbrirOT = "AND (Calibra.StaOrdClb = 'PR' "
            CondImprimir = "AND ({Calibra.StaOrdClb} = 'PR' "
            FiltroOT = LoadString("F0760")
        End If
        If EstadoOTEmCurso.Checked Then
            ' This clause opens its own parenthesis. When OTParam.EstadoExecutar or EstadoAprovar
            ' is set, it also requires an empty or null WebOt.StaOrClEx, and the closing "))" ends
            ' both groups; otherwise ") " closes just this one.
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT <> "", "OR ", "AND (") & "(Calibra.StaOrdClb = 'EM' " & If(OTParam.EstadoExecutar Or OTParam.EstadoAprovar, "AND (WebOt.StaOrClEx IS NULL OR WebOt.StaOrClEx = '')) ", ") ")
            CondImprimir &= If(CondImprimir <> "", "OR ", "AND (") & "({Calibra.StaOrdClb} = 'EM' " & If(OTParam.EstadoExecutar Or OTParam.EstadoAprovar, "AND (IsNull({WebOt.StaOrClEx}) OR {WebOt.StaOrClEx} = '')) ", ") ")
            ' FiltroOT lists each checked state's loaded text on its own line.
            FiltroOT &= If(FiltroOT <> "", Environment.NewLine, "") & LoadString("F0761")
        End If
        If EstadoOTExecutada.Checked Then
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'R' "
            CondImprimir &= If(CondImprimir <> "", "OR ", "AND (") & "{Calibra.StaOrdClb} = 'EM' AND {WebOt.StaOrClEx} = 'R' "
            FiltroOT &= If(FiltroOT <> "", Environment.NewLine, "") & LoadString("F5295")
        End If
        If EstadoOTAprovada.Checked Then
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'A' "
            CondImprimir &= If(CondImprimir <> "", "OR ", "AND (") & "{Calibra.StaOrdClb} = 'EM' AND {WebOt.StaOrClEx} = 'A' "
            FiltroOT &= If(FiltroOT <> "", Environment.NewLine, "") & LoadString("F5296")
        End If
        If EstadoOTTerminada.Checked Then
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'TM' "
            CondImprimir &= If(CondImprimir <> "", "OR ", "AND (") & "{Calibra.StaOrdClb} = 'TM' "
            FiltroOT &= If(FiltroOT <> "", Environment.NewLine, "") & LoadString("F0762")
        End If
        If EstadoOTNaoRealizada.Checked Then
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'NR' "
            CondImprimir &= If(CondImprimir <> "", "OR ", "AND (") & "{Calibra.StaOrdClb} = 'NR' "
            FiltroOT &= If(FiltroOT <> "", Environment.NewLine, "") & LoadString("F2345")
        End If
        If EstadoOTEncerrada.Checked Then
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'HI' "
            CondImprimir &= If(CondImprimir <> "", "OR ", "AND (") & "{Calibra.StaOrdClb} = 'HI' "
            FiltroOT &= If(FiltroOT <> "", Environment.NewLine, "") & LoadString("F2942")
        End If

        ' Trimming removes the trailing space before the state group is closed, which gives the
        ' "') " shape shown in the example above.
        CondiçãoAbrirOT = CondiçãoAbrirOT.Trim & ") "
        CondImprimir = CondImprimir.Trim & ") "

        CondiçãoAbrirOT &= "AND ("
        CondImprimir &= "AND ("

        ' EndsWith("AND (") detects the first active type, so no leading OR is written. Two active
        ' types A and B give "AND (Calibra.CodTipTrb = 'A' OR Calibra.CodTipTrb = 'B') ".
        For Each Tipo As TTrabalho In LTipoTrabalhos.Where(Function(X) X.Activo)
            CondiçãoAbrirOT &= If(CondiçãoAbrirOT.EndsWith("AND ("), "", "OR ") & "Calibra.CodTipTrb = '" & FixString(Tipo.CodTipoTrabalho) & "' "
            CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Calibra.CodTipTrb} = '" & FixString(Tipo.CodTipoTrabalho) & "' "
        Next
        CondiçãoAbrirOT = CondiçãoAbrirOT.Trim & ") "
        CondImprimir = CondImprimir.Trim & ") "

        ' The login entity takes precedence, and the user's entity restriction applies only when
        ' no login entity code is set. A cost-centre login matches the code itself or, through
        ' ToChildTree, codes that begin with it followed by a dot.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CondiçãoAbrirOT &= "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & FixString(Principal.LoginEntidade.CodeText) & "' OR Calibra.CodCenCst LIKE '" & FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondImprimir &= "AND {Calibra.FlgTipEnt} = 'I' AND ({Calibra.CodCenCst} = '" & FixString(Principal.LoginEntidade.CodeText) & "' OR {Calibra.CodCenCst} LIKE '" & FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CondiçãoAbrirOT &= "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImprimir &= "AND {Calibra.FlgTipEnt} = 'E' AND {Calibra.CodCliNte} = '" & FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                CondiçãoAbrirOT &= "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
                ' The report condition names the joined table's field directly, where the load
                ' condition uses an IN subquery.
                CondImprimir &= "AND {Calibra.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                CondiçãoAbrirOT &= "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Calibra.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                CondiçãoAbrirOT &= "AND (Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImprimir &= "AND ({CencustoFunc.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If
        ' When systems are restricted, the load condition also admits orders with a null or empty
        ' CodSistem.
        If Principal.Utilizador.NroSistemas Then
            CondiçãoAbrirOT &= "AND (Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "
            CondImprimir &= "AND ((Not IsNull({Calibra.CodSistem}) AND {Calibra.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR IsNull({Calibra.CodSistem}) OR {Calibra.CodSistem} = '') "
        End If
        ' Cond builds a WHERE clause on the Objectos table for the final subquery. JET compares
        ' the flag with True and SQL with 1; in "Parque" mode, or with another engine, Cond stays
        ' empty at this point.
        If Principal.ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                Cond = "WHERE ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cond = "WHERE ObjEime__ = 1 "
            End If
            CondImprimir &= "AND {Objectos.ObjEime__} = True "
        ElseIf Principal.ModoVisualizacao = "Parque" Then
            Cond = ""
        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Cond = "WHERE ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cond = "WHERE ObjFrota_ = 1 "
            End If
            CondImprimir &= "AND {Objectos.ObjFrota_} = True "
        End If
        ' The same entity and system restrictions are applied again at object level. Cond gets
        ' "WHERE " for its first clause and "AND " after that, and the report uses the _1 table
        ' aliases.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Cond &= If(Cond = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND (CodCenCst = '" & FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Cond &= If(Cond = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND CodCliNte = '" & FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Cond &= If(Cond = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Cond &= If(Cond = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Cond &= If(Cond = "", "WHERE ", "AND ") & "(CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImprimir &= "AND ({CencustoFunc_1.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If
        If Principal.Utilizador.NroSistemas Then
            Cond &= If(Cond = "", "WHERE ", "AND ") & "CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
            CondImprimir &= "AND {SistemasFunc_1.CodFunCnr} = '" & FixString(Principal.Utilizador.CodFuncionario) & "' "
        End If

        ' With an empty Cond the subquery selects every object, so only the order-level conditions
        ' above restrict the result.
        CondiçãoAbrirOT &= "AND Calibra.CodObjeto IN (SELECT CodObjeto FROM Objectos " & Cond & ") "

        Return True
    End Function

    ''' <summary>
    ''' Finds the current object (CodObjecto.Tag) in the main list or tree and sets the record
    ''' counter and the navigation and clear-filter controls to match. Any other display mode leaves
    ''' everything unchanged.
    ''' </summary>
    Public Sub VerificarObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count Then
                    ' A non-prefix search of the item text only, from index 0.
                    Dim Item As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    ' The object is outside the currently filtered list, so navigation is disabled
                    ' and clearing the filter is offered instead.
                    If Item Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        ' Reg is zero-based, so the label shows Reg + 1; index 4 of 20 displays "5
                        ' / 20". TotalReg is not recomputed in list mode.
                        Reg = Item.Index
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True

                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False
                    End If
                Else
                    ' An empty list can only be refilled by clearing the filter.
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                End If
            End With
            CarregarObjecto(CodObjecto.Tag)
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Nodes(0) is the root. The search runs only when the root has children.
                If .Nodes(0).Nodes.Count Then
                    Dim Node As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)
                    If Node Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Node.Index
                        ' In tree mode the counter counts the found node's siblings, so TotalReg
                        ' is reset from its parent each time.
                        TotalReg = Node.Parent.Nodes.Count
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .SelectedNode = Node
                        .SelectedNode.EnsureVisible()

                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                End If
            End With
            ' Both display modes end by reloading the current object.
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub


#End Region

End Class
