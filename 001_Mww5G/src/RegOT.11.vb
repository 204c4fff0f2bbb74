' Navigation handlers that move the RegOT form to the first, last or next entry of a list owned by
' another form, picked by the form's Tag and, for "AbrirOT", by Principal.Modulo. Each handler
' first deals with pending edits, which are marked by Aplicar being enabled: it asks through the
' GravarReg dialog, or saves at once when Propriedades.GravarAutoReg is set, and saving needs two
' access checks plus a successful GravarOT. Next it checks the user against the target entry, and
' only then changes Reg. After that it selects the row in the source list, sets FichaOT.CodOT,
' calls LerOT and refreshes the Registo counter.
Imports BrightIdeasSoftware
Imports ObsaRen
Imports WinCtrl

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Jumps to index 0 of the source list, or beeps when the form is already there.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        ' Set only by a Yes answer in GravarReg or by automatic saving, and it is the sole trigger
        ' for the save attempt below.
        Dim flgConfirmar As Boolean = False
        ' Starts True so that with no pending edits (Aplicar disabled) navigation goes straight on
        ' to the user check; later it is reused to hold that check's result.
        Dim flgGravarOK As Boolean = True

        ' Reg is zero-based, so 0 means the first entry is already shown and nothing else happens.
        If Reg = 0 Then
            Beep()
        Else
            ' An enabled Aplicar button is the marker for unsaved edits; when it is disabled the
            ' whole save step is skipped.
            If Aplicar.Enabled Then
                ' The dialog has three outcomes. Cancel sets flgGravarOK False and stops the move
                ' with Aplicar still enabled. No disables Aplicar and moves on without saving. Yes
                ' leads to the save attempt.
                If Not Propriedades.GravarAutoReg Then
                    Dim NewGravarReg As New GravarReg With {.Produto = Principal.Produto}
                    NewGravarReg.ShowDialog()
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.Cancel Then flgGravarOK = False
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.No Then Aplicar.Enabled = False
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.Yes Then flgConfirmar = True
                    NewGravarReg = Nothing
                Else
                    flgConfirmar = True  ' confirma que quer gravar registo
                End If

                If flgConfirmar Then
                    ' Reset before the checks, so a refused access code or a failed GravarOT
                    ' blocks the move and keeps the edits pending.
                    flgGravarOK = False
                    ' The first code is "PAR003" only when Tag is "AbrirOT" and Modulo is
                    ' "Parque", and "MAN001" in every other case; "MAN014" must also pass, and
                    ' AndAlso skips it once the first check fails.
                    If Funções.VerificarAcesso(Principal.Utilizador, If(Me.Tag = "AbrirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001"), True) AndAlso
                        Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then
                        ' A successful save disables Aplicar, so the next navigation does not ask
                        ' again.
                        If GravarOT() Then
                            flgGravarOK = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            ' This gate is passed after no edits, a No answer or a successful save.
            If flgGravarOK Then
                ' From here the flag means "user may open the target"; if Tag matches none of the
                ' four values it stays False and the position does not change.
                flgGravarOK = False

                ' The target code is read from the same list and field that the selection step
                ' uses later: the second subitem for "Parque", the model's Codigo for "Trabalhos",
                ' the item Tag for contracts and projects, and the item Text for requests.
                If Me.Tag = "AbrirOT" Then
                    If Principal.Modulo = "Parque" Then
                        flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, OT.ListView.Items(0).SubItems(1).Text, True)
                    ElseIf Principal.Modulo = "Trabalhos" Then
                        ' GetNthItemInDisplayOrder(0).Index maps the first displayed row to its
                        ' index in Objects, so the check covers the row the user sees first even
                        ' when sorting or grouping reorders the models.
                        flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, CType(Principal.ListViewObj.Objects.Cast(Of Object).ElementAtOrDefault(Principal.ListViewObj.GetNthItemInDisplayOrder(0).Index), PrincipalOTObjListView).Codigo, True)
                    End If
                ElseIf Me.Tag = "AbrirOTContrato" Then
                    flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, Mww5G.RegContrato.LV1.Items(0).Tag, True)
                ElseIf Me.Tag = "AbrirOTPedido" Then
                    flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, EstadoPedido.LVOT1.Items(0).Text, True)
                ElseIf Me.Tag = "AbrirOTProjecto" Then
                    ' Projects are checked with VerificarUtilizadorOTProjecto, which takes
                    ' Principal.LoginEntidade in place of the True flag passed to the other
                    ' checks.
                    flgGravarOK = Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, RegProjecto.LV1.Items(0).Tag, Principal.LoginEntidade)
                End If

                If flgGravarOK Then
                    ' Reg changes only after the check passes, so a refused entry leaves both the
                    ' position and the counter as they were.
                    Reg = 0
                    ' The wait cursor covers selection and LerOT and is reset at the end of this
                    ' block.
                    Me.Cursor = Cursors.WaitCursor

                    If Me.Tag = "AbrirOT" Then
                        If Principal.Modulo = "Parque" Then
                            Dim LV As ListView = OT.ListView
                            ' Selecting, focusing and scrolling the source row keeps that list in
                            ' step with the record shown in this form.
                            With LV.Items(Reg)
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                                ' In every branch CodOT is assigned before LerOT is called, so the
                                ' code of the newly selected row is in place when LerOT runs.
                                FichaOT.CodOT = .SubItems(1).Text
                            End With
                            LerOT()
                            LV = Nothing
                            ' The counter is one-based: Reg 0 with TotalReg 12 shows "1 / 12".
                            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        ElseIf Principal.Modulo = "Trabalhos" Then
                            Dim OLV = Principal.ListViewObj
                            ' Without grouping, row Reg is taken straight from Items. With
                            ' grouping, the displayed position is mapped through
                            ' GetNthItemInDisplayOrder to a model index, because groups can place
                            ' rows in a different order from Objects.
                            If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                                OLV.SelectedItem = OLV.Items(Reg)
                                OLV.SelectedItem.EnsureVisible()
                            Else
                                ' The same display-order lookup is done twice: once to select the
                                ' model and once to scroll it into view.
                                OLV.SelectedObject = OLV.Objects.Cast(Of Object).ElementAtOrDefault(OLV.GetNthItemInDisplayOrder(Reg).Index)
                                OLV.EnsureModelVisible(OLV.Objects.Cast(Of Object).ElementAtOrDefault(OLV.GetNthItemInDisplayOrder(Reg).Index))
                            End If
                            ' Codigo is read back from SelectedObject, so it matches whichever of
                            ' the two branches made the selection.
                            FichaOT.CodOT = CType(OLV.SelectedObject, PrincipalOTObjListView).Codigo
                            LerOT()
                            OLV = Nothing
                            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        End If
                    End If

                    ' The remaining Tag cases are separate If blocks rather than ElseIf, but since
                    ' Tag holds a single value at most one of them runs.
                    If Me.Tag = "AbrirOTContrato" Then
                        Dim LV As ListView = Mww5G.RegContrato.LV1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            ' The contract list keeps the code in the item's Tag, not in its text.
                            FichaOT.CodOT = .Tag
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    If Me.Tag = "AbrirOTPedido" Then
                        Dim LV As ListView = EstadoPedido.LVOT1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            ' The request list keeps the code in the item's Text.
                            FichaOT.CodOT = .Text
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    If Me.Tag = "AbrirOTProjecto" Then
                        Dim LV As ListView = RegProjecto.LV1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            ' The project list, like the contract list, keeps the code in the
                            ' item's Tag.
                            FichaOT.CodOT = .Tag
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst_Click, but the target is the last index, TotalReg - 1; with TotalReg
    ''' 12 that is index 11.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim flgConfirmar As Boolean = False
        Dim flgGravarOK As Boolean = True

        ' Already on the last entry, so the handler only beeps.
        If Reg = (TotalReg - 1) Then
            Beep()
        Else
            If Aplicar.Enabled Then
                If Not Propriedades.GravarAutoReg Then
                    Dim NewGravarReg As New GravarReg With {.Produto = Principal.Produto}
                    NewGravarReg.ShowDialog()
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.Cancel Then flgGravarOK = False
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.No Then Aplicar.Enabled = False
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.Yes Then flgConfirmar = True
                    NewGravarReg = Nothing
                Else
                    flgConfirmar = True  ' confirma que quer gravar registo
                End If

                If flgConfirmar Then
                    flgGravarOK = False
                    ' Same access rule as in MoveFirst_Click: "PAR003" or "MAN001", and then
                    ' "MAN014".
                    If Funções.VerificarAcesso(Principal.Utilizador, If(Me.Tag = "AbrirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001"), True) AndAlso
                        Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then
                        If GravarOT() Then
                            flgGravarOK = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            If flgGravarOK Then
                flgGravarOK = False

                If Me.Tag = "AbrirOT" Then
                    If Principal.Modulo = "Parque" Then
                        ' The user is checked against the last entry while Reg still holds the
                        ' current position.
                        flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, OT.ListView.Items(TotalReg - 1).SubItems(1).Text, True)
                    ElseIf Principal.Modulo = "Trabalhos" Then
                        ' The last displayed row is mapped to its model index, so the check
                        ' matches what the user sees at the bottom of the list.
                        flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, CType(Principal.ListViewObj.Objects.Cast(Of Object).ElementAtOrDefault(Principal.ListViewObj.GetNthItemInDisplayOrder(TotalReg - 1).Index), PrincipalOTObjListView).Codigo, True)
                    End If
                ElseIf Me.Tag = "AbrirOTContrato" Then
                    flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, Mww5G.RegContrato.LV1.Items(TotalReg - 1).Tag, True)
                ElseIf Me.Tag = "AbrirOTPedido" Then
                    flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, EstadoPedido.LVOT1.Items(TotalReg - 1).Text, True)
                ElseIf Me.Tag = "AbrirOTProjecto" Then
                    flgGravarOK = Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, RegProjecto.LV1.Items(TotalReg - 1).Tag, Principal.LoginEntidade)
                End If

                If flgGravarOK Then
                    ' Reg moves to the last index only after the user check succeeds.
                    Reg = TotalReg - 1
                    Me.Cursor = Cursors.WaitCursor

                    If Me.Tag = "AbrirOT" Then
                        If Principal.Modulo = "Parque" Then
                            Dim LV As ListView = OT.ListView
                            With LV.Items(Reg)
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                                FichaOT.CodOT = .SubItems(1).Text
                            End With
                            LerOT()
                            LV = Nothing
                            ' With TotalReg 12 the counter now reads "12 / 12".
                            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        ElseIf Principal.Modulo = "Trabalhos" Then
                            Dim OLV = Principal.ListViewObj
                            ' Grouping decides whether rows are reached by Items index or by
                            ' display order, as in MoveFirst_Click.
                            If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                                OLV.SelectedItem = OLV.Items(Reg)
                                OLV.SelectedItem.EnsureVisible()
                            Else
                                OLV.SelectedObject = OLV.Objects.Cast(Of Object).ElementAtOrDefault(OLV.GetNthItemInDisplayOrder(Reg).Index)
                                OLV.EnsureModelVisible(OLV.Objects.Cast(Of Object).ElementAtOrDefault(OLV.GetNthItemInDisplayOrder(Reg).Index))
                            End If
                            ' CodOT comes from the selected model before LerOT runs.
                            FichaOT.CodOT = CType(OLV.SelectedObject, PrincipalOTObjListView).Codigo
                            LerOT()
                            OLV = Nothing
                            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        End If
                    End If

                    If Me.Tag = "AbrirOTContrato" Then
                        Dim LV As ListView = Mww5G.RegContrato.LV1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            FichaOT.CodOT = .Tag
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    If Me.Tag = "AbrirOTPedido" Then
                        Dim LV As ListView = EstadoPedido.LVOT1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            FichaOT.CodOT = .Text
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    If Me.Tag = "AbrirOTProjecto" Then
                        Dim LV As ListView = RegProjecto.LV1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            FichaOT.CodOT = .Tag
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves one entry forward. It beeps on the last entry, which also keeps Reg + 1 inside the
    ''' list in the lookups below.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click

        Dim flgConfirmar As Boolean = False
        Dim flgGravarOK As Boolean = True

        If Reg = (TotalReg - 1) Then
            Beep()
        Else
            If Aplicar.Enabled Then
                If Not Propriedades.GravarAutoReg Then
                    Dim NewGravarReg As New GravarReg With {.Produto = Principal.Produto}
                    NewGravarReg.ShowDialog()
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.Cancel Then flgGravarOK = False
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.No Then Aplicar.Enabled = False
                    If NewGravarReg.DialogResult = Windows.Forms.DialogResult.Yes Then flgConfirmar = True
                    NewGravarReg = Nothing
                Else
                    flgConfirmar = True  ' confirma que quer gravar registo
                End If

                ' A save is attempted only after a Yes answer or with automatic saving; a No
                ' answer goes straight to the user check.
                If flgConfirmar Then
                    flgGravarOK = False
                    If Funções.VerificarAcesso(Principal.Utilizador, If(Me.Tag = "AbrirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001"), True) AndAlso
                        Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then
                        If GravarOT() Then
                            flgGravarOK = True
                            Aplicar.Enabled = False
                        End If
                    End If
                End If
            End If

            If flgGravarOK Then
                flgGravarOK = False

                If Me.Tag = "AbrirOT" Then
                    If Principal.Modulo = "Parque" Then
                        ' The check looks at Reg + 1 while Reg still points at the current entry,
                        ' so a refusal leaves the form where it was.
                        flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, OT.ListView.Items(Reg + 1).SubItems(1).Text, True)
                    ElseIf Principal.Modulo = "Trabalhos" Then
                        ' Reg + 1 is a displayed position, turned into a model index before the
                        ' Codigo is read.
                        flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, CType(Principal.ListViewObj.Objects.Cast(Of Object).ElementAtOrDefault(Principal.ListViewObj.GetNthItemInDisplayOrder(Reg + 1).Index), PrincipalOTObjListView).Codigo, True)
                    End If
                ElseIf Me.Tag = "AbrirOTContrato" Then
                    flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, Mww5G.RegContrato.LV1.Items(Reg + 1).Tag, True)
                ElseIf Me.Tag = "AbrirOTPedido" Then
                    flgGravarOK = Funções.VerificarUtilizadorOT(Principal.Utilizador, EstadoPedido.LVOT1.Items(Reg + 1).Text, True)
                ElseIf Me.Tag = "AbrirOTProjecto" Then
                    flgGravarOK = Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, RegProjecto.LV1.Items(Reg + 1).Tag, Principal.LoginEntidade)
                End If

                If flgGravarOK Then
                    ' The increment comes only after the check succeeds; from Reg 4 with TotalReg
                    ' 12 the form moves to Reg 5 and shows "6 / 12".
                    Reg += 1
                    Me.Cursor = Cursors.WaitCursor

                    If Me.Tag = "AbrirOT" Then
                        If Principal.Modulo = "Parque" Then
                            Dim LV As ListView = OT.ListView
                            With LV.Items(Reg)
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                                FichaOT.CodOT = .SubItems(1).Text
                            End With
                            LerOT()
                            LV = Nothing
                            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        ElseIf Principal.Modulo = "Trabalhos" Then
                            Dim OLV = Principal.ListViewObj
                            ' The row is reached by Items index without grouping, or by display
                            ' order with grouping.
                            If Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                                OLV.SelectedItem = OLV.Items(Reg)
                                OLV.SelectedItem.EnsureVisible()
                            Else
                                OLV.SelectedObject = OLV.Objects.Cast(Of Object).ElementAtOrDefault(OLV.GetNthItemInDisplayOrder(Reg).Index)
                                OLV.EnsureModelVisible(OLV.Objects.Cast(Of Object).ElementAtOrDefault(OLV.GetNthItemInDisplayOrder(Reg).Index))
                            End If
                            FichaOT.CodOT = CType(OLV.SelectedObject, PrincipalOTObjListView).Codigo
                            LerOT()
                            OLV = Nothing
                            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                        End If
                    End If

                    If Me.Tag = "AbrirOTContrato" Then
                        ' The contract list's item Tag supplies the code for the next entry.
                        Dim LV As ListView = Mww5G.RegContrato.LV1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            FichaOT.CodOT = .Tag
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    If Me.Tag = "AbrirOTPedido" Then
                        ' The request list's item Text supplies the code for the next entry.
                        Dim LV As ListView = EstadoPedido.LVOT1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            FichaOT.CodOT = .Text
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    If Me.Tag = "AbrirOTProjecto" Then
                        ' The project list's item Tag supplies the code for the next entry.
                        Dim LV As ListView = RegProjecto.LV1
                        With LV.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            FichaOT.CodOT = .Tag
                        End With
                        LerOT()
                        LV = Nothing
                        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    End If

                    ' The default cursor returns only on this path; a refused check never switched
                    ' it to the wait cursor.
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub
End Class
