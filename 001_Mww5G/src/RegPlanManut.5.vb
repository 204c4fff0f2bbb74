' Handles keyboard, focus, tab and click events of the plan record form, and opens either the
' selected plan or a child record in modal dialogs. The task text box edits a per-language
' description held in DscTarefa through a ParamIdioma dialog. Changing tab adjusts the Incluir and
' Ver toolbar items and moves focus to that tab's list. AbrirAccao, AbrirFMP and AbrirPlanManut
' set CodPlan from a row selected in another form and then call LerPlanManut. The AbrirReg methods
' open a child dialog for the selected row; afterwards they check the shared RegAlterado flag,
' enable Aplicar, set a section-specific changed flag and clear RegAlterado.
Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form


    Private Sub Tarefas_KeyDown(sender As Object, e As KeyEventArgs) Handles Tarefas.KeyDown

        ' Ctrl+T only acts while the form is editable and the record is not locked, and only in
        ' the open, include or repeat modes checked below.
        If Alterar And Not RegBloqueado Then
            If e.Control And e.KeyCode = Keys.T Then

                If Tag = "AbrirPlanManut" Or Tag = "IncluirPlanManut" Or Tag = "RepetirPlanManut" Then

                    ' Only in include mode is the typed text first copied into DscTarefa, into the
                    ' field for the current Idioma (0 to 20). Any other Idioma value writes the
                    ' Portuguese field, so the dialog opens with what the user typed.
                    If Tag = "IncluirPlanManut" Then
                        If Idioma = 0 Then
                            DscTarefa.DescricaoEN = Tarefas.Text.Trim
                        ElseIf Idioma = 1 Then
                            DscTarefa.DescricaoES = Tarefas.Text.Trim
                        ElseIf Idioma = 2 Then
                            DscTarefa.DescricaoPT = Tarefas.Text.Trim
                        ElseIf Idioma = 3 Then
                            DscTarefa.DescricaoRO = Tarefas.Text.Trim
                        ElseIf Idioma = 4 Then
                            DscTarefa.DescricaoFR = Tarefas.Text.Trim
                        ElseIf Idioma = 5 Then
                            DscTarefa.DescricaoBR = Tarefas.Text.Trim
                        ElseIf Idioma = 6 Then
                            DscTarefa.DescricaoRU = Tarefas.Text.Trim
                        ElseIf Idioma = 7 Then
                            DscTarefa.DescricaoVN = Tarefas.Text.Trim
                        ElseIf Idioma = 8 Then
                            DscTarefa.DescricaoIT = Tarefas.Text.Trim
                        ElseIf Idioma = 9 Then
                            DscTarefa.DescricaoCZ = Tarefas.Text.Trim
                        ElseIf Idioma = 10 Then
                            DscTarefa.DescricaoPL = Tarefas.Text.Trim
                        ElseIf Idioma = 11 Then
                            DscTarefa.DescricaoNO = Tarefas.Text.Trim
                        ElseIf Idioma = 12 Then
                            DscTarefa.DescricaoTH = Tarefas.Text.Trim
                        ElseIf Idioma = 13 Then
                            DscTarefa.DescricaoDE = Tarefas.Text.Trim
                        ElseIf Idioma = 14 Then
                            DscTarefa.DescricaoCN = Tarefas.Text.Trim
                        ElseIf Idioma = 15 Then
                            DscTarefa.DescricaoSA = Tarefas.Text.Trim
                        ElseIf Idioma = 16 Then
                            DscTarefa.DescricaoNL = Tarefas.Text.Trim
                        ElseIf Idioma = 17 Then
                            DscTarefa.DescricaoHU = Tarefas.Text.Trim
                        ElseIf Idioma = 18 Then
                            DscTarefa.DescricaoHR = Tarefas.Text.Trim
                        ElseIf Idioma = 19 Then
                            DscTarefa.DescricaoBA = Tarefas.Text.Trim
                        ElseIf Idioma = 20 Then
                            DscTarefa.DescricaoSR = Tarefas.Text.Trim
                        Else
                            DscTarefa.DescricaoPT = Tarefas.Text.Trim
                        End If
                    End If

                    ' The dialog receives DscTarefa, and on OK its DscParam replaces it wholesale.
                    ' On Cancel, both the text box and DscTarefa stay as they were.
                    Dim Frm As New ParamIdioma With {.Tag = "PlanManutTarefa", .DscParam = DscTarefa}

                    If Frm.ShowDialog = DialogResult.OK Then
                        DscTarefa = Frm.DscParam
                        ' Shows the description for the current language and falls back to the
                        ' Portuguese field when that one is empty. For example, Idioma 4 with an
                        ' empty French field shows DescricaoPT. Idioma 2 and values outside 0 to
                        ' 20 show Portuguese directly.
                        If Idioma = 0 Then
                            Tarefas.Text = If(DscTarefa.DescricaoEN <> "", DscTarefa.DescricaoEN, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 1 Then
                            Tarefas.Text = If(DscTarefa.DescricaoES <> "", DscTarefa.DescricaoES, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 2 Then
                            Tarefas.Text = DscTarefa.DescricaoPT
                        ElseIf Idioma = 3 Then
                            Tarefas.Text = If(DscTarefa.DescricaoRO <> "", DscTarefa.DescricaoRO, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 4 Then
                            Tarefas.Text = If(DscTarefa.DescricaoFR <> "", DscTarefa.DescricaoFR, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 5 Then
                            Tarefas.Text = If(DscTarefa.DescricaoBR <> "", DscTarefa.DescricaoBR, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 6 Then
                            Tarefas.Text = If(DscTarefa.DescricaoRU <> "", DscTarefa.DescricaoRU, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 7 Then
                            Tarefas.Text = If(DscTarefa.DescricaoVN <> "", DscTarefa.DescricaoVN, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 8 Then
                            Tarefas.Text = If(DscTarefa.DescricaoIT <> "", DscTarefa.DescricaoIT, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 9 Then
                            Tarefas.Text = If(DscTarefa.DescricaoCZ <> "", DscTarefa.DescricaoCZ, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 10 Then
                            Tarefas.Text = If(DscTarefa.DescricaoPL <> "", DscTarefa.DescricaoPL, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 11 Then
                            Tarefas.Text = If(DscTarefa.DescricaoNO <> "", DscTarefa.DescricaoNO, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 12 Then
                            Tarefas.Text = If(DscTarefa.DescricaoTH <> "", DscTarefa.DescricaoTH, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 13 Then
                            Tarefas.Text = If(DscTarefa.DescricaoDE <> "", DscTarefa.DescricaoDE, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 14 Then
                            Tarefas.Text = If(DscTarefa.DescricaoCN <> "", DscTarefa.DescricaoCN, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 15 Then
                            Tarefas.Text = If(DscTarefa.DescricaoSA <> "", DscTarefa.DescricaoSA, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 16 Then
                            Tarefas.Text = If(DscTarefa.DescricaoNL <> "", DscTarefa.DescricaoNL, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 17 Then
                            Tarefas.Text = If(DscTarefa.DescricaoHU <> "", DscTarefa.DescricaoHU, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 18 Then
                            Tarefas.Text = If(DscTarefa.DescricaoHR <> "", DscTarefa.DescricaoHR, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 19 Then
                            Tarefas.Text = If(DscTarefa.DescricaoBA <> "", DscTarefa.DescricaoBA, DscTarefa.DescricaoPT)
                        ElseIf Idioma = 20 Then
                            Tarefas.Text = If(DscTarefa.DescricaoSR <> "", DscTarefa.DescricaoSR, DscTarefa.DescricaoPT)
                        Else
                            Tarefas.Text = DscTarefa.DescricaoPT
                        End If
                        ' Marks the form as having unsaved changes once the dialog has been
                        ' confirmed.
                        Aplicar.Enabled = True
                    End If

                End If

            End If
        End If

    End Sub

    Private Sub Tarefas_LostFocus(sender As Object, e As EventArgs) Handles Tarefas.LostFocus

        ' A blank or whitespace-only entry is replaced by Chr(31) rather than left empty.
        If String.IsNullOrEmpty(Tarefas.Text.Trim) Then Tarefas.Text = Chr(31)

    End Sub

    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged

        ' Tabs 1 to 4 enable Incluir unless the record is locked, and hide Ver together with its
        ' separator. Tab 0 and any other index leave the toolbar unchanged.
        If TB1.SelectedIndex = 1 Then

            Incluir.Enabled = Not RegBloqueado
            Sep1.Visible = False
            Ver.Visible = False

            ' Focus followed by Select gives the keyboard to the tab's list, so list shortcuts act
            ' on it straight away.
            LVMaoObra.Focus()
            LVMaoObra.Select()

        ElseIf TB1.SelectedIndex = 2 Then

            Incluir.Enabled = Not RegBloqueado
            Sep1.Visible = False
            Ver.Visible = False

            LVArtigos.Focus()
            LVArtigos.Select()

        ElseIf TB1.SelectedIndex = 3 Then

            Incluir.Enabled = Not RegBloqueado
            Sep1.Visible = False
            Ver.Visible = False

            LVOutros.Focus()
            LVOutros.Select()

        ElseIf TB1.SelectedIndex = 4 Then

            Incluir.Enabled = Not RegBloqueado
            Sep1.Visible = False
            Ver.Visible = False

            LVFerramentas.Focus()
            LVFerramentas.Select()

        ElseIf TB1.SelectedIndex = 5 Then

            ' On the documents tab, adding is allowed when documents are not copied, or when they
            ' are copied and PastaDocumentos exists. For example, CopiarDocumentos True with a
            ' missing folder disables Incluir.
            If Not RegBloqueado Then
                Incluir.Enabled = Not Ficheiros.CopiarDocumentos OrElse IO.Directory.Exists(Ficheiros.PastaDocumentos)
            Else
                Incluir.Enabled = False
            End If
            ' Ver and its separator appear only on the documents tab.
            Sep1.Visible = True
            Ver.Visible = True

            LVDocumentos.Focus()
            LVDocumentos.Select()

        End If

    End Sub

    Private Sub TDM_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDM.KeyPress
        ' Each typed character is replaced by whatever ValidarNumero returns, so that function
        ' decides what reaches the box.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub TDM_LostFocus(sender As Object, e As EventArgs) Handles TDM.LostFocus

        ' Leaving the box empty stores zero in ToDecimal form. Numeric text is parsed with CDbl
        ' and reformatted the same way, and any other text is left as typed.
        If TDM.Text = "" Then
            TDM.Text = (0.0).ToDecimal
        ElseIf IsNumeric(TDM.Text) Then
            TDM.Text = CDbl(TDM.Text).ToDecimal
        End If
    End Sub

    Private Sub TipoObjecto_Click(sender As Object, e As EventArgs) Handles TipoObjecto.Click
        ' An empty Tag on CodTipoObjecto leads to SeleccionarTipoObjecto; otherwise
        ' CarregarTipoObjecto runs instead. Either way, focus then moves to CodPlanManut.
        If CodTipoObjecto.Tag = "" Then
            SeleccionarTipoObjecto()
        Else
            CarregarTipoObjecto()
        End If
        CodPlanManut.Focus()
    End Sub

    Private Sub TipoPrep_Click(sender As Object, e As EventArgs) Handles TipoPrep.Click
        SeleccionarTipoPreparacao()
        CodTipoPrep.Focus()
    End Sub

    Private Sub Ver_Click(sender As Object, e As EventArgs) Handles Ver.Click, VerDocumento.Click
        VerRegDocumento()
    End Sub

    Public Sub AbrirAccao()

        ' Requires a selected row in ModoFalha.LV1, because SelectedItems(0) throws when nothing
        ' is selected. The text of the row's second column goes through LerCodBiblioteca to give
        ' the plan code that LerPlanManut then reads.
        CodPlan = LerCodBiblioteca(ModoFalha.LV1.SelectedItems(0).SubItems(1).Text)

        LerPlanManut()

    End Sub

    Public Sub AbrirFMP()

        ' Same flow as AbrirAccao, taking the code from the second column of the selected row in
        ' RegFMP.LV4.
        CodPlan = LerCodBiblioteca(RegFMP.LV4.SelectedItems(0).SubItems(1).Text)

        LerPlanManut()

    End Sub

    Public Sub AbrirPlanManut()

        With Principal.SelBiblioPlanManut.LVParam

            ' Reg and TotalReg keep the row's position within the library list, while CodPlan
            ' comes from the row's Tag rather than from a column.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodPlan = .SelectedItems(0).Tag

            LerPlanManut()

        End With

        ' Reg is zero-based, so the first of five rows shows "1 / 5". The counter is written only
        ' after LerPlanManut has run.
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

    End Sub

    Public Sub AbrirRegArtigo()

        If LVArtigos.SelectedItems.Count <> 0 Then

            ' The child form opens in an OT-specific mode when this form's Tag is "AbrirOT". It
            ' receives the plan code and the lock flag.
            Dim Frm As New RegFMPArtigo With {
                .Tag = If(Tag = "AbrirOT", "AbrirPlanArtigoOT", "AbrirPlanArtigo"),
                .CodFicha = Me.CodPlan,
                .RegBloqueado = Me.RegBloqueado
            }

            Frm.ShowDialog()

            ' RegAlterado is checked once the modal dialog closes. When it is set, the article
            ' cost is recalculated, PrevAlterado marks the section as changed, and RegAlterado is
            ' cleared so the next dialog starts from False.
            If RegAlterado Then

                Aplicar.Enabled = True

                CalcularCustoArtigos()

                PrevAlterado = True
                RegAlterado = False

            End If

        Else
            ' With no row selected, a localized message is shown instead of opening the dialog.
            MsgBox(Funções.LoadString("F0676"), vbInformation, Funções.LoadString("F0020"))
        End If

        ' Focus returns to the list whether or not a dialog was opened.
        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    Public Sub AbrirRegDocumento()

        If LVDocumentos.SelectedItems.Count <> 0 Then

            ' The selected row's Tag identifies the document record. This dialog has no OT mode
            ' and is not given the lock flag.
            Dim Frm As New RegURLDoc With {
                .Tag = "AbrirPlanManut",
                .CodPlan = Me.CodPlan,
                .CodRegisto = LVDocumentos.SelectedItems(0).Tag
            }

            Frm.ShowDialog()

            If RegAlterado Then

                ' A document change sets DocAlterado instead of PrevAlterado and triggers no cost
                ' recalculation.
                Aplicar.Enabled = True

                DocAlterado = True
                RegAlterado = False

            End If

        Else
            MsgBox(Funções.LoadString("F0664"), vbInformation, Funções.LoadString("F0020"))
        End If

        LVDocumentos.Select()
        LVDocumentos.Focus()

    End Sub

    Public Sub AbrirRegFerramenta()

        If LVFerramentas.SelectedItems.Count <> 0 Then

            ' The tool dialog gets the plan code as CodIntRegisto and always opens in the same
            ' mode, whatever this form's Tag is.
            Dim Frm As New RegFMPFerramenta With {
                .Tag = "AbrirPlanFerramenta",
                .CodIntRegisto = Me.CodPlan,
                .RegBloqueado = Me.RegBloqueado
            }

            Frm.ShowDialog()

            If RegAlterado Then

                Aplicar.Enabled = True

                ' FerrAlterado records tool changes; no cost is recomputed for this section.
                FerrAlterado = True
                RegAlterado = False

            End If

        Else
            MsgBox(Funções.LoadString("F4220"), vbInformation, Funções.LoadString("F0020"))
        End If

        LVFerramentas.Select()
        LVFerramentas.Focus()

    End Sub

    Public Sub AbrirRegMaoObra()

        If LVMaoObra.SelectedItems.Count <> 0 Then

            ' Mirrors AbrirRegArtigo for labour lines, with the OT mode chosen by the same Tag
            ' test.
            Dim Frm As New RegFMPMaoObra With {
                .Tag = If(Tag = "AbrirOT", "AbrirPlanMaoObraOT", "AbrirPlanMaoObra"),
                .CodFicha = Me.CodPlan,
                .RegBloqueado = Me.RegBloqueado
            }

            Frm.ShowDialog()

            If RegAlterado Then

                Aplicar.Enabled = True

                ' Labour cost is recomputed before PrevAlterado is set, so the totals reflect the
                ' edited line.
                CalcularCustoMaoObra()

                PrevAlterado = True
                RegAlterado = False

            End If

        Else
            MsgBox(Funções.LoadString("F0679"), vbInformation, Funções.LoadString("F0020"))
        End If

        LVMaoObra.Select()
        LVMaoObra.Focus()

    End Sub

    Public Sub AbrirRegOutro()

        If LVOutros.SelectedItems.Count <> 0 Then

            ' Same pattern for the other cost lines; after a change, CalcularCustoOutros
            ' recomputes their cost.
            Dim Frm As New RegFMPOutros With {
                .Tag = If(Tag = "AbrirOT", "AbrirPlanOutrosOT", "AbrirPlanOutros"),
                .CodFicha = Me.CodPlan,
                .RegBloqueado = Me.RegBloqueado
            }

            Frm.ShowDialog()

            If RegAlterado Then

                Aplicar.Enabled = True

                CalcularCustoOutros()

                PrevAlterado = True
                RegAlterado = False

            End If

        Else
            ' The message key differs per section, but the title key is shared with the other
            ' AbrirReg methods.
            MsgBox(Funções.LoadString("F0680"), vbInformation, Funções.LoadString("F0020"))
        End If

        ' As in the other sections, focus goes back to the list after the dialog or the message.
        LVOutros.Select()
        LVOutros.Focus()

    End Sub

End Class
