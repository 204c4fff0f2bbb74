' Handles browsing, saving and change-summary logic for a form holding usage history records, as
' one part of a partial class. Reg and TotalReg hold the zero-based position in the HistUtilizacao
' list view and its item count. AbrirHistUtilizacao sets them from the selected item and must run
' before the next and previous buttons, which move Reg, reselect the list item and reload the
' fields through LerHistUtilizacao. The Aplicar button also acts as the unsaved-changes flag: text
' edits enable it, and saving or discarding disables it. Saves go through GravarObservacoes when
' RegBloqueado is set and GravarHistUtilizacao otherwise, each behind the PAR015 access check.
Imports ObsaRen.Parametros
Imports ObsaRen.Functions

Partial Public Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    Private Sub MoveNext_Click(ByVal sender As Object,
                               ByVal e As EventArgs) _
            Handles MoveNext.Click

        Dim Prosseguir As Boolean = True

        ' The last valid index is TotalReg - 1, and at that index the button only beeps; with 5
        ' records and Reg = 4 nothing moves.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then

                ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the YesNoCancel button set, plus
                ' the question icon, which is why the cases test vbYes, vbNo and vbCancel.
                Select Case MsgBox(Funções.LoadString("F0091"),
                                   MsgBoxStyle.Question Or
                                   MsgBoxStyle.AbortRetryIgnore Or
                                   MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))

                    Case vbCancel

                        Prosseguir = False

                    ' Prosseguir is reset here so that a failed access check or a failed save
                    ' keeps the user on the current record with the edits intact.
                    Case vbYes

                        Prosseguir = False

                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) = True Then

                            If RegBloqueado = True Then

                                ' In a single-line If both colon-separated statements belong to
                                ' Then, so Aplicar is only disabled when the save returned True.
                                If GravarObservacoes() = True Then Prosseguir = True : Aplicar.Enabled = False

                            Else

                                If GravarHistUtilizacao() = True Then Prosseguir = True : Aplicar.Enabled = False

                            End If

                        End If

                    ' No discards the pending edits: Aplicar is cleared and Prosseguir stays True,
                    ' so the move goes ahead without saving.
                    Case vbNo

                        Aplicar.Enabled = False

                End Select

            End If

            If Prosseguir = True Then

                Reg += 1
                ' Selecting, focusing and scrolling to the item keeps the list view in step with
                ' the record before its fields are reloaded.
                With HistUtilizacao.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                LerHistUtilizacao()
                ' Reg is zero-based, so the label shows it plus one; moving on from Reg 0 with 5
                ' records gives 2 / 5.
                Registo.Text = Reg + 1 & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object,
                                   ByVal e As EventArgs) _
            Handles MovePrevious.Click

        Dim Prosseguir As Boolean = True

        ' Same flow as MoveNext_Click with index 0 as the bound, and the same save-or-discard
        ' prompt runs before Reg is decremented.
        If Reg <> 0 Then

            If Aplicar.Enabled = True Then

                Select Case MsgBox(Funções.LoadString("F0091"),
                                   MsgBoxStyle.Question Or
                                   MsgBoxStyle.AbortRetryIgnore Or
                                   MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))

                    Case vbCancel

                        Prosseguir = False

                    Case vbYes

                        Prosseguir = False

                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) = True Then

                            If RegBloqueado = True Then

                                If GravarObservacoes() = True Then Prosseguir = True : Aplicar.Enabled = False

                            Else

                                If GravarHistUtilizacao() = True Then Prosseguir = True : Aplicar.Enabled = False

                            End If

                        End If

                    Case vbNo

                        Aplicar.Enabled = False

                End Select

            End If

            If Prosseguir = True Then

                Reg -= 1
                With HistUtilizacao.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                LerHistUtilizacao()
                Registo.Text = Reg + 1 & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    Private Sub Observacoes_TextChanged(ByVal sender As Object,
                                        ByVal e As EventArgs) _
            Handles Observacoes.TextChanged

        ' Alterar gates change tracking, so text set while it is False does not mark the record as
        ' modified; unlike RegFunc, observations count even when RegBloqueado is set.
        If Alterar = True Then Aplicar.Enabled = True

    End Sub

    Private Sub OK_Click(ByVal sender As Object,
                         ByVal e As EventArgs) _
            Handles OK.Click

        Dim Prosseguir As Boolean = True

        ' The Tag selects the mode; the strings are distinct and the prefix test below needs the
        ' longer IncluirHistUtilizacaoObj, so a given Tag enters at most one branch.
        If Tag = "AbrirHistUtilizacao" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) = True Then

                ' With no pending edits nothing is saved and the dialog closes straight away with
                ' OK.
                If Aplicar.Enabled = True Then

                    ' OK is disabled during the save to block a second click and re-enabled only
                    ' on failure, since a successful save closes the form through DialogResult.
                    OK.Enabled = False

                    If RegBloqueado = True Then

                        If GravarObservacoes() = False Then OK.Enabled = True : Prosseguir = False

                    Else

                        If GravarHistUtilizacao() = False Then OK.Enabled = True : Prosseguir = False

                    End If

                End If

                If Prosseguir = True Then

                    DialogResult = DialogResult.OK

                End If

            End If

        End If

        ' The insert-style modes, RemoverRotavel included, all go through IncluirHistUtilizacao;
        ' OK is re-enabled whatever the result, so a failed insert leaves the dialog open for
        ' another try.
        If Tag = "IncluirHistUtilizacao" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) = True Then

                OK.Enabled = False

                If IncluirHistUtilizacao() = True Then

                    DialogResult = DialogResult.OK

                End If

                OK.Enabled = True

            End If

        End If

        If Tag.ToString.StartsWith("IncluirHistUtilizacaoObj") Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) = True Then

                OK.Enabled = False

                If IncluirHistUtilizacao() = True Then

                    DialogResult = DialogResult.OK

                End If

                OK.Enabled = True

            End If

        End If

        If Tag = "RemoverRotavel" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) = True Then

                OK.Enabled = False

                If IncluirHistUtilizacao() = True Then

                    DialogResult = DialogResult.OK

                End If

                OK.Enabled = True

            End If

        End If

    End Sub

    Private Sub RegFunc_TextChanged(ByVal sender As Object,
                                    ByVal e As EventArgs) _
            Handles RegFunc.TextChanged

        ' RegFunc edits are ignored while RegBloqueado is set, because a locked record only has
        ' its observations saved.
        If Alterar = True And RegBloqueado = False Then Aplicar.Enabled = True

    End Sub

    Private Sub RegFunc_KeyPress(ByVal sender As Object,
                                 ByVal e As KeyPressEventArgs) _
            Handles RegFunc.KeyPress

        ' Each typed character is replaced by what Funções.ValidarNumero returns for it, so that
        ' function decides which keys reach the box.
        e.KeyChar = Funções.ValidarNumero(CStr(e.KeyChar))

    End Sub

    Private Sub RegFunc_GotFocus(ByVal sender As Object,
                                 ByVal e As EventArgs) _
            Handles RegFunc.GotFocus, Observacoes.GotFocus

        ' Only RegFunc and Observacoes, both TextBoxes, are wired here, so the cast holds;
        ' selecting all text lets typing replace the old value.
        Dim Obj As TextBox = CType(sender, TextBox)
        Obj.SelectAll()

    End Sub

    Private Sub Sistema_Click(ByVal sender As Object,
                              ByVal e As EventArgs) _
            Handles Sistema.Click

        ' The picker runs first, then focus moves to the matching code box; the Objecto, Operador
        ' and Pai handlers follow the same pattern.
        SeleccionarSistema()
        CodSistema.Focus()

    End Sub

    Private Sub Objecto_Click(ByVal sender As Object,
                              ByVal e As EventArgs) _
            Handles Objecto.Click

        SeleccionarObjecto()
        CodObjecto.Focus()

    End Sub

    Private Sub Operador_Click(ByVal sender As Object,
                               ByVal e As EventArgs) _
            Handles Operador.Click

        SeleccionarOperador()
        CodOperador.Focus()

    End Sub

    Private Sub Pai_Click(ByVal sender As Object,
                          ByVal e As EventArgs) _
            Handles Pai.Click

        SeleccionarObjectoPai()
        CodPai.Focus()

    End Sub

    Public Sub AbrirHistUtilizacao()

        With HistUtilizacao.ListView

            ' The list view must have a selected item, since SelectedItems(0) is read; its index
            ' becomes the starting Reg.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            LerHistUtilizacao()

        End With

        Registo.Text = Reg + 1 & " / " & TotalReg

    End Sub

    Public Sub ActualizarAlteracoes()

        ' Collects the labels of fields that differ from ObjOrigem into one sentence for the
        ' Alteracoes label, which is cleared when nothing differs and left untouched for a locked
        ' record.
        Dim Alterações As String = ""

        ' These local Booleans share names with form controls such as Sistema, Pai, Operador and
        ' CenCusto, which is why the cost-centre check reaches the control as Me.CenCusto.
        Dim HaAlteracoes As Boolean = False
        Dim EstadoObjecto As Boolean = False
        Dim DataEstado As Boolean = False
        Dim CenCusto As Boolean = False
        Dim Sistema As Boolean = False
        Dim Pai As Boolean = False
        Dim Local As Boolean = False
        Dim Operador As Boolean = False
        Dim Familia As Boolean = False

        ' Each check compares a stored field of ObjOrigem with a control value or Tag; the state
        ' counts as changed when FlgActivo differs from the inverse of CBEstadoObjecto.Checked.
        If RegBloqueado = False Then

            '***** Estado Objecto
            If ObjOrigem.FlgActivo <> Not CBEstadoObjecto.Checked Then EstadoObjecto = True : HaAlteracoes = True


            '***** Data Estado
            If CBEstadoObjecto.Checked = True Then

                ' The date is compared only while the state box is checked and holds a valid date.
                If IsDate(DataEstadoObjecto.DateValue) = True Then

                    If ObjOrigem.DatActivo <> DataEstadoObjecto.DateValue Then DataEstado = True : HaAlteracoes = True

                End If

            End If


            '***** Objecto Pai
            If ObjOrigem.CodPaiObj <> CodPai.Tag Then Pai = True : HaAlteracoes = True


            '***** Sistema
            If ObjOrigem.CodSistem <> CodSistema.Tag Then Sistema = True : HaAlteracoes = True


            '***** Centro de Custo
            If ObjOrigem.FlgTipEnt = "I" And Me.CenCusto.Tag <> "CenCusto" Then

                CenCusto = True : HaAlteracoes = True

            Else

                If ObjOrigem.FlgTipEnt = "I" And ObjOrigem.CodCenCst <> RegCentroCusto.CodCenCusto Then

                    CenCusto = True : HaAlteracoes = True

                Else

                    If ObjOrigem.FlgTipEnt = "E" And Me.CenCusto.Tag <> "Cliente" Then

                        CenCusto = True : HaAlteracoes = True

                    Else

                        If ObjOrigem.FlgTipEnt = "E" And ObjOrigem.CodCliNte <> RegCliente.CodCliente Then

                            CenCusto = True : HaAlteracoes = True

                        End If

                    End If

                End If

            End If


            '***** Local
            If ObjOrigem.CodLocObj <> CodLocal.Tag Then Local = True : HaAlteracoes = True


            '***** Operador
            If ObjOrigem.CodFunCnr <> CodOperador.Tag Then Operador = True : HaAlteracoes = True


            '***** Família
            If ObjOrigem.CodFmlObj <> CodFamilia.Tag Then Familia = True : HaAlteracoes = True


            If HaAlteracoes = True Then

                Alterações = Funções.LoadString("F2282") & ": "

                ' The AWW and AWWE products use different wording for the state, date and operator
                ' items.
                If EstadoObjecto = True Then Alterações &= Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4049", "F4048"))
                If DataEstado = True Then Alterações &= If(EstadoObjecto = True, ", ", "") & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4051", "F4050"))
                ' An item gets a leading comma only when an earlier flag in this order is set, so
                ' with only Pai and Local changed the text is the F2282 label, a colon, the F2853
                ' label, a comma, the F4092 label and a full stop.
                If Pai = True Then Alterações &= If(EstadoObjecto = True Or DataEstado = True, ", ", "") & Funções.LoadString("F2853")
                If Sistema = True Then Alterações &= If(EstadoObjecto = True Or DataEstado = True Or Pai = True, ", ", "") & Funções.LoadString("F0528")
                If CenCusto = True Then Alterações &= If(EstadoObjecto = True Or DataEstado = True Or Pai = True Or Sistema = True, ", ", "") & Funções.LoadString("F0105")
                If Local = True Then Alterações &= If(EstadoObjecto = True Or DataEstado = True Or Pai = True Or Sistema = True Or CenCusto = True, ", ", "") & Funções.LoadString("F4092")
                If Operador = True Then Alterações &= If(EstadoObjecto = True Or DataEstado = True Or Pai = True Or Sistema = True Or CenCusto = True Or Local = True, ", ", "") & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300"))
                If Familia = True Then Alterações &= If(EstadoObjecto = True Or DataEstado = True Or Pai = True Or Sistema = True Or CenCusto = True Or Local = True Or Operador = True, ", ", "") & Funções.LoadString("F0162")

                Alterações &= "."

            End If

            Alteracoes.Text = Alterações

        End If

    End Sub

End Class
