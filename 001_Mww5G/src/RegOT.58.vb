' Validates the work-order entry form before it is saved. Checks run in a fixed order, and the
' first failing check stops the run: it switches the TB1 tab page to the page holding the
' offending control, shows a message from LoadString, focuses that control and returns False. The
' checks rely on state set elsewhere on the form. The form's Tag holds the mode, the control Tags
' hold the values originally loaded, EstadoOT.Tag holds a state code, and the OTParam, FichaOT and
' Reg* objects hold settings and loaded records. One database query, against Calibra, rejects a
' duplicate order code when the type or code has changed.
Imports GalteTra.Funções
Imports Mww5G.Propriedades
Imports WinCtrl
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every applicable check passes. The order of the blocks decides which
    ''' message the user sees first. ValidarRegHH only gates the two labour-record checks at the
    ''' end; passing False skips both.
    ''' </summary>
    Public Function ValidarDados(ByVal ValidarRegHH As Boolean) As Boolean
        Dim strCom As String
        Dim TipoOTModificado As Boolean = False
        Dim Data As Date = Nothing
        Dim RegFimPrev As Double = 0
        ' Type and code are only demanded when the form Tag starts with "Incluir" or equals
        ' "RepetirOT"; in any other mode these two checks are skipped. The non-short-circuit Or
        ' evaluates both comparisons.
        If Tag.ToString.StartsWith("Incluir") Or Tag = "RepetirOT" Then
            ' The type combo is required only when OTParam.PrefixoOT is set. SelectedIndex -1
            ' means no list item is selected.
            If OTParam.PrefixoOT AndAlso CBCodTipoOT.SelectedIndex = -1 Then
                MsgBox(LoadString("F3054"), MsgBoxStyle.Information, LoadString("F0020"))
                CBCodTipoOT.Focus()
                Return False
            End If
            If String.IsNullOrEmpty(CodOT.Text.Trim) Then
                MsgBox(LoadString("F1018"), MsgBoxStyle.Information, LoadString("F0020"))
                CodOT.Focus()
                Return False
            End If
        End If
        ' The Tags keep the values that were loaded, so any difference from the current text marks
        ' the code as changed. CodOT.Tag holds the full code, prefixed when a type exists. For
        ' example, type "PM" with code "0012" is compared against "PM-0012", and with no type just
        ' against "0012".
        If CBCodTipoOT.Tag <> CBCodTipoOT.Text Then
            TipoOTModificado = True
        Else
            If Not String.IsNullOrEmpty(CBCodTipoOT.Text) Then
                If CodOT.Tag <> CBCodTipoOT.Text & "-" & CodOT.Text Then TipoOTModificado = True
            Else
                If CodOT.Tag <> CodOT.Text Then TipoOTModificado = True
            End If
        End If
        ' The duplicate lookup runs only on a change, so an unchanged existing record is never
        ' reported as a duplicate of itself.
        If TipoOTModificado Then
            ' With no type, the query matches rows whose CodTipClb is NULL or empty. The code is
            ' matched in the same prefixed form used for CodOT.Tag, with both values passed
            ' through FixString.
            strCom = "SELECT CodOrdClb FROM Calibra WHERE " & If(Not String.IsNullOrEmpty(CBCodTipoOT.Text), "CodTipClb = '" & FixString(CBCodTipoOT.Text) & "' ", "(CodTipClb IS NULL OR CodTipClb = '') ") & "AND CodOrdClb = '" & FixString(If(Not String.IsNullOrEmpty(CBCodTipoOT.Text), CBCodTipoOT.Text & "-", "") & CodOT.Text) & "'"
            ' A table holding at least one row means the code already exists, and the check fails.
            ' The Using block disposes the DataSet on both exits.
            Using ds As DataSet = BDSelect(strCom)
                If ds.Tables.Count <> 0 Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(LoadString("F1019"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodOT.Focus()
                        ds.Clear()
                        Return False
                    End If
                End If
                ds.Clear()
            End Using
        End If
        ' The description is required in every mode; text made only of whitespace counts as empty.
        If String.IsNullOrEmpty(DescricaoOT.Text.Trim) Then
            MsgBox(LoadString("F1020"), MsgBoxStyle.Information, LoadString("F0020"))
            DescricaoOT.Focus()
            Return False
        End If
        ' The object is required when its box is enabled and DestinoObrigatorio is 0, or when the
        ' contract box is enabled and a contract code is loaded. The placeholder "<-->" counts as
        ' empty. Because this is an If/ElseIf chain, only the first matching object or system
        ' failure is reported. The product value only chooses between two message keys.
        If ((CodObjecto.Enabled = True And OTParam.DestinoObrigatorio = 0) Or (Contrato.Enabled = True AndAlso Not String.IsNullOrEmpty(RegContrato.CodContrato))) AndAlso (String.IsNullOrEmpty(CodObjecto.Text.Trim) Or CodObjecto.Text.Trim = "<-->") Then
            ' The page is selected and DoEvents lets it be shown before the modal box appears, so
            ' that the following Focus lands on a visible control.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled = True And Not String.IsNullOrEmpty(CodObjecto.Tag) And RegObjecto.Activo = False Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodSistema.Enabled = True And OTParam.DestinoObrigatorio = 1 AndAlso (String.IsNullOrEmpty(CodSistema.Text.Trim) Or CodSistema.Text.Trim = "<-->") Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0312"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodSistema.Focus()
            Return False
        ElseIf CodSistema.Enabled = True And Not String.IsNullOrEmpty(CodSistema.Tag) And RegSistema.Inactivo Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F5009"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodSistema.Focus()
            Return False
        End If
        ' The Tag of CenCusto selects the message, "CenCusto" or "Cliente". Any other Tag value
        ' shows no message, yet still focuses the box and returns False.
        If CodCenCusto.Enabled = True Then
            If String.IsNullOrEmpty(CodCenCusto.Text.Trim) Or CodCenCusto.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                CodCenCusto.Focus()
                Return False
            ElseIf CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag) AndAlso RegCentroCusto.Inactivo Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If
        End If
        If CodTipoTrabalho.Enabled = True Then
            If String.IsNullOrEmpty(CodTipoTrabalho.Text.Trim) Or CodTipoTrabalho.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0360"), MsgBoxStyle.Information, LoadString("F0020"))
                CodTipoTrabalho.Focus()
                Return False
            End If
        End If
        ' For a systematic order, the object is checked on the loaded FichaOT record, not on the
        ' text box. The FMP must then be filled and its record active.
        If FichaOT.Sistematica Then
            If String.IsNullOrEmpty(FichaOT.CodObjecto) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, LoadString("F0020"))
                CodObjecto.Focus()
                Return False
            End If
            If CodFMP.Enabled = True Then
                If String.IsNullOrEmpty(CodFMP.Text.Trim) Or CodFMP.Text.Trim = "<-->" Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0429"), MsgBoxStyle.Information, LoadString("F0020"))
                    CodFMP.Focus()
                    Return False
                ElseIf Not RegFMP.Activo Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4483"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodFMP.Focus()
                    Return False
                End If
            End If
        End If
        ' OTParam.CodOT01AgregarValores chooses whether the combo or the free text box is checked.
        ' The message appends the label text minus its last character, so "Area:" becomes "Area".
        ' This requires the label to have at least one character, or Remove throws.
        If OTParam.CodOT01Obrigatorio Then
            If OTParam.CodOT01AgregarValores Then
                If String.IsNullOrEmpty(CBCodOT1.Text.Trim) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodOT1.Text.Remove(LBCodOT1.Text.Length - 1), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CBCodOT1.Focus()
                    Return False
                End If
            Else
                If String.IsNullOrEmpty(TBCodOT1.Text.Trim) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodOT1.Text.Remove(LBCodOT1.Text.Length - 1), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    TBCodOT1.Focus()
                    Return False
                End If
            End If
        End If
        ' This check mirrors the one above for the second custom code field, using the CodOT02
        ' parameters.
        If OTParam.CodOT02Obrigatorio Then
            If OTParam.CodOT02AgregarValores Then
                If String.IsNullOrEmpty(CBCodOT2.Text.Trim) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodOT2.Text.Remove(LBCodOT2.Text.Length - 1), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CBCodOT2.Focus()
                    Return False
                End If
            Else
                If String.IsNullOrEmpty(TBCodOT2.Text.Trim) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodOT2.Text.Remove(LBCodOT2.Text.Length - 1), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    TBCodOT2.Focus()
                    Return False
                End If
            End If
        End If
        ' When enabled, the planned duration must be filled and pass IsNumeric, which uses the
        ' current culture.
        If TDMPrevisto.Enabled Then
            If String.IsNullOrEmpty(TDMPrevisto.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1901"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                TDMPrevisto.Focus()
                Return False
            ElseIf Not IsNumeric(TDMPrevisto.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0693"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                TDMPrevisto.Focus()
                Return False
            End If
        End If
        ' Locking requires a numeric planned duration even when its box is disabled. The value
        ' must not be below CalcularOTMobHH(CodigoOT, -1). For example, 8 against a computed 10
        ' fails, while 10 passes. The message appends MobHHR.Text followed by " H).".
        If CBBloquear.Checked Then
            If Not IsNumeric(TDMPrevisto.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F0693"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CBBloquear.Focus()
                Return False
            ElseIf CDbl(TDMPrevisto.Text) < CalcularOTMobHH(CodigoOT, -1) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4082") & MobHHR.Text & " H).", MsgBoxStyle.Exclamation, LoadString("F0020"))
                CBBloquear.Focus()
                Return False
            End If
        End If
        ' For a systematic order in state "PR", at least one of Calendario and Registos must be
        ' filled. Each one that is filled must be numeric and not exactly zero, and a calendar
        ' value also needs a unit.
        If FichaOT.Sistematica And EstadoOT.Tag = "PR" Then
            If Calendario.Text.Trim = "" And Registos.Text.Trim = "" Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F1021"), MsgBoxStyle.Information, LoadString("F0020"))
                Calendario.Focus()
                Return False
            End If
            If Calendario.Text <> "" Then
                If Not IsNumeric(Calendario.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0695"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Calendario.Focus()
                    Return False
                ElseIf CDbl(Calendario.Text) = 0 Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0695"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Calendario.Focus()
                    Return False
                End If
                If UndCalendario.SelectedIndex = -1 Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0696"), MsgBoxStyle.Information, LoadString("F0020"))
                    UndCalendario.Focus()
                    Return False
                End If
            End If
            If Registos.Text <> "" Then
                If Not IsNumeric(Registos.Text) Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0697"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Registos.Focus()
                    Return False
                ElseIf CDbl(Registos.Text) = 0 Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F0697"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Registos.Focus()
                    Return False
                End If
            End If
        End If
        ' A loaded contract must have a true Estado and must pass VerificarObjetoContrato. The
        ' object itself was already required earlier in this case.
        If Contrato.Enabled AndAlso Not String.IsNullOrEmpty(RegContrato.CodContrato) Then
            If Not RegContrato.Estado Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(LoadString("F4383"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodContrato.Focus()
                Return False
            Else
                If Not VerificarObjetoContrato() Then
                    TB1.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F4384"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodContrato.Focus()
                    Return False
                End If
            End If
        End If
        ' The specialty is required only for internal orders in states "PR" or "EM". Because of
        ' the ElseIf, the responsible check runs only when the specialty check does not fire.
        If Interno.Checked And OTParam.EspecialidadeObrigatoria And (EstadoOT.Tag = "PR" Or EstadoOT.Tag = "EM") AndAlso (String.IsNullOrEmpty(CodEspecialidade.Text.Trim) Or CodEspecialidade.Text.Trim = "<-->") Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F0313"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodEspecialidade.Focus()
            Return False
        ElseIf OTParam.ResponsavelObrigatorio And (EstadoOT.Tag = "PR" Or EstadoOT.Tag = "EM") AndAlso (String.IsNullOrEmpty(CBResponsavel.Text.Trim) Or CBResponsavel.Text.Trim = "<-->") Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2095"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CBResponsavel.Focus()
            Return False
        End If
        ' In state "TM", the end date and time and then the partial reading are checked on tab 1.
        If EstadoOT.Tag = "TM" Then
            If DataFim.Enabled And HoraFim.Enabled Then
                ' DateValue is a string, and "" means no date was picked. The date and time
                ' strings are joined with a space and parsed with IsDate, then CDate, in the
                ' current culture.
                If DataFim.DateValue = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1022"), MsgBoxStyle.Information, LoadString("F0020"))
                    DataFim.Focus()
                    Return False
                ElseIf Not IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F0021"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataFim.Focus()
                    Return False
                ElseIf CDate(DataFim.DateValue & " " & HoraFim.Text) < CDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F0022"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataFim.Focus()
                    Return False
                End If
            End If
            If RegFimParcial.Enabled Then
                ' A reading is required only when the record has an object and Registos has text.
                ' A whitespace-only reading then fails here.
                If FichaOT.CodObjecto <> "" And Registos.Text <> "" AndAlso RegFimParcial.Text.Trim = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1023"), MsgBoxStyle.Information, LoadString("F0020"))
                    RegFimParcial.Focus()
                    Return False
                ElseIf RegFimParcial.Text <> "" Then
                    If Not IsNumeric(RegFimParcial.Text) Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F1024"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        RegFimParcial.Focus()
                        Return False
                    Else
                        ' VerificarRegFuncionamento returns a message string. Any non-empty result
                        ' is treated as failure and shown to the user exactly as returned.
                        Dim msg = Parque.VerificarRegFuncionamento(RegObjecto, CDate(DataFim.DateValue & " " & HoraFim.Text), RegFimTot.RegTotal, "")
                        If msg <> "" Then
                            TB1.SelectedIndex = 1
                            Application.DoEvents()
                            MsgBox(msg, MsgBoxStyle.Exclamation, LoadString("F0020"))
                            RegFimParcial.Focus()
                            Return False
                        End If
                        ' This applies only when the object has an initial-reading date. An end at
                        ' or before that date with a total above RegInicial is rejected. For
                        ' example, an initial reading of 1000 and a total of 1200 on that same
                        ' date fails.
                        If RegObjecto.DatRegInicial <> Nothing AndAlso (CDate(DataFim.DateValue & " " & HoraFim.Text) <= RegObjecto.DatRegInicial And RegFimTot.RegTotal > RegObjecto.RegInicial) Then
                            TB1.SelectedIndex = 1
                            Application.DoEvents()
                            MsgBox(LoadString("F2466") & " " & CStr(RegObjecto.RegInicial) & ".", MsgBoxStyle.Exclamation, LoadString("F0020"))
                            RegFimParcial.Focus()
                            Return False
                        End If
                        ' This is a plausibility question, not a hard stop. The limit is 4 × FMD ×
                        ' elapsed days + RegFimPrev, for example 4 × 10 × 3 + 0 = 120, so a total
                        ' of 150 asks the user. Answering No aborts; Yes continues. It is skipped
                        ' when FMD is 0.
                        If Data <> Nothing Then
                            If CDate(DataFim.DateValue & " " & HoraFim.Text) > Data Then
                                Dim difTempo As TimeSpan = CDate(DataFim.DateValue & " " & HoraFim.Text) - Data
                                If RegFimTot.RegTotal > (4 * RegObjecto.FMD * difTempo.TotalDays) + RegFimPrev And RegObjecto.FMD <> 0 Then
                                    TB1.SelectedIndex = 1
                                    Application.DoEvents()
                                    If MsgBox(LoadString(If(RegObjecto.CalcRegistos, "F0835", "F0836")) & Environment.NewLine & LoadString("F0837"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, LoadString("F0020")) = MsgBoxResult.No Then
                                        RegFimParcial.Focus()
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' TDM and TDR are optional; when filled they must pass IsNumeric.
        If TDM.Text <> "" Then
            If Not IsNumeric(TDM.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1025"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                TDM.Focus()
                Return False
            End If
        End If
        If TDR.Text <> "" Then
            If Not IsNumeric(TDR.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1026"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                TDR.Focus()
                Return False
            End If
        End If
        ' The organ, symptom and cause checks, all on tab 3, apply only when the box is enabled,
        ' the matching OTParam flag is set and the work type is not planned.
        If CodOrgao.Enabled = True And OTParam.OrgaoObrigatorio And Not RegTipoTrabalho.Planeado Then
            If String.IsNullOrEmpty(CodOrgao.Text.Trim) Or CodOrgao.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 3
                Application.DoEvents()
                MsgBox(LoadString("F1641"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodOrgao.Focus()
                Return False
            End If
        End If
        If CodSintoma.Enabled = True And OTParam.SintomaObrigatorio And Not RegTipoTrabalho.Planeado Then
            If String.IsNullOrEmpty(CodSintoma.Text.Trim) Or CodSintoma.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 3
                Application.DoEvents()
                MsgBox(LoadString("F1631"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodSintoma.Focus()
                Return False
            End If
        End If
        If CodCausa.Enabled = True And OTParam.CausaObrigatoria And Not RegTipoTrabalho.Planeado Then
            If String.IsNullOrEmpty(CodCausa.Text.Trim) Or CodCausa.Text.Trim = "<-->" Then
                TB1.SelectedIndex = 3
                Application.DoEvents()
                MsgBox(LoadString("F1623"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                CodCausa.Focus()
                Return False
            End If
        End If
        ' Any foreground colour other than SystemColors.WindowText is treated as a failed entry.
        ' The code that sets that colour therefore decides this check.
        If CodTrabPendente.ForeColor <> SystemColors.WindowText Then
            TB1.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(LoadString("F2347"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CodTrabPendente.Focus()
            Return False
        End If
        ' The certificate date is checked only when its group is visible and a date string is
        ' present.
        If GBCertificado.Visible And DataCertificado.DateValue <> "" Then
            If Not IsDate(DataCertificado.DateValue) Then
                TB1.SelectedIndex = 3
                Application.DoEvents()
                MsgBox(LoadString("F2588"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataCertificado.Focus()
                Return False
            End If
        End If
        ' In states "TM" or "HI", unless the work type is systematic, the text of the tasks done
        ' needs at least three words as counted by CountWords.
        If TarefasR.Enabled And (EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI") And OTParam.TarefaRealizadaObrigatoria And Not RegTipoTrabalho.Sistematico Then
            If CountWords(TarefasR.Text) < 3 Then
                TB1.SelectedIndex = 4
                Application.DoEvents()
                MsgBox(LoadString("F5067"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                TarefasR.Focus()
                Return False
            End If
        End If
        ' This hard requirement fires first. The alert below is therefore only reached with an
        ' empty list when RegMaoObraObrigatorio is off.
        If ValidarRegHH And (EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI") And OTParam.RegMaoObraObrigatorio Then
            If LVRMaoObra.Items.Count = 0 Then
                TB1.SelectedIndex = 6
                Application.DoEvents()
                MsgBox(LoadString("F5122"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                LVRMaoObra.Focus()
                Return False
            End If
        End If
        ' OK on the AlertasOT dialog, together with access to the permission code for the current
        ' module, opens IncluirRegMaoObra and returns False, so this save does not go ahead.
        ' Cancelling, or being denied access, falls through to Return True.
        If ValidarRegHH And (EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI") And Propriedades.OTRegistosMaoObra Then
            If LVRMaoObra.Items.Count = 0 Then
                TB1.SelectedIndex = 6
                Application.DoEvents()
                Dim resAlerta As DialogResult
                Using frmAlerta As New AlertasOT() With {.Tag = "RegMaoObra"}
                    resAlerta = frmAlerta.ShowDialog()
                End Using
                If resAlerta = DialogResult.OK Then
                    If VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then
                        IncluirRegMaoObra()
                        Return False
                    End If
                End If
            End If
        End If
        ' Every applicable check passed, and the caller may proceed with the save.
        Return True
    End Function

End Class
