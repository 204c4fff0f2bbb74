' These handlers belong to the RegOT form and serve one OT record at a time. Some restore focus
' and some format the numeric duration fields. Some derive the scheduled end from a planned
' duration, and some open child dialogs. Each tab-like container's Tag holds the Name of the
' control that last had focus, and the splitter and tab handlers read it to put focus back there.
' Edits count only while Alterar is set. After a child dialog closes, RegAlterado is checked,
' Aplicar is enabled if it is set, and then the flag is cleared. The AbrirOT* entry points set
' FichaOT.CodOT from their source list and then call LerOT.
Imports BrightIdeasSoftware
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegOT
    Inherits Form

    Private Sub Rotaveis_Click(sender As Object, e As EventArgs) Handles Rotaveis.Click
        ' AndAlso short-circuits, so PAR019 is checked only when PAR001 has passed. The dialog
        ' opens only when both checks pass, and it gets the object code from CodObjecto.Tag and
        ' the current OT code.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR001", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR019", True) Then
            With New RegRotaveis
                .CodObjeto = CodObjecto.Tag
                .CodOT = FichaOT.CodOT
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs after the splitter is moved, because the drag takes focus away. If TBNotas.Tag names
    ''' neither known control, or is empty, focus falls back to LVNotas.
    ''' </summary>
    Private Sub SCNotas_MouseUp(sender As Object, e As MouseEventArgs) Handles SCNotas.MouseUp
        If TBNotas.Tag = LVNotas.Name Then
            LVNotas.Select()
            LVNotas.Focus()
        ElseIf TBNotas.Tag = DscNota.Name Then
            DscNota.Focus()
            DscNota.Select()
        Else
            LVNotas.Select()
            LVNotas.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the notes splitter: focus goes back to the control named in
    ''' TBPedidos.Tag, and any other value falls back to LVPedidos.
    ''' </summary>
    Private Sub SCPedidos_MouseUp(sender As Object, e As MouseEventArgs) Handles SCPedidos.MouseUp
        If TBPedidos.Tag = LVPedidos.Name Then
            LVPedidos.Select()
            LVPedidos.Focus()
        ElseIf TBPedidos.Tag = ObsPedidos.Name Then
            ObsPedidos.Select()
            ObsPedidos.Focus()
        Else
            LVPedidos.Select()
            LVPedidos.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Three controls can be restored here. Any unrecognised Tag value falls back to the list.
    ''' </summary>
    Private Sub SCPreparacoes_MouseUp(sender As Object, e As MouseEventArgs) Handles SCPreparacoes.MouseUp
        If TBPreparacoes.Tag = LVPreparacoes.Name Then
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        ElseIf TBPreparacoes.Tag = TrfPreparacoes.Name Then
            TrfPreparacoes.Select()
            TrfPreparacoes.Focus()
        ElseIf TBPreparacoes.Tag = ObsPreparacoes.Name Then
            ObsPreparacoes.Select()
            ObsPreparacoes.Focus()
        Else
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        End If
    End Sub

    ''' <summary>
    ''' This handler reads TBPreparacoes.Tag, but its fallback is ObsPreparacoes rather than the
    ''' list. A Tag holding LVPreparacoes's name therefore also lands on the observations box.
    ''' </summary>
    Private Sub SCTarefas_MouseUp(sender As Object, e As MouseEventArgs) Handles SCTarefas.MouseUp
        If TBPreparacoes.Tag = TrfPreparacoes.Name Then
            TrfPreparacoes.Select()
            TrfPreparacoes.Focus()
        ElseIf TBPreparacoes.Tag = ObsPreparacoes.Name Then
            ObsPreparacoes.Select()
            ObsPreparacoes.Focus()
        Else
            ObsPreparacoes.Select()
            ObsPreparacoes.Focus()
        End If
    End Sub

    Private Sub Sintoma_Click(sender As Object, e As EventArgs) Handles Sintoma.Click
        SeleccionarSintoma()
        CodSintoma.Focus()
    End Sub

    Private Sub Sistema_Click(sender As Object, e As EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CodSistema.Focus()
    End Sub

    ''' <summary>
    ''' Each tab index listed here restores the last-focused control of that tab. Indices not
    ''' listed, such as 0, 1, 3, 4 and 9, leave focus alone. For tabs 6, 7, 8, 11 and 12 there is no
    ''' fallback, so if the Tag names neither list, nothing gets focus.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        If TB1.SelectedIndex = 2 Then
            If TBPedidos.Tag = LVPedidos.Name Then
                LVPedidos.Select()
                LVPedidos.Focus()
            ElseIf TBPedidos.Tag = ObsPedidos.Name Then
                ObsPedidos.Select()
                ObsPedidos.Focus()
            Else
                LVPedidos.Select()
                LVPedidos.Focus()
            End If
        ElseIf TB1.SelectedIndex = 5 Then
            If TBPreparacoes.Tag = LVPreparacoes.Name Then
                LVPreparacoes.Focus()
                LVPreparacoes.Select()
            ElseIf TBPreparacoes.Tag = TrfPreparacoes.Name Then
                TrfPreparacoes.Focus()
                TrfPreparacoes.Select()
            ElseIf TBPreparacoes.Tag = ObsPreparacoes.Name Then
                ObsPreparacoes.Select()
                ObsPreparacoes.Focus()
            Else
                LVPreparacoes.Focus()
                LVPreparacoes.Select()
            End If
        ElseIf TB1.SelectedIndex = 6 Then
            If TBMaoObra.Tag = LVPMaoObra.Name Then
                LVPMaoObra.Focus()
                LVPMaoObra.Select()
            ElseIf TBMaoObra.Tag = LVRMaoObra.Name Then
                LVRMaoObra.Focus()
                LVRMaoObra.Select()
            End If
        ElseIf TB1.SelectedIndex = 7 Then
            If TBMateriais.Tag = LVPMateriais.Name Then
                LVPMateriais.Focus()
                LVPMateriais.Select()
            ElseIf TBMateriais.Tag = LVRMateriais.Name Then
                LVRMateriais.Focus()
                LVRMateriais.Select()
            End If
        ElseIf TB1.SelectedIndex = 8 Then
            If TBOutros.Tag = LVPOutros.Name Then
                LVPOutros.Focus()
                LVPOutros.Select()
            ElseIf TBOutros.Tag = LVROutros.Name Then
                LVROutros.Focus()
                LVROutros.Select()
            End If
        ElseIf TB1.SelectedIndex = 10 Then
            LVPontosLeitura.Focus()
            LVPontosLeitura.Select()
        ElseIf TB1.SelectedIndex = 11 Then
            If TBFerramentas.Tag = LVPFerramentas.Name Then
                LVPFerramentas.Focus()
                LVPFerramentas.Select()
            ElseIf TBFerramentas.Tag = LVRFerramentas.Name Then
                LVRFerramentas.Focus()
                LVRFerramentas.Select()
            End If
        ElseIf TB1.SelectedIndex = 12 Then
            If TBDocumentos.Tag = LVPDocumentos.Name Then
                LVPDocumentos.Focus()
                LVPDocumentos.Select()
            ElseIf TBDocumentos.Tag = LVRDocumentos.Name Then
                LVRDocumentos.Focus()
                LVRDocumentos.Select()
            End If
        ElseIf TB1.SelectedIndex = 13 Then
            If TBNotas.Tag = LVNotas.Name Then
                LVNotas.Select()
                LVNotas.Focus()
            ElseIf TBNotas.Tag = DscNota.Name Then
                DscNota.Focus()
                DscNota.Select()
            Else
                LVNotas.Select()
                LVNotas.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both code boxes share this handler. A change made while Alterar is false, such as while the
    ''' record loads, neither enables Aplicar nor refreshes the title.
    ''' </summary>
    Private Sub TBCodOT1_TextChanged(sender As Object, e As EventArgs) Handles TBCodOT1.TextChanged, TBCodOT2.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If OTParam.TituloOT Then ActualizarTitulo()
        End If
    End Sub

    Private Sub TDE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDE.KeyPress, TDM.KeyPress, TDR.KeyPress, PDI.KeyPress
        ' The character returned by ValidarNumero replaces the typed one, so the filtering rules
        ' live entirely in that function.
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' TDM.Tag keeps the last accepted numeric value, so the unit labels are reset only when the
    ''' number really changes.
    ''' </summary>
    Private Sub TDM_LostFocus(sender As Object, e As EventArgs) Handles TDM.LostFocus
        If IsNumeric(TDM.Text) Then
            ' The string is compared with the Double in Tag as numbers. For example, text "2"
            ' against Tag 2.0 counts as equal, and only reformatting happens.
            If TDM.Text <> CDbl(TDM.Tag) Then
                TDM.Tag = CDbl(TDM.Text)
                TDM.Text = CDbl(TDM.Text).ToDecimal
                LBTDMH.Text = "H"
                LBRTDM.Tag = "M"
                LBRTDM.Text = LoadString("F1006")
            Else
                TDM.Text = CDbl(TDM.Text).ToDecimal
            End If
        Else
            ' For non-numeric text the status label is cleared. Only empty text becomes a
            ' formatted 0; other invalid text is left as typed.
            LBRTDM.Tag = ""
            LBRTDM.Text = ""
            If TDM.Text = "" Then TDM.Text = CDbl(0).ToDecimal
        End If
    End Sub

    Private Sub TDMPrevisto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDMPrevisto.KeyPress, Registos.KeyPress, Calendario.KeyPress
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Empty text becomes 0. Numeric text is reformatted and may recalculate the scheduled end.
    ''' Non-numeric text is left untouched.
    ''' </summary>
    Private Sub TDMPrevisto_LostFocus(sender As Object, e As EventArgs) Handles TDMPrevisto.LostFocus
        If TDMPrevisto.Text = "" Then
            TDMPrevisto.Text = CDbl(0).ToDecimal
        ElseIf IsNumeric(TDMPrevisto.Text) Then
            TDMPrevisto.Text = CDbl(TDMPrevisto.Text).ToDecimal
            ' The end is recalculated only while editing, only if the end time has not been
            ' changed by hand (HoraProgFimAlterada), and only if the start date plus time parses
            ' as a date.
            If Alterar And Not HoraProgFimAlterada AndAlso IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                Try
                    Dim tspDuracao As TimeSpan
                    ' The hours are taken from the already reformatted text. Subtracting start
                    ' from start plus hours gives a TimeSpan, so the duration can be read in
                    ' minutes.
                    tspDuracao = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddHours(TDMPrevisto.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                    ' Minutes are rounded up to a whole minute. For example, a start of 08:00 and
                    ' 1.51 h gives 90.6 min, which rounds to 91, so the end is 09:31. The date
                    ' uses Propriedades.DateFormat and the time uses "HH:mm".
                    DataProgFim.DateValue = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(tspDuracao.TotalMinutes)).ToString(Propriedades.DateFormat)
                    HoraProgFim.Text = CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).AddMinutes(Math.Ceiling(tspDuracao.TotalMinutes)).ToString("HH:mm")
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors TDM_LostFocus for TDR and its labels. Tag keeps the last accepted value, and empty
    ''' text becomes a formatted 0.
    ''' </summary>
    Private Sub TDR_LostFocus(sender As Object, e As EventArgs) Handles TDR.LostFocus
        If IsNumeric(TDR.Text) Then
            If TDR.Text <> CDbl(TDR.Tag) Then
                TDR.Tag = CDbl(TDR.Text)
                TDR.Text = CDbl(TDR.Text).ToDecimal
                LBTDRH.Text = "H"
                LBRTDR.Tag = "M"
                LBRTDR.Text = LoadString("F1006")
            Else
                TDR.Text = CDbl(TDR.Text).ToDecimal
            End If
        Else
            LBRTDR.Tag = ""
            LBRTDR.Text = ""
            If TDR.Text = "" Then TDR.Text = CDbl(0).ToDecimal
        End If
    End Sub

    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click
        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()
    End Sub

    ''' <summary>
    ''' The selector depends on the OT state code in EstadoOT.Tag: "EM" opens one selector and "NR"
    ''' the other. Any other state opens nothing, but focus still moves to CodTrabPendente.
    ''' </summary>
    Private Sub TrabPendente_Click(sender As Object, e As EventArgs) Handles TrabPendente.Click
        If EstadoOT.Tag = "EM" Then
            SeleccionarTrabPendente()
        ElseIf EstadoOT.Tag = "NR" Then
            SeleccionarMotRepro()
        End If
        CodTrabPendente.Focus()
    End Sub

    Private Sub TrfPreparacoes_GotFocus(sender As Object, e As EventArgs) Handles TrfPreparacoes.GotFocus
        ' Records this control as the last focused one in its tab, for the splitter and tab-change
        ' handlers to restore.
        TBPreparacoes.Tag = TrfPreparacoes.Name
    End Sub

    Private Sub TrfPreparacoes_TextChanged(sender As Object, e As EventArgs) Handles TrfPreparacoes.TextChanged
        ' The Focused check means that text set by code, such as when a row is selected, neither
        ' enables Aplicar nor overwrites the stored text. Only typing does.
        If Alterar And TrfPreparacoes.Focused Then
            Aplicar.Enabled = True
            If LVPreparacoes.SelectedItems.Count <> 0 Then
                ' The task is matched by CodIntPrep against the selected row's Tag. FirstOrDefault
                ' yields Nothing when no task matches, and the edit is then dropped.
                Dim tprNovo = (From X As TarefasPrep In TrfPrep
                               Where X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag).FirstOrDefault
                If tprNovo IsNot Nothing Then
                    ' Idioma picks which language field receives the text, for values 0 to 20. Any
                    ' other value writes the PT field. Empty text is stored as ChrW(31) instead of
                    ' an empty string.
                    If Idioma = 0 Then
                        tprNovo.TxtPlnManEN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 1 Then
                        tprNovo.TxtPlnManES = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 2 Then
                        tprNovo.TxtPlnManPT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 3 Then
                        tprNovo.TxtPlnManRO = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 4 Then
                        tprNovo.TxtPlnManFR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 5 Then
                        tprNovo.TxtPlnManBR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 6 Then
                        tprNovo.TxtPlnManRU = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 7 Then
                        tprNovo.TxtPlnManVN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 8 Then
                        tprNovo.TxtPlnManIT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 9 Then
                        tprNovo.TxtPlnManCZ = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 10 Then
                        tprNovo.TxtPlnManPL = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 11 Then
                        tprNovo.TxtPlnManNO = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 12 Then
                        tprNovo.TxtPlnManTH = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 13 Then
                        tprNovo.TxtPlnManDE = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 14 Then
                        tprNovo.TxtPlnManCN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 15 Then
                        tprNovo.TxtPlnManSA = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 16 Then
                        tprNovo.TxtPlnManNL = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 17 Then
                        tprNovo.TxtPlnManHU = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 18 Then
                        tprNovo.TxtPlnManHR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 19 Then
                        tprNovo.TxtPlnManBA = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    ElseIf Idioma = 20 Then
                        tprNovo.TxtPlnManSR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    Else
                        tprNovo.TxtPlnManPT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), ChrW(31), TrfPreparacoes.Text)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub UndCalendario_SelectedValueChanged(sender As Object, e As EventArgs) Handles UndCalendario.SelectedValueChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' Dates are recalculated only when the form was opened through one of these three open
            ' modes. Other modes just enable Aplicar.
            If Me.Tag = "AbrirOT" Or Me.Tag = "AbrirOTCalendário" Or Me.Tag = "AbrirOTPedido" Then CalcularDatasOT()
        End If
    End Sub

    Private Sub VerDoc_Click(sender As Object, e As EventArgs) Handles VerDoc.Click, VerPDocumento.Click
        VerPrevDocumento()
    End Sub

    ''' <summary>
    ''' Requires a selected row, since SelectedItems(0) is read directly. Reg is zero-based, so the
    ''' third of 10 rows shows "3 / 10". For modules other than Parque and Trabalhos, CodOT is left
    ''' unchanged, but LerOT still runs.
    ''' </summary>
    Public Sub AbrirOT()
        If Principal.Modulo = "Parque" Then
            With OT.ListView
                Reg = .SelectedItems(0).Index
                TotalReg = .Items.Count
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                ' In Parque the OT code is read from the second column of the selected row.
                FichaOT.CodOT = .SelectedItems(0).SubItems(1).Text
            End With
        ElseIf Principal.Modulo = "Trabalhos" Then
            With Principal.ListViewObj
                ' In Trabalhos the position is the row's display order, not its underlying index,
                ' so the counter follows the sorted view. The code comes from the bound object
                ' rather than from a column.
                Reg = .GetDisplayOrderOfItemIndex(.SelectedItems(0).Index)
                TotalReg = .Items.Count
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                FichaOT.CodOT = CType(.SelectedObjects(0), PrincipalOTObjListView).Codigo
            End With
        End If
        LerOT()
    End Sub

    Public Sub AbrirOTCalendario()
        ' Unlike the list-based openers, this one leaves Reg, TotalReg and the counter untouched.
        ' The code comes from the selected calendar item's Tag.
        FichaOT.CodOT = CStr(PlanGrafico.SelectedItem.Tag)
        LerOT()
    End Sub

    Public Sub AbrirOTContrato()
        ' Same pattern as AbrirOT: the position and total come from the contract form's list, and
        ' the code comes from the row's Tag.
        With Mww5G.RegContrato.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            FichaOT.CodOT = .SelectedItems(0).Tag
        End With
        LerOT()
    End Sub

    Public Sub AbrirOTNota()
        ' The required permission depends on the module: PAR003 in Parque and MAN001 otherwise.
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then
            Dim frmNota As New RegNota With {.Tag = "AbrirOT"}
            ' Aplicar is enabled only when the note dialog returns OK and the flag is set. The
            ' flag is cleared only in that case.
            If frmNota.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso RegAlterado Then
                Aplicar.Enabled = True
                RegAlterado = False
            End If
        End If
    End Sub

    Public Sub AbrirOTPedido()
        ' Here the code is the first column's text of the selected row, not its Tag.
        With EstadoPedido.LVOT1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            FichaOT.CodOT = .SelectedItems(0).Text
        End With
        LerOT()
    End Sub

    Public Sub AbrirOTProjecto()
        ' Same as AbrirOTContrato, but it reads the project form's list.
        With RegProjecto.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            FichaOT.CodOT = .SelectedItems(0).Tag
        End With
        LerOT()
    End Sub

    Public Sub AbrirPedidos()
        ' Focus goes back to the requests list whether the dialog was opened or the no-selection
        ' message was shown.
        If LVPedidos.SelectedItems.Count <> 0 Then
            Dim ep As New EstadoPedido With {.Tag = "AbrirPedidoOT"}
            ep.ShowDialog()
        Else
            MsgBox(LoadString("F1674"), vbInformation, LoadString("F0020"))
        End If
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

    Public Sub AbrirPrvDocumento()
        If LVPDocumentos.SelectedItems.Count <> 0 Then
            ' The access code passed on is MAN014 when the form's Tag starts with "Abrir" and
            ' MAN024 otherwise. A gray row marks the document as locked.
            Dim frmDoc As New RegURLDoc With {.Tag = "AbrirOT", .CodOT = CodOT.Tag, .CodRegisto = CInt(LVPDocumentos.SelectedItems(0).Tag),
                                              .Acesso = If(Me.Tag.ToString.StartsWith("Abrir"), "MAN014", "MAN024"), .RegBloqueado = LVPDocumentos.SelectedItems(0).ForeColor = Color.Gray}
            frmDoc.ShowDialog()
            ' Unlike the tool dialog, Aplicar is enabled here without checking Alterar.
            If RegAlterado Then
                Aplicar.Enabled = True
                RegAlterado = False
            End If
        Else
            MsgBox(LoadString("F0664"), vbInformation, LoadString("F0020"))
        End If
        LVPDocumentos.Select()
        LVPDocumentos.Focus()
    End Sub

    Public Sub AbrirPrvFerramenta()
        If LVPFerramentas.SelectedItems.Count <> 0 Then
            ' The dialog receives the OT code and state before its lock flag is decided.
            With New RegFMPFerramenta With {.Tag = "AbrirOTFerramenta"}
                .OT.CodOT = FichaOT.CodOT
                .OT.EstadoOT = EstadoOT.Tag
                ' Lock rules, checked in order: a gray row is locked, and an OT in state "HI" is
                ' locked. In an "Abrir" mode the row is locked unless the user holds MAN014,
                ' checked with False as the last argument. In every other case the row is
                ' unlocked.
                If LVPFerramentas.SelectedItems(0).ForeColor = Color.Gray Then
                    .RegBloqueado = True
                Else
                    If EstadoOT.Tag = "HI" Then
                        .RegBloqueado = True
                    Else
                        If Me.Tag.ToString.StartsWith("Abrir") Then
                            .RegBloqueado = Not Funções.VerificarAcesso(Principal.Utilizador, "MAN014", False)
                        Else
                            .RegBloqueado = False
                        End If
                    End If
                End If
                .ShowDialog()
                If RegAlterado Then
                    ' The flag is cleared even when Alterar is false, but Aplicar is enabled only
                    ' while editing.
                    If Alterar Then Aplicar.Enabled = True
                    RegAlterado = False
                End If
            End With
        Else
            ' Shown when no planned tool row is selected. Focus returns to the tools list in both
            ' branches.
            MsgBox(LoadString("F4220"), vbInformation, LoadString("F0020"))
        End If
        LVPFerramentas.Select()
        LVPFerramentas.Focus()
    End Sub
End Class
