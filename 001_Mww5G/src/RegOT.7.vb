' Event handlers for the RegOT form, a Windows Forms form split across partial class files. Many
' handlers first call VerificarAcesso with a code chosen by Modulo ("PAR003" when Modulo is
' "Parque", otherwise "MAN001") and stop if it fails. Some then make a second check whose code
' depends on whether Me.Tag starts with "Abrir", and pass the work to Incluir, Excluir or Abrir
' routines elsewhere in the class. The code text boxes share one convention. Tag holds the code
' last taken as confirmed, TextChanged clears Tag once the text stops starting with it, and
' LostFocus settles Tag before a Carregar routine loads the record. Edits enable Aplicar only
' while Alterar is True, and context menus reopen at the mouse behind a Static re-entry guard.
Imports ObsaRen.Constantes
Imports GalteTra.Database
Imports ObsaRen
Imports ObsaRen.sGeral
Imports ObsaRen.Funções
Imports ObsaRen.Gestão_Docs
Imports ObsaRen.Gestão_Desenho
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Private Sub Avancado_Click(sender As Object, e As EventArgs) Handles Avancado.Click

        ' Both checks must pass. OrElse skips the "MAN023" check when the module-dependent check
        ' already fails.
        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) OrElse
           Not VerificarAcesso(Utilizador,
                               "MAN023", True) Then Exit Sub

        ' Runs only after both access checks have succeeded.
        ReprogramarOT()

    End Sub

    Private Sub Calcular_Click(sender As Object, e As EventArgs) Handles Calcular.Click

        ' Only the module-dependent check is needed before the times are recalculated.
        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub

        CalcularTempos()

    End Sub

    Private Sub CalcularCodOT_Click(sender As Object, e As EventArgs) Handles CalcularCodOT.Click

        ' Recomputes only when the code or the type differs from the value kept in its Tag. If the
        ' type changed, CalcularCódigoOT builds a code for the new type. If only the code text was
        ' edited, the stored CodIntOT is restored, padded to six digits, so 42 becomes "000042".
        If CodOT.Text <> CodOT.Tag Or CBCodTipoOT.Text <> CBCodTipoOT.Tag Then

            CodOT.Text = If(CBCodTipoOT.Text <> CBCodTipoOT.Tag,
                            CalcularCódigoOT(CBCodTipoOT.Text),
                            FichaOT.CodIntOT.ToString("000000"))
        End If

    End Sub

    Private Sub Calendário_LostFocus(sender As Object, e As EventArgs) Handles Calendario.LostFocus

        ' An empty calendar turns off the unit selector and the fixed-date option and moves focus
        ' on to Registos.
        If String.IsNullOrEmpty(Calendario.Text) Then

            ' The index is saved only when something is selected. A second empty LostFocus
            ' therefore does not overwrite the saved index with -1, and the earlier unit can still
            ' come back.
            If UndCalendario.SelectedIndex <> -1 Then UndCalendario.Tag = UndCalendario.SelectedIndex
            UndCalendario.SelectedIndex = -1
            UndCalendario.Enabled = False
            DataFixa.Checked = False
            DataFixa.Tag = 0
            Registos.Focus()

        Else

            ' A calendar is present again, so the unit saved in UndCalendario.Tag is restored and
            ' focused for confirmation.
            UndCalendario.Enabled = True
            UndCalendario.SelectedIndex = UndCalendario.Tag
            UndCalendario.Focus()

        End If

        ' Dates are recalculated only while editing and only in the three opening modes listed.
        ' This runs after the unit was cleared or restored, so the calculation sees the final unit
        ' state.
        If Alterar AndAlso
           (Me.Tag = "AbrirOT" Or
            Me.Tag = "AbrirOTCalendário" Or
            Me.Tag = "AbrirOTPedido") Then CalcularDatasOT()

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        ' In any mode whose Tag starts with "AbrirOT", a pending programmed-motive record is
        ' deleted when RegMotProgramado is set, and the form then closes with Cancel.
        If Me.Tag.ToString.StartsWith("AbrirOT") Then

            If RegMotProgramado Then ApagarMotProgramado()

            DialogResult = DialogResult.Cancel

        End If

        ' In include mode the OT record must be deleted first. If ApagarOT returns False,
        ' DialogResult stays None and a modally shown form stays open.
        If Me.Tag.ToString.StartsWith("IncluirOT") Then DialogResult = If(ApagarOT(), DialogResult.Cancel, DialogResult.None)

        ' Repeat mode follows the same delete-then-close rule as include mode. A Tag matching none
        ' of the three cases leaves DialogResult unchanged.
        If Me.Tag = "RepetirOT" Then DialogResult = If(ApagarOT(), DialogResult.Cancel, DialogResult.None)

    End Sub

    Private Sub Causa_Click(sender As Object, e As EventArgs) Handles Causa.Click

        SeleccionarCausa()

        ' Moving focus back to CodCausa fires the shared GotFocus handler, which selects the whole
        ' code.
        CodCausa.Focus()

    End Sub

    Private Sub CBBloquear_CheckedChanged(sender As Object, e As EventArgs) Handles CBBloquear.CheckedChanged

        If Alterar Then

            Aplicar.Enabled = True
            ' Checking the lock disables TDMPrevisto, and unchecking it enables the field again.
            TDMPrevisto.Enabled = Not CBBloquear.Checked

        End If

    End Sub

    Private Sub CBCodOT1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBCodOT2.SelectedIndexChanged,
                                                                                       CBCodOT1.SelectedIndexChanged

        If Alterar Then

            Aplicar.Enabled = True

            ' Both code combos share this handler, and the title is rebuilt only when
            ' OTParam.TituloOT is set.
            If OTParam.TituloOT Then ActualizarTitulo()

        End If

    End Sub

    Private Sub CBCodOT1_TextChanged(sender As Object, e As EventArgs) Handles CBCodOT2.TextChanged, CBCodOT1.TextChanged

        If Alterar Then Aplicar.Enabled = True

    End Sub

    Private Sub CBCodTipoOT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBCodTipoOT.KeyPress

        ' Each typed character is upper-cased before it reaches the box, so type codes are entered
        ' in capitals.
        e.KeyChar = e.KeyChar.ToString.Trim.ToUpper

    End Sub

    Private Sub CBCodTipoOT_LostFocus(sender As Object, e As EventArgs) Handles CBCodTipoOT.LostFocus

        ' Applies the same rule as the CalcularCodOT button, but automatically whenever focus
        ' leaves the type box.
        If CodOT.Text <> CodOT.Tag Or CBCodTipoOT.Text <> CBCodTipoOT.Tag Then

            CodOT.Text = If(CBCodTipoOT.Text <> CBCodTipoOT.Tag,
                            CalcularCódigoOT(CBCodTipoOT.Text),
                            FichaOT.CodIntOT.ToString("000000"))

        End If

    End Sub

    Private Sub CBCodTipoOT_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBCodTipoOT.SelectedValueChanged

        If Alterar Then

            Aplicar.Enabled = True

            ' Unlike the LostFocus rule, this runs whenever Alterar is True without comparing
            ' CodOT to its Tag. Choosing back the original type resets the code to the formatted
            ' CodIntOT.
            CodOT.Text = If(CBCodTipoOT.Text <> CBCodTipoOT.Tag,
                            CalcularCódigoOT(CBCodTipoOT.Text),
                            FichaOT.CodIntOT.ToString("000000"))

        End If

    End Sub

    Private Sub CBCodTipoOT_TextChanged(sender As Object, e As EventArgs) Handles CBCodTipoOT.TextChanged,
                                                                                  CBResponsavel.TextChanged
        If Alterar Then Aplicar.Enabled = True

    End Sub

    Private Sub CBEstadoCalibr_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBEstadoCalibr.SelectedValueChanged,
                                                                                             CBUrgencia.SelectedValueChanged
        If Alterar Then Aplicar.Enabled = True

    End Sub

    Private Sub CBResponsavel_KeyDown(sender As Object, e As KeyEventArgs) Handles CBResponsavel.KeyDown

        ' F4 opens the picker for the responsible person.
        If e.KeyCode = Keys.F4 Then

            SeleccionarResponsavel()

        End If

    End Sub

    Private Sub CBResponsavel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBResponsavel.KeyPress

        e.KeyChar = e.KeyChar.ToString.ToUpper

    End Sub

    Private Sub CBResponsavel_LostFocus(sender As Object, e As EventArgs) Handles CBResponsavel.LostFocus

        ' Combo entries sit one position after their ListaResp index, so index 0 is a leading
        ' entry outside the list. Index 0 or -1 with non-empty text therefore means a code typed
        ' by hand.
        If (CBResponsavel.SelectedIndex = -1 Or
            CBResponsavel.SelectedIndex = 0) And
           CBResponsavel.Text <> "" Then

            ' When the typed code is not in ListaResp, CarregarResponsavel is called and the list
            ' is searched again. A match is selected, and no match shows "<-->". For example, a
            ' code found at ListaResp position 2 selects combo index 3.
            If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = CBResponsavel.Text) Is Nothing Then

                CarregarResponsavel(CBResponsavel.Text)

                If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = CBResponsavel.Text) IsNot Nothing Then

                    CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = CBResponsavel.Text)) + 1

                Else

                    CBResponsavel.Text = "<-->"

                End If

            Else

                CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = CBResponsavel.Text)) + 1

            End If

        End If

    End Sub

    Private Sub CBResponsavel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBResponsavel.SelectedIndexChanged

        ' Free typing is allowed only for index -1 or 0. Any real entry locks the combo to
        ' DropDownList, which also acts as the signal for the check below.
        CBResponsavel.DropDownStyle = If(CBResponsavel.SelectedIndex = -1 Or
                                         CBResponsavel.SelectedIndex = 0,
                                         ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)

        If Alterar And
           CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList And
           Interno.Checked Then

            ' For an internal OT with a real selection, the speciality is copied from the matching
            ' entry. The lookup is by TxtFuncionario, the displayed text, and not by code, and
            ' both RegEspecialidade and the CodEspecialidade box are updated.
            Dim Resp = ListaResp.FirstOrDefault(Function(X) X.TxtFuncionario = CBResponsavel.Text)

            If Resp IsNot Nothing Then

                RegEspecialidade.CodEspecialidade = Resp.CodEspecialidade
                RegEspecialidade.Texto = Resp.TxtEspecialidade

                CodEspecialidade.Tag = Resp.CodEspecialidade
                CodEspecialidade.Text = Resp.TxtEspecialidade

            End If

        End If

    End Sub

    Private Sub CBTarefas_Click(sender As Object, e As EventArgs) Handles CBTarefas.Click

        ' Acts only on a user click, with the box focused, while editing and with EstadoOT.Tag
        ' equal to "EM".
        If Alterar AndAlso
           CBTarefas.Focused AndAlso
           EstadoOT.Tag = "EM" Then

            ' The toggle is allowed only when group "1" is empty or all of its items are checked.
            ' With 3 items and 3 checked it proceeds, and with 2 checked the click is ignored.
            Dim Verificar As Boolean = LVPreparacoes.Groups("1").Items.Count = 0

            Verificar = Verificar Or
                        LVPreparacoes.Groups("1").Items.Cast(Of ListViewItem).Where(Function(X) X.Checked).Count = LVPreparacoes.Groups("1").Items.Count

            If Verificar Then

                Aplicar.Enabled = True

                ' The check state is flipped in code, and the caption follows the new state.
                CBTarefas.CheckState = If(CBTarefas.CheckState = CheckState.Checked,
                                          CheckState.Unchecked,
                                          CheckState.Checked)

                CBTarefas.Text = LoadString(If(CBTarefas.CheckState = CheckState.Checked,
                                               "F2459",
                                               "F2536"))

                ' Every item in group "2" mirrors the new state in its check, its image (1 or 0)
                ' and its status text in column 4.
                For Each Item As ListViewItem In LVPreparacoes.Groups("2").Items

                    With Item

                        .Checked = CBTarefas.CheckState = CheckState.Checked

                        .ImageIndex = If(CBTarefas.CheckState = CheckState.Checked, 1, 0)

                        .SubItems(4).Text = If(CBTarefas.CheckState = CheckState.Checked,
                                               Funções.LoadString("F2539") & " - " & Funções.LoadString("F0075"),
                                               Funções.LoadString("F2349"))

                    End With

                    ' The matching TrfPrep entry is found by CodIntPrep equal to the item's Tag.
                    ' Its RealizadoPor and RealizadoEm are stamped when checked and cleared when
                    ' unchecked.
                    With TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = Item.Tag)

                        If CBTarefas.CheckState = CheckState.Checked Then

                            ' CYBEREN is recorded with an empty RealizadoPor. Every other user is
                            ' recorded by staff code.
                            .RealizadoPor = If(Utilizador.CodFuncionario <> "CYBEREN",
                                               Utilizador.CodFuncionario, "")

                            .RealizadoEm = Now()

                        Else

                            .RealizadoPor = ""
                            .RealizadoEm = Nothing

                        End If

                    End With

                Next

            End If

            ' Focus returns to the list whether or not the toggle was applied.
            LVPreparacoes.Select()
            LVPreparacoes.Focus()

        End If

    End Sub

    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click

        ' CenCusto.Tag decides whether the shared CodCenCusto box holds a cost-centre code or a
        ' client code, and so which picker opens.
        If CenCusto.Tag = "CenCusto" Then

            SeleccionarCentroCusto()

        ElseIf CenCusto.Tag = "Cliente" Then

            SeleccionarCliente()

        End If

        CodCenCusto.Focus()

    End Sub

    Private Sub CenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CenCustoMenuItem.Click

        ' Switches the shared box to cost-centre mode. VerificarEntidade then refreshes the form
        ' for the new mode.
        CenCusto.Tag = "CenCusto"
        VerificarEntidade()

    End Sub

    Private Sub ClienteMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteMenuItem.Click

        ' Switches the shared box to client mode before VerificarEntidade refreshes the form.
        CenCusto.Tag = "Cliente"
        VerificarEntidade()

    End Sub

    Private Sub CMDocumentos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMLeituras.Opening,
                                                                                                           CMPrev.Opening,
                                                                                                           CMDocumentos.Opening,
                                                                                                           CMPreparacoes.Opening,
                                                                                                           CMPedidos.Opening,
                                                                                                           CMNotas.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' NoRato is Static, so it keeps its value between calls and is shared by all six menus
        ' this handler serves.
        Dim CMmenu = CType(sender, ContextMenuStrip)
        NoRato = True
        CMmenu.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

        ' VerDoc and its separator appear only when the documents list has focus.
        If CMmenu.Name = CMDocumentos.Name Then

            Sep1Doc.Visible = LVPDocumentos.Focused
            VerDoc.Visible = LVPDocumentos.Focused

        End If

    End Sub

    Private Sub CMIncluirPrepBiblioFinal_Click(sender As Object, e As EventArgs) Handles CMPreparacoesIncluirBiblioFinal.Click,
                                                                                         CMIncluirPrepBiblioFinal.Click

        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub

        ' The second check depends on the mode. A Tag starting with "Abrir" needs "MAN014", and
        ' every other mode needs "MAN024". If either fails, nothing is added.
        If Me.Tag.ToString.StartsWith("Abrir") Then

            If VerificarAcesso(Utilizador, "MAN014", True) Then

                IncluirRegPrepBiblio("C")

            End If

        ElseIf VerificarAcesso(Utilizador, "MAN024", True) Then

            IncluirRegPrepBiblio("C")

        End If

    End Sub

    Private Sub CMIncluirPrepBiblioManut_Click(sender As Object, e As EventArgs) Handles CMPreparacoesIncluirBiblioManut.Click,
                                                                                         CMIncluirPrepBiblioManut.Click

        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub

        ' Same two-step check as the other library-include handlers, passing "B" to
        ' IncluirRegPrepBiblio.
        If Me.Tag.ToString.StartsWith("Abrir") Then

            If VerificarAcesso(Utilizador, "MAN014", True) Then

                IncluirRegPrepBiblio("B")

            End If

        ElseIf VerificarAcesso(Utilizador, "MAN024", True) Then

            IncluirRegPrepBiblio("B")

        End If

    End Sub

    Private Sub CMIncluirPrepBiblioPrevia_Click(sender As Object, e As EventArgs) Handles CMIncluirPrepBiblioPrevia.Click,
                                                                                          CMPreparacoesIncluirBiblioPrevia.Click

        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub

        ' Same two-step check, passing "A" to IncluirRegPrepBiblio.
        If Me.Tag.ToString.StartsWith("Abrir") Then

            If VerificarAcesso(Utilizador, "MAN014", True) Then

                IncluirRegPrepBiblio("A")

            End If

        ElseIf VerificarAcesso(Utilizador, "MAN024", True) Then

            IncluirRegPrepBiblio("A")

        End If

    End Sub

    Private Sub CMIncluirPrepFMEA_Click(sender As Object, e As EventArgs) Handles CMPreparacoesIncluirFMEA.Click,
                                                                                  CMIncluirPrepFMEA.Click

        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub

        ' Same two-step check before an FMEA preparation is added.
        If Me.Tag.ToString.StartsWith("Abrir") Then

            If VerificarAcesso(Utilizador, "MAN014", True) Then

                IncluirRegPrepFMEA()

            End If

        ElseIf VerificarAcesso(Utilizador, "MAN024", True) Then

            IncluirRegPrepFMEA()

        End If

    End Sub

    Private Sub CMIncluirPrepTarefa_Click(sender As Object, e As EventArgs) Handles CMPreparacoesIncluirTarefa.Click,
                                                                                    CMIncluirPrepTarefa.Click

        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub

        ' Same two-step check before a plain preparation task is added.
        If Me.Tag.ToString.StartsWith("Abrir") Then

            If VerificarAcesso(Utilizador, "MAN014", True) Then

                IncluirRegPrep()

            End If

        ElseIf VerificarAcesso(Utilizador, "MAN024", True) Then

            IncluirRegPrep()

        End If

    End Sub

    Private Sub CMPrevAbrir_Click(sender As Object, e As EventArgs) Handles CMPrevAbrir.Click

        ' No access check is made for opening an entry. The focused list picks the routine, and if
        ' none of the four lists has focus nothing happens.
        If LVPMaoObra.Focused Then

            AbrirPrvMaoObra()

        ElseIf LVPMateriais.Focused Then

            AbrirPrvMaterial()

        ElseIf LVPOutros.Focused Then

            AbrirPrvOutros()

        ElseIf LVPFerramentas.Focused Then

            AbrirPrvFerramenta()

        End If

    End Sub

    Private Sub CMPrevExcluir_Click(sender As Object, e As EventArgs) Handles CMPrevExcluir.Click

        Dim Perm As Boolean = VerificarAcesso(Utilizador,
                                              If(Modulo = "Parque",
                                                 "PAR003", "MAN001"), True)

        ' Only the "Abrir" modes need "MAN014" to delete. Other modes need only the
        ' module-dependent check, whereas the include handler below also requires "MAN024" for
        ' them.
        If Perm AndAlso Me.Tag.ToString.StartsWith("Abrir") Then

            If Not VerificarAcesso(Utilizador, "MAN014", True) Then Perm = False

        End If

        If Perm Then

            If LVPMaoObra.Focused Then

                ExcluirPrvMaoObra()

            ElseIf LVPMateriais.Focused Then

                ExcluirPrvMaterial()

            ElseIf LVPOutros.Focused Then

                ExcluirPrvOutros()

            ElseIf LVPFerramentas.Focused Then

                ExcluirPrvFerramenta()

            End If

        End If

    End Sub

    Private Sub CMPrevIncluir_Click(sender As Object, e As EventArgs) Handles CMPrevIncluir.Click

        Dim Perm As Boolean = VerificarAcesso(Utilizador,
                                              If(Modulo = "Parque",
                                                 "PAR003", "MAN001"), True)

        If Perm Then

            ' Including needs "MAN014" in "Abrir" modes and "MAN024" in all others, on top of the
            ' module-dependent check.
            If Me.Tag.ToString.StartsWith("Abrir") Then

                If Not VerificarAcesso(Utilizador, "MAN014", True) Then Perm = False

            ElseIf Not VerificarAcesso(Utilizador, "MAN024", True) Then

                Perm = False

            End If

        End If

        If Perm Then

            ' The focused list decides which estimate type is added.
            If LVPMaoObra.Focused Then

                IncluirPrvMaoObra()

            ElseIf LVPMateriais.Focused Then

                IncluirPrvMaterial()

            ElseIf LVPOutros.Focused Then

                IncluirPrvOutros()

            ElseIf LVPFerramentas.Focused Then

                IncluirPrvFerramenta()

            End If

        End If

    End Sub

    Private Sub CMRegistos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMRegistos.Opening

        ' Same Static re-entry guard as the shared context-menu handler: the inner Opening raised
        ' by Show returns at once.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        With CMRegistos

            NoRato = True
            .Show(MousePosition.X, MousePosition.Y)
            NoRato = False

            ' The menu's Include and Exclude items take the Enabled state of the matching controls
            ' for the focused list. With no list focused, they keep their previous state.
            If LVRMaoObra.Focused Then

                CMRegistosIncluir.Enabled = IncluirRMaoObra.Enabled
                CMRegistosExcluir.Enabled = ExcluirRMaoObra.Enabled

            ElseIf LVRMateriais.Focused Then

                CMRegistosIncluir.Enabled = IncluirRMateriais.Enabled
                CMRegistosExcluir.Enabled = ExcluirRMateriais.Enabled

            ElseIf LVROutros.Focused Then

                CMRegistosIncluir.Enabled = IncluirROutros.Enabled
                CMRegistosExcluir.Enabled = ExcluirROutros.Enabled

            ElseIf LVRFerramentas.Focused Then

                CMRegistosIncluir.Enabled = IncluirRFerramentas.Enabled
                CMRegistosExcluir.Enabled = ExcluirRFerramentas.Enabled

            End If

        End With

    End Sub

    Private Sub CMRegistosAbrir_Click(sender As Object, e As EventArgs) Handles CMRegistosAbrir.Click

        ' Opening a record needs no access check, and the focused list decides which kind opens.
        If LVRMaoObra.Focused Then

            AbrirRegMaoObra()

        ElseIf LVRMateriais.Focused Then

            AbrirRegMaterial()

        ElseIf LVROutros.Focused Then

            AbrirRegOutros()

        ElseIf LVRFerramentas.Focused Then

            AbrirRegFerramenta()

        End If


    End Sub

    Private Sub CMRegistosExcluir_Click(sender As Object, e As EventArgs) Handles CMRegistosExcluir.Click

        ' Deleting records needs only the module-dependent check, with no mode-dependent second
        ' check.
        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub


        If LVRMaoObra.Focused Then

            ExcluirRegMaoObra()

        ElseIf LVRMateriais.Focused Then

            ExcluirRegMaterial()

        ElseIf LVROutros.Focused Then

            ExcluirRegOutros()

        ElseIf LVRFerramentas.Focused Then

            ExcluirRegFerramenta()

        End If

    End Sub

    Private Sub CMRegistosIncluir_Click(sender As Object, e As EventArgs) Handles CMRegistosIncluir.Click

        ' Same single check before adding a record of the focused kind.
        If Not VerificarAcesso(Utilizador,
                               If(Modulo = "Parque",
                                  "PAR003", "MAN001"), True) Then Exit Sub


        If LVRMaoObra.Focused Then

            IncluirRegMaoObra()

        ElseIf LVRMateriais.Focused Then

            IncluirRegMaterial()

        ElseIf LVROutros.Focused Then

            IncluirRegOutros()

        ElseIf LVRFerramentas.Focused Then

            IncluirRegFerramenta()

        End If

    End Sub

    Private Sub CodCausa_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus,
                                                                            CodSistema.GotFocus,
                                                                            CodCenCusto.GotFocus,
                                                                            CodTipoTrabalho.GotFocus,
                                                                            CodFMP.GotFocus,
                                                                            CodEspecialidade.GotFocus,
                                                                            CodCausa.GotFocus,
                                                                            CodSintoma.GotFocus,
                                                                            CodTrabPendente.GotFocus,
                                                                            CodProjecto.GotFocus,
                                                                            CodContrato.GotFocus

        ' Selecting the whole code on focus means typing replaces it instead of appending to it.
        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodCausa_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCausa.KeyDown

        ' F4 opens the cause picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarCausa()

        End If

    End Sub

    Private Sub CodCausa_LostFocus(sender As Object, e As EventArgs) Handles CodCausa.LostFocus

        ' Tag rule on leaving the box: empty text clears Tag. A Tag the text still starts with is
        ' kept, so "AB12" stays for the text "AB12 - description". Any other text becomes the new
        ' Tag, so typing "XY" sets Tag to "XY".
        If CodCausa.Text = "" Then

            CodCausa.Tag = ""

        ElseIf CodCausa.Tag <> "" Then

            If Not CodCausa.Text.StartsWith(CodCausa.Tag) Then CodCausa.Tag = CodCausa.Text

        Else

            CodCausa.Tag = CodCausa.Text

        End If

        ' CarregarCausa runs after Tag has been settled, whatever branch was taken.
        CarregarCausa()

    End Sub

    Private Sub CodCausa_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged,
                                                                               CodSistema.TextChanged,
                                                                               CodCenCusto.TextChanged,
                                                                               CodTipoTrabalho.TextChanged,
                                                                               CodFMP.TextChanged,
                                                                               CodEspecialidade.TextChanged,
                                                                               CodCausa.TextChanged,
                                                                               CodSintoma.TextChanged,
                                                                               CodTrabPendente.TextChanged,
                                                                               CodOrgao.TextChanged,
                                                                               CodProjecto.TextChanged,
                                                                               CodContrato.TextChanged

        ' While editing, any code change marks the form dirty. Tag is cleared once the text no
        ' longer starts with it, so LostFocus treats the entry as new. An empty Tag always passes
        ' StartsWith and stays empty, and a Nothing Tag is left alone.
        If Alterar Then

            Aplicar.Enabled = True

            Dim CodAlterado = CType(sender, TextBox)

            If CodAlterado.Tag IsNot Nothing AndAlso
               Not CodAlterado.Text.StartsWith(CodAlterado.Tag) Then CodAlterado.Tag = ""

        End If

    End Sub

    Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown

        If e.KeyCode = Keys.F4 Then

            ' F4 opens the picker that matches the mode in CenCusto.Tag.
            If CenCusto.Tag = "CenCusto" Then

                SeleccionarCentroCusto()

            ElseIf CenCusto.Tag = "Cliente" Then

                SeleccionarCliente()

            End If

        End If

    End Sub

    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress

        ' In cost-centre mode, typing "." clears Tag. LostFocus then takes the whole text as the
        ' new code instead of keeping an earlier prefix.
        If CenCusto.Tag = "CenCusto" AndAlso
           e.KeyChar = "." Then CodCenCusto.Tag = ""

    End Sub

    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus

        ' Same Tag rule as CodCausa. The settled Tag is then written into RegCentroCusto or
        ' RegCliente before loading, and a mode that is neither loads nothing.
        If CodCenCusto.Text = "" Then

            CodCenCusto.Tag = ""

        ElseIf CodCenCusto.Tag <> "" Then

            If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then CodCenCusto.Tag = CodCenCusto.Text

        Else

            CodCenCusto.Tag = CodCenCusto.Text

        End If

        If CenCusto.Tag = "CenCusto" Then

            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()

        ElseIf CenCusto.Tag = "Cliente" Then

            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()

        End If

    End Sub

    Private Sub CodContrato_KeyDown(sender As Object, e As KeyEventArgs) Handles CodContrato.KeyDown

        ' F4 opens the contract picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarContrato()

        End If

    End Sub

    Private Sub CodContrato_LostFocus(sender As Object, e As EventArgs) Handles CodContrato.LostFocus

        ' Same Tag rule as CodCausa, followed by CarregarContrato.
        If CodContrato.Text = "" Then

            CodContrato.Tag = ""

        ElseIf CodContrato.Tag <> "" Then

            If Not CodContrato.Text.StartsWith(CodContrato.Tag) Then CodContrato.Tag = CodContrato.Text

        Else

            CodContrato.Tag = CodContrato.Text

        End If

        CarregarContrato()

    End Sub

    Private Sub CodEspecialidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEspecialidade.KeyDown

        If e.KeyCode = Keys.F4 Then

            ' F4 opens the speciality picker for internal work and the supplier picker for
            ' external work. With neither option checked, nothing opens.
            If Interno.Checked Then

                SeleccionarEspecialidade()

            ElseIf Externo.Checked Then

                SeleccionarFornecedor()

            End If

        End If

    End Sub

    Private Sub CodEspecialidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodEspecialidade.KeyPress

        ' Typing "." clears Tag in every mode, so LostFocus takes the full text as the code.
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""

    End Sub

End Class
