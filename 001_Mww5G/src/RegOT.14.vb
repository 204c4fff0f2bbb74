' Opens the detail dialogs for the row selected in each list view of the OT form: planned labour,
' materials and other items, documents, tools, reading points, recorded labour, materials and
' other records, and preparations. Each handler first checks that a row is selected and otherwise
' shows a message loaded by key. When a row is selected, it fills a modal dialog from this form's
' fields and decides whether the dialog opens read-only. After the dialog closes, the shared
' RegAlterado flag tells the handler whether to enable Aplicar (only when Alterar is set), rerun
' the matching cost, time or reload routine, and reset the flag. Every handler ends by returning
' selection and focus to its list view.
Imports ObsaRen
Imports WindowsControl
Imports System.Windows.Forms
Imports System.IO

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region " Declaração de Variáveis "


#End Region

#Region " Abrir Preparações "

    ''' <summary>
    ''' Opens the selected planned-labour row in RegFMPMaoObra, passing the OT code and the state
    ''' code held in EstadoOT.Tag.
    ''' </summary>
    Public Sub AbrirPrvMaoObra()
        If LVPMaoObra.SelectedItems.Count <> 0 Then
            With New RegFMPMaoObra With {.Tag = "AbrirOTMaoObra"}
                .OT.CodOT = FichaOT.CodOT
                .OT.EstadoOT = CStr(EstadoOT.Tag)
                ' The first matching condition wins. A gray row, a state tag of "HI", or a form
                ' opened in an "Abrir" mode by a user without "MAN014" access all make the dialog
                ' read-only. Anything else leaves it editable, so a gray row stays locked even for
                ' a user who has access.
                If LVPMaoObra.SelectedItems(0).ForeColor = Color.Gray Then
                    .RegBloqueado = True
                ElseIf EstadoOT.Tag = "HI" Then
                    .RegBloqueado = True
                ElseIf Me.Tag.ToString.StartsWith("Abrir") Then
                    .RegBloqueado = Not Funções.VerificarAcesso(Principal.Utilizador, "MAN014", False)
                Else
                    .RegBloqueado = False
                End If
                .ShowDialog()
            End With

            ' RegAlterado is read after the modal dialog returns. It is reset here so that the
            ' next dialog starts from False, and the planned labour cost is recomputed only when
            ' something changed.
            If RegAlterado Then
                If Alterar Then Aplicar.Enabled = True
                CalcularCustoPrvMaoObra()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F0679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Runs on every path, including the no-selection message, so the keyboard returns to the
        ' list.
        LVPMaoObra.Select()
        LVPMaoObra.Focus()
    End Sub

    ''' <summary>
    ''' Follows the same flow and locking order as AbrirPrvMaoObra, and also passes the object code
    ''' from CodObjecto.Tag to the article dialog.
    ''' </summary>
    Public Sub AbrirPrvMaterial()
        If LVPMateriais.SelectedItems.Count <> 0 Then
            With New RegFMPArtigo With {.Tag = "AbrirOTArtigo"}
                .OT.CodOT = FichaOT.CodOT
                .OT.EstadoOT = CStr(EstadoOT.Tag)
                .CodObjecto = CStr(CodObjecto.Tag)
                If LVPMateriais.SelectedItems(0).ForeColor = Color.Gray Then
                    .RegBloqueado = True
                ElseIf EstadoOT.Tag = "HI" Then
                    .RegBloqueado = True
                ElseIf Me.Tag.ToString.StartsWith("Abrir") Then
                    .RegBloqueado = Not Funções.VerificarAcesso(Principal.Utilizador, "MAN014", False)
                Else
                    .RegBloqueado = False
                End If
                .ShowDialog()
            End With

            If RegAlterado Then
                If Alterar Then Aplicar.Enabled = True
                CalcularCustoPrvMateriais()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F0683"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPMateriais.Select()
        LVPMateriais.Focus()
    End Sub

    ''' <summary>
    ''' Follows the same locking order as the other planned-item handlers. The record type comes
    ''' from the Tag of the row's second column.
    ''' </summary>
    Public Sub AbrirPrvOutros()
        If LVPOutros.SelectedItems.Count <> 0 Then
            With New RegFMPOutros With {.Tag = "AbrirOTOutros"}
                .OT.CodOT = FichaOT.CodOT
                .OT.EstadoOT = CStr(EstadoOT.Tag)
                .CodTipoRegisto = CStr(LVPOutros.SelectedItems(0).SubItems(1).Tag)
                If LVPOutros.SelectedItems(0).ForeColor = Color.Gray Then
                    .RegBloqueado = True
                ElseIf EstadoOT.Tag = "HI" Then
                    .RegBloqueado = True
                ElseIf Me.Tag.ToString.StartsWith("Abrir") Then
                    .RegBloqueado = Not Funções.VerificarAcesso(Principal.Utilizador, "MAN014", False)
                Else
                    .RegBloqueado = False
                End If
                .ShowDialog()
                ' Unlike the two handlers above, the change check sits inside the With block,
                ' because it reads the dialog's CodTipoRegisto and CodFornecedor after ShowDialog
                ' returns.
                If RegAlterado Then
                    If Alterar Then Aplicar.Enabled = True
                    ' Only for type "U": when the row's third column text differs from
                    ' CodEspecialidade.Tag, the supplier chosen in the dialog is copied into
                    ' RegFornecedor and into CodEspecialidade's Tag and Text. Equal values leave
                    ' them untouched.
                    If .CodTipoRegisto = "U" Then
                        If CodEspecialidade.Tag <> LVPOutros.SelectedItems(0).SubItems(2).Text Then
                            RegFornecedor.CodFornecedor = CStr(.CodFornecedor.Tag)
                            CodEspecialidade.Tag = .CodFornecedor.Tag
                            CodEspecialidade.Text = .CodFornecedor.Text
                        End If
                    End If
                    ' Runs for any changed record, whatever its type.
                    CalcularCustoPrvOutros()
                    RegAlterado = False
                End If
            End With
        Else
            MsgBox(Funções.LoadString("F0680"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPOutros.Select()
        LVPOutros.Focus()
    End Sub

#End Region

#Region " Abrir Registos "

    ''' <summary>
    ''' The selected row's text is treated as a file path and handed to Process.Start, which opens
    ''' it with the program the shell associates with it. A missing file shows F0669, a start
    ''' failure shows F1007, and no selection shows F0664.
    ''' </summary>
    Public Sub AbrirRegDocumento()
        With LVRDocumentos
            If .SelectedItems.Count <> 0 Then
                If File.Exists(.SelectedItems(0).Text) Then
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End With
        LVRDocumentos.Select()
        LVRDocumentos.Focus()
    End Sub

    ''' <summary>
    ''' The tool dialog is locked only by the "HI" state. After a change there is no recalculation;
    ''' the handler only enables Aplicar and clears the flag.
    ''' </summary>
    Public Sub AbrirRegFerramenta()
        If LVRFerramentas.SelectedItems.Count <> 0 Then
            With New RegOTFerramenta
                .Tag = "AbrirOTFerramenta"
                .CodOT = CStr(CodOT.Tag)
                .RegBloqueado = (EstadoOT.Tag = "HI")
                .ShowDialog()
            End With
            If RegAlterado Then
                If Alterar Then Aplicar.Enabled = True
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F4225"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVRFerramentas.Select()
        LVRFerramentas.Focus()
    End Sub

    ''' <summary>
    ''' The readings dialog is locked only by the "HI" state. A change triggers
    ''' CalcularPrevLeituras.
    ''' </summary>
    Public Sub AbrirRegLeitura()
        If LVPontosLeitura.SelectedItems.Count <> 0 Then
            With New RegLeituras With {.Tag = "AbrirLeituraOT"}
                .RegBloqueado = (EstadoOT.Tag = "HI")
                ' The dialog's date and time come from DataInicio and HoraInicio joined by a space
                ' when IsDate accepts that text, and from Now otherwise. The same choice is
                ' repeated for both values: this line formats it with Propriedades.DateFormat and
                ' the next with "HH:mm", so a start time of "9:05" shows as "09:05".
                .Data.DateValue = CDate(If(IsDate(DataInicio.DateValue & " " & HoraInicio.Text), DataInicio.DateValue & " " & HoraInicio.Text, Now)).ToString(Propriedades.DateFormat)
                .Hora.Text = CDate(If(IsDate(DataInicio.DateValue & " " & HoraInicio.Text), DataInicio.DateValue & " " & HoraInicio.Text, Now)).ToString("HH:mm")
                .ShowDialog()
            End With
            If RegAlterado Then
                If Alterar Then Aplicar.Enabled = True
                CalcularPrevLeituras()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F2428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPontosLeitura.Select()
        LVPontosLeitura.Focus()
    End Sub

    ''' <summary>
    ''' Validar collects the checks that run before the labour record dialog may open.
    ''' </summary>
    Public Sub AbrirRegMaoObra()
        Dim Validar As Boolean = True
        If LVRMaoObra.SelectedItems.Count <> 0 Then
            ' The selected row's Tag is converted to Integer and checked against the current user.
            ' When the check returns False, nothing opens and this handler shows no message.
            If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVRMaoObra.SelectedItems(0).Tag), True) Then
                ' With CBBloquear checked, TDMPrevisto must be filled and numeric. On failure the
                ' first tab is selected, and DoEvents lets it repaint before the message box
                ' appears; focus then goes to the field.
                If CBBloquear.Checked Then
                    If String.IsNullOrEmpty(TDMPrevisto.Text) Then
                        TB1.SelectedIndex = 0
                        Application.DoEvents()
                        MsgBox(Funções.LoadString("F1901"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TDMPrevisto.Focus()
                        Validar = False
                    End If
                    ' The numeric test runs only if the empty test passed, so at most one message
                    ' is shown.
                    If Validar Then
                        If Not IsNumeric(TDMPrevisto.Text) Then
                            TB1.SelectedIndex = 0
                            Application.DoEvents()
                            MsgBox(Funções.LoadString("F0693"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            TDMPrevisto.Focus()
                            Validar = False
                        End If
                    End If
                End If
                ' Because AndAlso short-circuits, ValidarDados(False) runs only when the
                ' TDMPrevisto checks passed or were skipped.
                If Validar AndAlso ValidarDados(False) Then
                    With New RegMO With {.Tag = "AbrirRegistoOT", .RegBloqueado = (EstadoOT.Tag = "HI")}
                        ' OTBloqueada and OTTDM are set only in locked mode. The IsNumeric check
                        ' above guarantees that CDbl receives numeric text here.
                        If CBBloquear.Checked Then
                            .OTBloqueada = True
                            .OTTDM = CDbl(TDMPrevisto.Text)
                        End If
                        .CenCusto.Tag = CenCusto.Tag
                        .CenCusto.Text = CenCusto.Text
                        ' The dialog's OT field gets the code as its Tag and "code - description"
                        ' as its Text.
                        .CodOT.Tag = CodigoOT()
                        .CodOT.Text = CodigoOT() & " - " & DescricaoOT.Text
                        .EstadoOT.Text = EstadoOT.Text
                        .CodObjecto.Tag = CodObjecto.Tag
                        .CodObjecto.Text = CodObjecto.Text
                        .CodSistema = CStr(CodSistema.Tag)
                        .CodCenCusto.Tag = CodCenCusto.Tag
                        .CodCenCusto.Text = CodCenCusto.Text
                        .ShowDialog()
                    End With
                    ' A changed labour record affects both cost and times, so both are recomputed.
                    ' ParamAuto is set to True before the flag is cleared.
                    If RegAlterado Then
                        If Alterar Then Aplicar.Enabled = True
                        CalcularCustoRegMaoObra()
                        CalcularTempos()
                        ParamAuto = True
                        RegAlterado = False
                    End If
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F1008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVRMaoObra.Select()
        LVRMaoObra.Focus()
    End Sub

    ''' <summary>
    ''' Follows the same flow as AbrirRegMaoObra but has no TDMPrevisto checks. A change recomputes
    ''' the material cost and sets ParamAuto.
    ''' </summary>
    Public Sub AbrirRegMaterial()
        If LVRMateriais.SelectedItems.Count <> 0 Then
            If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVRMateriais.SelectedItems(0).Tag), True) Then
                If ValidarDados(False) Then
                    With New RegArt With {.Tag = "AbrirRegistoOT", .RegBloqueado = (EstadoOT.Tag = "HI")}
                        .CenCusto.Tag = CenCusto.Tag
                        .CenCusto.Text = CenCusto.Text
                        .CodOT.Tag = CodigoOT()
                        .CodOT.Text = CodigoOT() & " - " & DescricaoOT.Text
                        .EstadoOT.Text = EstadoOT.Text
                        .CodObjecto.Tag = CodObjecto.Tag
                        .CodObjecto.Text = CodObjecto.Text
                        .CodSistema = CStr(CodSistema.Tag)
                        .CodCenCusto.Tag = CodCenCusto.Tag
                        .CodCenCusto.Text = CodCenCusto.Text
                        .ShowDialog()
                    End With
                    If RegAlterado Then
                        If Alterar Then Aplicar.Enabled = True
                        CalcularCustoRegMateriais()
                        ParamAuto = True
                        RegAlterado = False
                    End If
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F1009"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVRMateriais.Select()
        LVRMateriais.Focus()
    End Sub

    ''' <summary>
    ''' Follows the same flow as AbrirRegMaterial, for other-cost records, recomputing
    ''' CalcularCustoRegOutros on change.
    ''' </summary>
    Public Sub AbrirRegOutros()
        If LVROutros.SelectedItems.Count <> 0 Then
            If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVROutros.SelectedItems(0).Tag), True) Then
                If ValidarDados(False) Then
                    With New RegOutro With {.Tag = "AbrirRegistoOT", .RegBloqueado = (EstadoOT.Tag = "HI")}
                        .CenCusto.Tag = CenCusto.Tag
                        .CenCusto.Text = CenCusto.Text
                        .CodOT.Tag = CodigoOT()
                        .CodOT.Text = CodigoOT() & " - " & DescricaoOT.Text
                        .EstadoOT.Text = EstadoOT.Text
                        .CodObjecto.Tag = CodObjecto.Tag
                        .CodObjecto.Text = CodObjecto.Text
                        .CodSistema = CStr(CodSistema.Tag)
                        .CodCenCusto.Tag = CodCenCusto.Tag
                        .CodCenCusto.Text = CodCenCusto.Text
                        .ShowDialog()
                    End With
                    If RegAlterado Then
                        If Alterar Then Aplicar.Enabled = True
                        CalcularCustoRegOutros()
                        ParamAuto = True
                        RegAlterado = False
                    End If
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVROutros.Select()
        LVROutros.Focus()
    End Sub

    ''' <summary>
    ''' NrPlnMan keeps -1 and TpPrep keeps an empty string unless the lookup below finds a usable
    ''' row.
    ''' </summary>
    Public Sub AbrirRegPrep()
        Dim NrPlnMan As Integer = -1
        Dim Cmd As String = String.Empty
        Dim TpPrep As String = String.Empty
        If LVPreparacoes.SelectedItems.Count <> 0 Then
            ' Looks up the preparation type and the library plan number for the selected task (row
            ' Tag) within this OT. Because the join is a LEFT JOIN, UltPlnMan can be null when no
            ' library plan matches.
            Cmd = "SELECT TarefasOts.CodTipPrp, Biblioteca.UltPlnMan " &
                "FROM (TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                "WHERE TarefasOts.UltAptTrf = " & LVPreparacoes.SelectedItems(0).Tag & " " &
                "AND TarefasOts.CodOrdClb = '" & Funções.FixString(CStr(CodOT.Tag)) & "'"
            Using Tabela As DataSet = Funções.BDSelect(Cmd)
                ' An empty result leaves TpPrep empty, which leads to the F2572 message further
                ' down.
                If Tabela.Tables.Count <> 0 Then
                    If Tabela.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null type becomes an empty string. Any conversion error also
                            ' clears TpPrep, so a bad row is handled the same as a missing one.
                            TpPrep = CStr(If(Not Tabela.Tables(0).Rows(0).IsNull("CodTipPrp"), Tabela.Tables(0).Rows(0)("CodTipPrp"), ""))
                            ' The plan number is read only for type "B". A null value stays -1.
                            If TpPrep.ToUpper = "B" Then NrPlnMan = CInt(If(Not Tabela.Tables(0).Rows(0).IsNull("UltPlnMan"), Tabela.Tables(0).Rows(0)("UltPlnMan"), -1))
                        Catch ex As Exception
                            TpPrep = String.Empty
                        End Try
                    End If
                End If
                ' Clears the table contents before the Using block disposes the DataSet.
                Tabela.Clear()
            End Using
            ' Type "B" opens the plan dialog only when a plan number was found. Type "P" opens the
            ' preparation dialog. Any other case, including "B" with no plan, ends in the F2572
            ' message.
            If TpPrep.ToUpper = "B" AndAlso NrPlnMan <> -1 Then
                With New RegPlanManut With {.Tag = "AbrirOT", .CodPlan = NrPlnMan, .CodOT = CStr(CodOT.Tag), .CodOTPlan = CInt(LVPreparacoes.SelectedItems(0).Tag)}
                    ' Finds the cached preparation whose CodIntPrep equals the row Tag. When none
                    ' matches, the dialog opens without a description or task text.
                    Dim Prep As TarefasPrep = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
                    If Prep IsNot Nothing Then
                        .DscPlanManut.Text = Prep.DscPrep
                        ' Idioma values 0 to 20 each pick one TxtPlnMan property. Any other value
                        ' falls back to TxtPlnManPT. This branch does not check RegAlterado after
                        ' the dialog closes.
                        If Idioma = 0 Then
                            .Tarefas.Text = Prep.TxtPlnManEN
                        ElseIf Idioma = 1 Then
                            .Tarefas.Text = Prep.TxtPlnManES
                        ElseIf Idioma = 2 Then
                            .Tarefas.Text = Prep.TxtPlnManPT
                        ElseIf Idioma = 3 Then
                            .Tarefas.Text = Prep.TxtPlnManRO
                        ElseIf Idioma = 4 Then
                            .Tarefas.Text = Prep.TxtPlnManFR
                        ElseIf Idioma = 5 Then
                            .Tarefas.Text = Prep.TxtPlnManBR
                        ElseIf Idioma = 6 Then
                            .Tarefas.Text = Prep.TxtPlnManRU
                        ElseIf Idioma = 7 Then
                            .Tarefas.Text = Prep.TxtPlnManVN
                        ElseIf Idioma = 8 Then
                            .Tarefas.Text = Prep.TxtPlnManIT
                        ElseIf Idioma = 9 Then
                            .Tarefas.Text = Prep.TxtPlnManCZ
                        ElseIf Idioma = 10 Then
                            .Tarefas.Text = Prep.TxtPlnManPL
                        ElseIf Idioma = 11 Then
                            .Tarefas.Text = Prep.TxtPlnManNO
                        ElseIf Idioma = 12 Then
                            .Tarefas.Text = Prep.TxtPlnManTH
                        ElseIf Idioma = 13 Then
                            .Tarefas.Text = Prep.TxtPlnManDE
                        ElseIf Idioma = 14 Then
                            .Tarefas.Text = Prep.TxtPlnManCN
                        ElseIf Idioma = 15 Then
                            .Tarefas.Text = Prep.TxtPlnManSA
                        ElseIf Idioma = 16 Then
                            .Tarefas.Text = Prep.TxtPlnManNL
                        ElseIf Idioma = 17 Then
                            .Tarefas.Text = Prep.TxtPlnManHU
                        ElseIf Idioma = 18 Then
                            .Tarefas.Text = Prep.TxtPlnManHR
                        ElseIf Idioma = 19 Then
                            .Tarefas.Text = Prep.TxtPlnManBA
                        ElseIf Idioma = 20 Then
                            .Tarefas.Text = Prep.TxtPlnManSR
                        Else
                            .Tarefas.Text = Prep.TxtPlnManPT
                        End If
                    End If
                    .ShowDialog()
                End With
            ElseIf TpPrep.ToUpper = "P" Then
                ' Reset before the dialog so that CalcularTDM later runs only for changes made
                ' during this dialog.
                RegTDMAlterado = False
                ' A row text that is not numeric gives NroPrep -1.
                With New RegPrep With {.Tag = "AbrirPrepOT", .CodOT = CStr(CodOT.Tag), .NroPrep = If(IsNumeric(LVPreparacoes.SelectedItems(0).Text), CInt(LVPreparacoes.SelectedItems(0).Text), -1)}
                    .Tarefas.Text = TrfPreparacoes.Text
                    ' In an "Abrir" mode, editing needs "MAN014" access and a state other than
                    ' "TM", "HI" or "NR". Outside those modes the dialog is always editable.
                    If Me.Tag.ToString.StartsWith("Abrir") Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", False) AndAlso (EstadoOT.Tag <> "TM" And EstadoOT.Tag <> "HI" And EstadoOT.Tag <> "NR") Then
                            .RegBloqueado = False
                        Else
                            .RegBloqueado = True
                        End If
                    Else
                        .RegBloqueado = False
                    End If
                    .ShowDialog()
                End With
                If RegAlterado Then
                    ' After a change, the task text is reloaded from the cached TrfPrep entry,
                    ' using the same Idioma mapping as the plan branch.
                    Dim Prep As TarefasPrep = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
                    If Prep IsNot Nothing Then
                        If Idioma = 0 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManEN
                        ElseIf Idioma = 1 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManES
                        ElseIf Idioma = 2 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManPT
                        ElseIf Idioma = 3 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManRO
                        ElseIf Idioma = 4 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManFR
                        ElseIf Idioma = 5 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManBR
                        ElseIf Idioma = 6 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManRU
                        ElseIf Idioma = 7 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManVN
                        ElseIf Idioma = 8 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManIT
                        ElseIf Idioma = 9 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManCZ
                        ElseIf Idioma = 10 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManPL
                        ElseIf Idioma = 11 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManNO
                        ElseIf Idioma = 12 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManTH
                        ElseIf Idioma = 13 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManDE
                        ElseIf Idioma = 14 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManCN
                        ElseIf Idioma = 15 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManSA
                        ElseIf Idioma = 16 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManNL
                        ElseIf Idioma = 17 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManHU
                        ElseIf Idioma = 18 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManHR
                        ElseIf Idioma = 19 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManBA
                        ElseIf Idioma = 20 Then
                            TrfPreparacoes.Text = Prep.TxtPlnManSR
                        Else
                            TrfPreparacoes.Text = Prep.TxtPlnManPT
                        End If
                    End If
                    ' A preparation change can affect planned items, tools and documents, so all
                    ' three lists are reloaded before the optional TDM recalculation.
                    CarregarOTPrev()
                    CarregarOTFerramentas()
                    CarregarOTDocs()
                    If RegTDMAlterado Then CalcularTDM()
                    If Alterar Then Aplicar.Enabled = True
                    RegAlterado = False
                End If
            Else
                ' Reached for an unknown or empty type, or for "B" without a plan number.
                MsgBox(Funções.LoadString("F2572"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
        Else
            ' Shown when no preparation row is selected.
            MsgBox(Funções.LoadString("F2530"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPreparacoes.Select()
        LVPreparacoes.Focus()
    End Sub

#End Region

End Class
