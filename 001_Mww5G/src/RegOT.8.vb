' Event handlers for the RegOT form's editing controls. Code text boxes open a selector on F4.
' When they lose focus, they reconcile the typed Text with the code held in their Tag and then
' call the matching Carregar routine. Edits to most fields enable Aplicar only while Alterar is
' True. The start and programmed-date fields fill in a default hour from
' HorárioTrabalho.InicioTrabalho and derive the programmed end from TDMPrevisto;
' HoraProgFimAlterada stops that derivation once the user has typed an end hour. Delete, issue,
' close and invoice buttons first pass VerificarAcesso with a code chosen by Modulo, and most
' delete actions also require MAN014 when the form's Tag starts with "Abrir".
Imports ObsaRen
Imports ObsaRen.Functions

Imports WindowsControl

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps CodEspecialidade.Tag as the code to load. An empty box clears it. A Tag that the text
    ''' still starts with is kept, so Tag "AB" with text "ABC" stays "AB", while text "XY" replaces
    ''' it with "XY". An empty Tag takes the whole text. The other code boxes below settle their Tag
    ''' by the same rule.
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            ' An empty box clears the Tag, so the Reg object below receives an empty code.
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If
        ' Interno decides whether the settled code goes to RegEspecialidade and
        ' CarregarEspecialidade or to RegFornecedor and CarregarFornecedor, matching the selector
        ' that Especialidade_Click opens for the same box.
        If Me.Interno.Checked = True Then
            RegEspecialidade.CodEspecialidade = CodEspecialidade.Tag
            CarregarEspecialidade()
        Else
            RegFornecedor.CodFornecedor = CodEspecialidade.Tag
            CarregarFornecedor()
        End If
    End Sub

    ''' <summary>
    ''' F4 first moves focus to the FMP button so that CodFMP_LostFocus runs, settling the Tag and
    ''' calling CarregarFMP before SeleccionarFMP. Focus then returns to the box.
    ''' </summary>
    Private Sub CodFMP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodFMP.KeyDown
        If e.KeyCode = Keys.F4 Then
            FMP.Focus()
            SeleccionarFMP()
            CodFMP.Focus()
        End If
    End Sub

    Private Sub CodFMP_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodFMP.LostFocus
        If CodFMP.Text = "" Then
            CodFMP.Tag = ""
        ElseIf CodFMP.Tag <> "" Then
            If Not CodFMP.Text.StartsWith(CodFMP.Tag) Then
                CodFMP.Tag = CodFMP.Text
            End If
        Else
            CodFMP.Tag = CodFMP.Text
        End If
        ' The Tag is settled before CarregarFMP runs, so the loader sees the reconciled code
        ' rather than a partial edit.
        CarregarFMP()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' The Tag follows the shared rule (empty clears, a still-matching prefix is kept, otherwise
    ''' the text replaces it) before CarregarObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOrgao_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodOrgao.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarOrgao()
        End If
    End Sub

    Private Sub CodOrgao_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodOrgao.LostFocus
        If CodOrgao.Text = "" Then
            CodOrgao.Tag = ""
        ElseIf CodOrgao.Tag <> "" Then
            If CodOrgao.Text.StartsWith(CodOrgao.Tag) = False Then
                CodOrgao.Tag = CodOrgao.Text
            End If
        Else
            CodOrgao.Tag = CodOrgao.Text
        End If

        CarregarOrgao()

    End Sub

    ''' <summary>
    ''' Selects the whole content when any listed field gets focus, so typing replaces it. Every
    ''' control in the Handles list must be a TextBox, because the CType cast throws for anything
    ''' else.
    ''' </summary>
    Private Sub CodOT_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodOT.GotFocus,
                TBCodOT1.GotFocus, TBCodOT2.GotFocus, Certificado.GotFocus,
                DescricaoOT.GotFocus, Registos.GotFocus,
                Calendario.GotFocus, TDMPrevisto.GotFocus, TDM.GotFocus, PDI.GotFocus,
                TDR.GotFocus, TDE.GotFocus, RegPedido.GotFocus,
                RegProgramado.GotFocus, RegFimParcial.GotFocus,
                TarefasR.GotFocus, TarefasP.GotFocus, ProximaFMP.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each keystroke is replaced by whatever ValidarNumeroInteiro returns for it, so the box only
    ''' ever receives the character that function hands back.
    ''' </summary>
    Private Sub CodOT_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodOT.KeyPress
        e.KeyChar = ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' A numeric entry is rewritten with at least six digits: "42" becomes "000042", while
    ''' "1234567" keeps its seven digits. Text that IsNumeric rejects is left exactly as typed.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodOT.LostFocus
        If IsNumeric(CodOT.Text) Then
            CodOT.Text = CDbl(CodOT.Text).ToString("000000")
        End If
    End Sub

    ''' <summary>
    ''' Shared change marker for the listed fields. Aplicar is enabled only while Alterar is True
    ''' and is never disabled here, so a change made while Alterar is False leaves Aplicar as it
    ''' was.
    ''' </summary>
    Private Sub CodOT_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodOT.TextChanged,
       Certificado.TextChanged,
       DescricaoOT.TextChanged, Registos.TextChanged, Calendario.TextChanged,
       TDMPrevisto.TextChanged, TDM.TextChanged, PDI.TextChanged, TDR.TextChanged,
       TDE.TextChanged, RegPedido.TextChanged, RegProgramado.TextChanged, RegFimParcial.TextChanged,
       TarefasR.TextChanged, TarefasP.TextChanged, ProximaFMP.TextChanged

        If Alterar Then
            Aplicar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Like CodFMP_KeyDown, focus passes through Projecto so that CodProjecto_LostFocus settles the
    ''' Tag and loads before SeleccionarProjecto runs.
    ''' </summary>
    Private Sub CodProjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodProjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            Projecto.Focus()
            SeleccionarProjecto()
            CodProjecto.Focus()
        End If
    End Sub

    Private Sub CodProjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodProjecto.LostFocus
        If CodProjecto.Text = "" Then
            CodProjecto.Tag = ""
        ElseIf CodProjecto.Tag <> "" Then
            If Not CodProjecto.Text.StartsWith(CodProjecto.Tag) Then
                CodProjecto.Tag = CodProjecto.Text
            End If
        Else
            CodProjecto.Tag = CodProjecto.Text
        End If
        ' Loads with the Tag settled by the shared prefix rule above.
        CarregarProjecto()
    End Sub


    Private Sub CodSintoma_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodSintoma.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarSintoma()
        End If
    End Sub

    Private Sub CodSintoma_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodSintoma.LostFocus
        If CodSintoma.Text = "" Then
            CodSintoma.Tag = ""
        ElseIf CodSintoma.Tag <> "" Then
            If Not CodSintoma.Text.StartsWith(CodSintoma.Tag) Then
                CodSintoma.Tag = CodSintoma.Text
            End If
        Else
            CodSintoma.Tag = CodSintoma.Text
        End If
        CarregarSintoma()
    End Sub

    Private Sub CodSistema_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodSistema.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarSistema()
        End If
    End Sub

    ''' <summary>
    ''' Typing "." clears the Tag, so on LostFocus the empty-Tag branch takes the whole text even
    ''' when it still starts with the previous code. For example, Tag "12" with text "12.3" ends up
    ''' as "12.3" instead of staying "12".
    ''' </summary>
    Private Sub CodSistema_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodSistema.KeyPress
        If e.KeyChar = "." Then
            CodSistema.Tag = ""
        End If
    End Sub

    Private Sub CodSistema_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodSistema.LostFocus
        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        ElseIf CodSistema.Tag <> "" Then
            If Not CodSistema.Text.StartsWith(CodSistema.Tag) Then
                CodSistema.Tag = CodSistema.Text
            End If
        Else
            CodSistema.Tag = CodSistema.Text
        End If
        ' The Tag left by CodSistema_KeyPress decides whether the full dotted text is kept before
        ' CarregarSistema runs.
        CarregarSistema()
    End Sub

    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoTrabalho.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarTipoTrabalho()
        End If
    End Sub

    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoTrabalho.LostFocus
        If CodTipoTrabalho.Text = "" Then
            CodTipoTrabalho.Tag = ""
        ElseIf CodTipoTrabalho.Tag <> "" Then
            If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
            End If
        Else
            CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        End If
        CarregarTipoTrabalho()
    End Sub

    ''' <summary>
    ''' Resets the text colour to SystemColors.WindowText on entry, but only when EstadoOT.Tag is
    ''' "EM".
    ''' </summary>
    Private Sub CodTrabPendente_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CodTrabPendente.Enter
        If EstadoOT.Tag = "EM" Then CodTrabPendente.ForeColor = SystemColors.WindowText
    End Sub

    ''' <summary>
    ''' The F4 selector depends on EstadoOT.Tag: "EM" opens SeleccionarTrabPendente, "NR" opens
    ''' SeleccionarMotRepro, and any other state does nothing. The same box therefore holds two
    ''' kinds of code.
    ''' </summary>
    Private Sub CodTrabPendente_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTrabPendente.KeyDown
        If e.KeyCode = Keys.F4 Then
            If EstadoOT.Tag = "EM" Then
                SeleccionarTrabPendente()
            ElseIf EstadoOT.Tag = "NR" Then
                SeleccionarMotRepro()
            End If
        End If
    End Sub

    Private Sub CodTrabPendente_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTrabPendente.LostFocus
        If CodTrabPendente.Text = "" Then
            CodTrabPendente.Tag = ""
        ElseIf CodTrabPendente.Tag <> "" Then
            If Not CodTrabPendente.Text.StartsWith(CodTrabPendente.Tag) Then
                CodTrabPendente.Tag = CodTrabPendente.Text
            End If
        Else
            CodTrabPendente.Tag = CodTrabPendente.Text
        End If

        ' The loader follows the same EstadoOT.Tag split as the F4 key. In any other state the Tag
        ' is still updated, but nothing is loaded.
        If EstadoOT.Tag = "EM" Then
            CarregarTrabPendente()
        ElseIf EstadoOT.Tag = "NR" Then
            CarregarMotRepro()
        End If
    End Sub

    Private Sub Contrato_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Contrato.Click
        SeleccionarContrato()
        CodContrato.Focus()
    End Sub

    ''' <summary>
    ''' Checks the changed end date first, then runs CalcularRegFuncionamentoSug. HoraFim_LostFocus
    ''' runs the same pair in the same order.
    ''' </summary>
    Private Sub DataFim_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataFim.LostFocus

        VerificarDataFimAlterada()

        CalcularRegFuncionamentoSug()

    End Sub

    Private Sub DataFixa_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RegistoFixo.CheckedChanged, DataFixa.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Takes no parameters, which a Visual Basic Handles clause allows. While Alterar is True, a
    ''' new start date marks the form changed and, when EstadoOT.Tag is "EM", recomputes the limit
    ''' through CalcularDataLimite.
    ''' </summary>
    Private Sub DataInicio_DateValueChanged() Handles DataInicio.DateValueChanged

        If Alterar Then
            Aplicar.Enabled = True

            If EstadoOT.Tag = "EM" Then CalcularDataLimite()

        End If

    End Sub

    ''' <summary>
    ''' Fills an empty HoraInicio with the working start time as HH:mm, so an InicioTrabalho of 8:30
    ''' gives "08:30". That assignment raises HoraInicio_TextChanged, which enables Aplicar and may
    ''' recompute the limit date. And does not short-circuit, so IsDate is evaluated even when
    ''' Alterar is False.
    ''' </summary>
    Private Sub DataInicio_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataInicio.LostFocus
        If Alterar And IsDate(DataInicio.DateValue) Then
            If HoraInicio.Text = "" Then
                HoraInicio.Text = HorárioTrabalho.InicioTrabalho.ToString("HH:mm")
            End If
        End If
        VerificarDataInicioAlterada()
    End Sub

    Private Sub DataLimite_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataLimite.LostFocus, HoraLimite.LostFocus
        VerificarDataLimite()
    End Sub

    ''' <summary>
    ''' Parameterless change marker shared by six date pickers.
    ''' </summary>
    Private Sub DataPedido_DateValueChanged() Handles _
        DataFim.DateValueChanged, DataLimite.DateValueChanged, DataPedido.DateValueChanged,
                    DataProgFim.DateValueChanged, DataProgramado.DateValueChanged, DataCertificado.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Defaults HoraProgramado the same way DataInicio_LostFocus defaults HoraInicio. It then
    ''' derives the programmed end only when DataProgFim plus HoraProgFim do not already form a
    ''' valid date, so an existing end is left alone here.
    ''' </summary>
    Private Sub DataProgramado_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DataProgramado.LostFocus
        If Alterar And IsDate(DataProgramado.DateValue) Then


            If HoraProgramado.Text = "" Then
                HoraProgramado.Text = HorárioTrabalho.InicioTrabalho.ToString("HH:mm")
            End If


            If Not IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
                If IsNumeric(TDMPrevisto.Text) And IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                    ' Any failure in these conversions is swallowed without a message, so a bad
                    ' TDMPrevisto or time never blocks leaving the field.
                    Try
                        Dim DataHoraFimPrev As Date
                        Dim DifTempoPrev As System.TimeSpan
                        ' The end is the start plus TDMPrevisto hours, rounded up to a whole
                        ' minute. Start 10:00 with 2.26 hours is 135.6 minutes, ceiling 136, so
                        ' the end is 12:16. An end past midnight moves DataProgFim to the next
                        ' day. The date part is formatted with DateFormat and the hour with HH:mm.
                        DataHoraFimPrev = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(TDMPrevisto.Text)
                        DifTempoPrev = DataHoraFimPrev - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                        DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(DifTempoPrev.TotalMinutes)).ToString(DateFormat)
                        HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(DifTempoPrev.TotalMinutes)).ToString("HH:mm")
                    Catch ex As Exception
                        'Só para evitar que isto bloquei o funcionamento do programa
                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records DscNota's name in TBNotas.Tag whenever the note text gains focus.
    ''' </summary>
    Private Sub DscNota_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DscNota.GotFocus
        TBNotas.Tag = DscNota.Name
    End Sub

    ''' <summary>
    ''' Edits count only while DscNota has focus, so text written into it while unfocused neither
    ''' enables Aplicar nor changes a note.
    ''' </summary>
    Private Sub DscNota_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DscNota.TextChanged
        If Alterar And DscNota.Focused Then
            Aplicar.Enabled = True
            ' A non-zero count converts to True, so this runs only with a selected row. The text
            ' is copied into the NotasOT entry whose CodIntNota equals that row's Tag.
            If LVNotas.SelectedItems.Count Then
                Dim tmpNT As Nota = NotasOT.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                If tmpNT IsNot Nothing Then tmpNT.TxtNota = DscNota.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Base access depends on Modulo: "PAR003" for "Parque", otherwise "MAN001". Emitir.Tag then
    ''' picks the action. "PR" needs MAN006 and checks dates with "EM" before EmitirOT. "EM" needs
    ''' MAN007 and checks with "TM" before TerminarOT. Any other Tag does nothing. AndAlso makes
    ''' VerificarDatasExecucao run only after ValidarDados succeeds.
    ''' </summary>
    Private Sub Emitir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Emitir.Click
        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Emitir.Tag = "PR" AndAlso VerificarAcesso(Utilizador, "MAN006", True) Then
                If ValidarDados(True) AndAlso VerificarDatasExecucao("EM") Then EmitirOT()
            ElseIf Emitir.Tag = "EM" AndAlso VerificarAcesso(Utilizador, "MAN007", True) Then
                If ValidarDados(True) AndAlso VerificarDatasExecucao("TM") Then TerminarOT()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each AndAlso stops at the first failing check, so validation and the "TM" date check run
    ''' only for a user who passes both access codes.
    ''' </summary>
    Private Sub Encerrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Encerrar.Click
        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) AndAlso
            VerificarAcesso(Utilizador, "MAN011", True) AndAlso
            ValidarDados(True) AndAlso VerificarDatasExecucao("TM") Then
            EncerrarOT()
        End If
    End Sub
    ''' <summary>
    ''' The selector follows Interno or Externo, matching how CodEspecialidade_LostFocus reads the
    ''' code. With neither checked, only the focus moves.
    ''' </summary>
    Private Sub Especialidade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Especialidade.Click
        If Interno.Checked Then
            SeleccionarEspecialidade()
        ElseIf Externo.Checked Then
            SeleccionarFornecedor()
        End If
        CodEspecialidade.Focus()
    End Sub
    ''' <summary>
    ''' Acts on whichever documents list has focus, LVPDocumentos or LVRDocumentos; if neither has
    ''' focus, nothing is deleted. When Me.Tag starts with "Abrir", MAN014 is also required. Me.Tag
    ''' must be set, since ToString is called on it.
    ''' </summary>
    Private Sub ExcluirDoc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirDoc.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then

            If LVPDocumentos.Focused Then
                'Apagar da lista de documentos a documentação prevista (actuallista)
                If Me.Tag.ToString.StartsWith("Abrir") Then
                    If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPrvDocumento()
                Else
                    ExcluirPrvDocumento()
                End If
            ElseIf LVRDocumentos.Focused Then
                'apagar da lista de documentos a documentação de registo (RegLista)
                If Me.Tag.ToString.StartsWith("Abrir") Then
                    If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirRegDocumento()
                Else
                    ExcluirRegDocumento()
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Asks for confirmation, then removes the selected note. A note with a negative CodIntNota is
    ''' dropped from NotasOT. Any other note stays in NotasOT with CodIntNota set to 0, while its
    ''' row still leaves the list.
    ''' </summary>
    Private Sub ExcluirNota_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirNota.Click, CMNotasExcluir.Click
        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            With LVNotas
                If .SelectedItems.Count Then
                    If MsgBox(LoadString("F4331"), vbYesNo + vbQuestion + vbDefaultButton2, LoadString("F0020")) = vbYes Then
                        Dim tmpNT As Nota = NotasOT.FirstOrDefault(Function(X) X.CodIntNota = .SelectedItems(0).Tag)
                        If tmpNT IsNot Nothing Then
                            If tmpNT.CodIntNota < 0 Then
                                NotasOT.Remove(tmpNT)
                            Else
                                tmpNT.CodIntNota = 0
                            End If
                            ' Selection moves to the row now at the deleted index, or to the new
                            ' last row. Deleting index 4 of 5 rows leaves 4 rows, so Ind becomes
                            ' 3; deleting index 1 selects the row that moved up into slot 1.
                            Dim Ind As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(Ind)
                            If Not .Items.Count = 0 Then
                                If Not .Items.Count > Ind Then
                                    Ind = .Items.Count - 1
                                End If
                                .Items.Item(Ind).Selected = True
                                .Items.Item(Ind).Focused = True
                            End If
                            RedimListView(LVNotas)
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    ' Shown when Excluir is pressed with no note selected.
                    MsgBox(LoadString("F4328"), vbInformation, LoadString("F0020"))
                End If
            End With
        End If
    End Sub


    ''' <summary>
    ''' This pattern is shared by the delete handlers below: base access chosen by Modulo, plus
    ''' MAN014 when the form Tag starts with "Abrir".
    ''' </summary>
    Private Sub ExcluirPDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirPDocumento.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPrvDocumento()
            Else
                ExcluirPrvDocumento()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike the others, this handler checks MAN003 instead of the Modulo-based code, while still
    ''' adding MAN014 for "Abrir".
    ''' </summary>
    Private Sub ExcluirPedido_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirPedido.Click, ExcluirPedidoMenuItem.Click
        If VerificarAcesso(Utilizador, "MAN003", True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPedidos()
            Else
                ExcluirPedidos()
            End If
        End If
    End Sub

    Private Sub ExcluirPFerramentas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirPFerramentas.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPrvFerramenta()
            Else
                ExcluirPrvFerramenta()
            End If
        End If

    End Sub
    Private Sub ExcluirPMaoObra_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirPMaoObra.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then

            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPrvMaoObra()
            Else
                ExcluirPrvMaoObra()
            End If
        End If

    End Sub

    Private Sub ExcluirPMateriais_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirPMateriais.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPrvMaterial()
            Else
                ExcluirPrvMaterial()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by the context-menu item and the button, with the same access rules.
    ''' </summary>
    Private Sub ExcluirPontoLeitura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMLeiturasExcluir.Click, ExcluirPontoLeitura.Click
        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then

            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then
                    ExcluirRegPontoLeitura()
                End If
            Else
                ExcluirRegPontoLeitura()
            End If

        End If
    End Sub
    Private Sub ExcluirPOutros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirPOutros.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirPrvOutros()
            Else
                ExcluirPrvOutros()
            End If
        End If


    End Sub

    Private Sub ExcluirPreparacao_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMPreparacoesExcluir.Click, ExcluirPreparacao.Click
        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirRegPrep()
            Else
                ExcluirRegPrep()
            End If
        End If
    End Sub

    Private Sub ExcluirRDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirRDocumento.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Utilizador, "MAN014", True) Then ExcluirRegDocumento()
            Else
                ExcluirRegDocumento()
            End If
        End If

    End Sub

    ''' <summary>
    ''' ExcluirRegFerramenta, ExcluirRegMaoObra, ExcluirRegMaterial and ExcluirRegOutros need only
    ''' the base access, with no MAN014 check even when the form Tag starts with "Abrir", unlike
    ''' ExcluirRegDocumento.
    ''' </summary>
    Private Sub ExcluirRFerramentas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirRFerramentas.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            ExcluirRegFerramenta()
        End If

    End Sub

    Private Sub ExcluirRMaoObra_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirRMaoObra.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            ExcluirRegMaoObra()
        End If

    End Sub

    Private Sub ExcluirRMateriais_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirRMateriais.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            ExcluirRegMaterial()
        End If

    End Sub

    Private Sub ExcluirROutros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExcluirROutros.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) Then
            ExcluirRegOutros()
        End If


    End Sub

    ''' <summary>
    ''' Shared by Interno and Externo. VerificarEquipaExecucao runs on every change, even while
    ''' Alterar is False, whereas Aplicar is enabled only when Alterar is True.
    ''' </summary>
    Private Sub Externo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Interno.CheckedChanged, Externo.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
        VerificarEquipaExecucao()
    End Sub
    ''' <summary>
    ''' Invoicing needs both the Modulo-based code and MAN016.
    ''' </summary>
    Private Sub Factura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Factura.Click

        If VerificarAcesso(Utilizador, If(Modulo = "Parque", "PAR003", "MAN001"), True) AndAlso VerificarAcesso(Utilizador, "MAN016", True) Then
            FacturaOT()
        End If


    End Sub

    Private Sub FMP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FMP.Click
        SeleccionarFMP()
        CodFMP.Focus()
    End Sub

    ''' <summary>
    ''' Same pair as DataFim_LostFocus, in the same order, so changing either the end date or the
    ''' end hour refreshes the suggestion.
    ''' </summary>
    Private Sub HoraFim_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles HoraFim.LostFocus

        VerificarDataFimAlterada()

        CalcularRegFuncionamentoSug()

    End Sub

    Private Sub HoraInicio_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles HoraInicio.LostFocus
        VerificarDataInicioAlterada()
    End Sub

    ''' <summary>
    ''' Mirrors DataInicio_DateValueChanged, so a start change made through either the date or the
    ''' hour recomputes the limit when EstadoOT.Tag is "EM".
    ''' </summary>
    Private Sub HoraInicio_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HoraInicio.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If EstadoOT.Tag = "EM" Then CalcularDataLimite()
        End If
    End Sub

    ''' <summary>
    ''' HoraProgFimAlterada is set only when the user types in HoraProgFim itself, which requires
    ''' the form to be visible and HoraProgFim to be the active control. Values written into it by
    ''' HoraProgramado_LostFocus or DataProgramado_LostFocus while another control is active
    ''' therefore do not set the flag.
    ''' </summary>
    Private Sub HoraProgFim_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HoraProgFim.TextChanged
        'variável 'HoraProgFimAlterada' que impede a RegOT.HoraProgramado_LostFocus(...) de sobrescrever a Data Fim
        If Alterar AndAlso (Me.Visible And Me.ActiveControl IsNot Nothing) AndAlso Me.ActiveControl.Equals(HoraProgFim) Then
            Me.Aplicar.Enabled = True
            Me.HoraProgFimAlterada = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the programmed end from DataProgramado, HoraProgramado and TDMPrevisto with the
    ''' same minute rounding as DataProgramado_LostFocus. Unlike that handler, it overwrites an
    ''' existing end. It stops once HoraProgFimAlterada is True, so an end hour the user typed
    ''' survives later changes to the start hour.
    ''' </summary>
    Private Sub HoraProgramado_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles HoraProgramado.LostFocus

        If Alterar And Not HoraProgFimAlterada AndAlso (IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) And IsNumeric(TDMPrevisto.Text)) Then
            Try
                Dim DataHoraFimPrev As Date
                Dim DifTempoPrev As System.TimeSpan
                ' For example, 14:00 with TDMPrevisto 0.5 gives 30 minutes and an end of 14:30,
                ' while 1.01 hours is 60.6 minutes, rounded up to 61, giving 15:01.
                DataHoraFimPrev = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(TDMPrevisto.Text)
                DifTempoPrev = DataHoraFimPrev - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(DifTempoPrev.TotalMinutes)).ToString(DateFormat)
                HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(DifTempoPrev.TotalMinutes)).ToString("HH:mm")
            Catch ex As Exception
                'Só para evitar que isto bloquei o funcionamento do programa
            End Try
        End If

    End Sub

End Class
