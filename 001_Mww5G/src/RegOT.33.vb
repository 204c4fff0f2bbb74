' Loading routines for the work-order form. Most of them copy a code from a control's Tag into a
' record, reload that record through the shared Funções/Parametros helpers, and write the result
' back, so Tag holds the code and Text shows the upper-case description. CarregarProjecto also
' sets which fields can be edited. When the project of an existing order changes, it runs a chain
' of checks that share one Repor flag. A failed check or a declined confirmation reloads the
' previous project. CarregarResponsavel merges the loaded employee into ListaResp and rebuilds
' CBResponsavel from it, and CarregarTiposOTFunc fills the type list from the user's grants or,
' for one account, through CarregarTiposOT.
Imports System.Runtime.CompilerServices
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"

#End Region

#Region "Carregar Dados"

    ''' <summary>
    ''' Takes the project code from CodProjecto.Tag and reloads RegProjecto1. An empty code after
    ''' the load unlocks fields according to the form's state. A real project is only validated when
    ''' Alterar is set and the code actually changed.
    ''' </summary>
    Public Sub CarregarProjecto()

        Dim StrEstado, CodProjectoAux, OrdClb As String
        Dim Corrige, TPEspecifica, Repor, FAUX As Boolean

        StrEstado = String.Empty
        CodProjectoAux = String.Empty
        Corrige = False
        ' Repor starts True and every failed check below sets it to False. Later checks and the
        ' final confirmation run only while it is still True, so at most one rejection message is
        ' shown.
        Repor = True
        OrdClb = String.Empty

        With RegProjecto1
            ' Every rejection path reloads this previous code so RegProjecto1 and the control
            ' match again.
            CodProjectoAux = .CodProjecto
            ' Corrige is True only when the Tag holds a different code from the record.
            ' Re-selecting the same project skips all validation and just refreshes the text in
            ' the last Else.
            If .CodProjecto <> CStr(CodProjecto.Tag) Then Corrige = True
            .CodProjecto = CStr(CodProjecto.Tag)
            Funções.CarregarProjecto(RegProjecto1)
            ' The branch below treats an empty code after the load as no project attached.
            If .CodProjecto = "" Then
                CodProjecto.Tag = ""
                CodProjecto.Text = .Texto.ToUpper
                'FMP
                FMP.Enabled = Me.RegObjecto.CodObjecto <> ""
                CodFMP.Enabled = Me.RegObjecto.CodObjecto <> ""
                TipoTrabalho.Enabled = String.IsNullOrEmpty(Me.RegFMP.CodFMP)
                CodTipoTrabalho.Enabled = String.IsNullOrEmpty(Me.RegFMP.CodFMP)
                ' TDM Previsto
                TDMPrevisto.Enabled = True
                'CBBloquear
                CBBloquear.Enabled = Funções.VerificarAcesso(Principal.Utilizador, "MAN018", False)
                'TP
                GBPeriodicidade.Enabled = RegTipoTrabalho.Sistematico
                ' The Tag properties act as a stash for the periodicity fields. A non-periodic
                ' work type saves the shown values into Tag and blanks the fields, and a periodic
                ' one restores them. Example: Calendario "30" and unit index 1 become Tags "30"
                ' and 1 with empty fields, and switching back shows "30" and index 1 again. Check
                ' boxes are stashed as 1 or 0.
                If RegTipoTrabalho.Sistematico = True Then
                    Calendario.Text = CStr(Calendario.Tag)
                    UndCalendario.SelectedIndex = CInt(UndCalendario.Tag)
                    Registos.Text = CStr(Registos.Tag)
                    ProximaFMP.Text = Me.RegFMP.PróximaFMP
                    DataFixa.Checked = (CInt(DataFixa.Tag) = 1)
                    RegistoFixo.Checked = (CInt(RegistoFixo.Tag) = 1)
                    ' RNC.Tag switches between "RNC" and "NR", together with the caption and
                    ' tooltip, so one button serves both modes.
                    RNC.Tag = "RNC"
                    RNC.Text = Funções.LoadString("F0977")
                    ToolTip.SetToolTip(RNC, Funções.LoadString("F1002"))
                Else
                    Calendario.Tag = Calendario.Text
                    Calendario.Text = ""
                    UndCalendario.Tag = UndCalendario.SelectedIndex
                    UndCalendario.SelectedIndex = -1
                    Registos.Tag = Registos.Text
                    Registos.Text = ""
                    ProximaFMP.Text = ""
                    DataFixa.Tag = If(DataFixa.Checked, 1, 0)
                    DataFixa.Checked = False
                    RegistoFixo.Tag = If(RegistoFixo.Checked, 1, 0)
                    RegistoFixo.Checked = False
                    RNC.Tag = "NR"
                    RNC.Text = Funções.LoadString("F2358")
                    ToolTip.SetToolTip(RNC, Funções.LoadString("F2359"))
                End If
                'Data/Horas
                If Tag.ToString.StartsWith("Incluir") OrElse Tag = "RepetirOT" Then
                    DataProgramado.Enabled = True
                    HoraProgramado.Enabled = True
                    ' The planned-register field also needs an object.
                    RegProgramado.Enabled = Me.RegObjecto.CodObjecto <> ""
                    DataProgFim.Enabled = True
                    HoraProgFim.Enabled = True
                    ' Avançado
                    Avancado.Enabled = True
                Else
                    DataProgramado.Enabled = False
                    HoraProgramado.Enabled = False
                    RegProgramado.Enabled = False
                    DataProgFim.Enabled = False
                    HoraProgFim.Enabled = False
                    Avancado.Enabled = (CStr(EstadoOT.Tag) = "PR")
                End If
                ' Emitir
                Emitir.Enabled = (CStr(EstadoOT.Tag) = "PR" OrElse CStr(EstadoOT.Tag) = "EM")
                ' RNC
                RNC.Enabled = (CStr(EstadoOT.Tag) = "PR" OrElse CStr(EstadoOT.Tag) = "EM")
            Else
                ' Validation of a changed project runs only when Alterar is set and Corrige is
                ' True.
                If Alterar AndAlso Corrige Then

                    ' Estado do Projecto
                    If Not .Estado = "PR" AndAlso (.TipoProjecto = Parametros.TipoProj.CriarOT OrElse
                    .TipoProjecto = Parametros.TipoProj.GerirOT) Then
                        ' A CriarOT or GerirOT project must be in state "PR". Otherwise the old
                        ' project is reloaded and the method leaves every other control untouched.
                        MsgBox(Funções.LoadString("F3759"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        .CodProjecto = CodProjectoAux
                        Funções.CarregarProjecto(RegProjecto1)
                        CodProjecto.Tag = .CodProjecto
                        CodProjecto.Text = .Texto.ToUpper
                        Exit Sub
                    End If

                    ' An AgruparOT project in state "HI" is rejected the same way.
                    If .Estado = "HI" AndAlso .TipoProjecto = Parametros.TipoProj.AgruparOT Then
                        MsgBox(Funções.LoadString("F4003"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        .CodProjecto = CodProjectoAux
                        Funções.CarregarProjecto(RegProjecto1)
                        CodProjecto.Tag = .CodProjecto
                        CodProjecto.Text = .Texto.ToUpper
                        Exit Sub
                    End If

                    ' When the order already has an FMP (CodFMP.Tag not empty), the work type,
                    ' periodicity and next FMP of a CriarOT or GerirOT project must all match what
                    ' the form shows.
                    If CodFMP.Tag <> "" AndAlso
                        (.TipoProjecto = Parametros.TipoProj.CriarOT OrElse .TipoProjecto = Parametros.TipoProj.GerirOT) Then

                        ' Verificar TT
                        If CodTipoTrabalho.Tag <> .CodTipoTrabalho Then
                            'Não pode alterar o Tipo de Projecto, qunado está associado uma FMP ao Objecto. Por favor, consulte o Acesso MAN018.
                            MsgBox(Funções.LoadString("F3761"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            ' The work-type check is not gated by Repor because it is the first
                            ' check.
                            Repor = False
                        End If

                        ' Verificar Periodicidade

                        If Repor Then
                            ' Calendario must be numeric, equal the project's value and be used
                            ' without Registos. Example: form "15" against project 30 shows a
                            ' message listing "30" plus the unit text and sets Repor to False. The
                            ' unit text is read from UndCalendario.Items at the project's index
                            ' and is empty when that index is negative.
                            If Not IsNumeric(Calendario.Text) Then
                                'Não pode alterar o Tipo de Projecto, qunado o Projecto tem uma Periodicidade associada à Data de Vencimento das FMP.
                                MsgBox(Funções.LoadString("F3762") & Environment.NewLine & Environment.NewLine & " - " &
                                       .Calendario & " " & If(.UndCalendario >= 0, UndCalendario.Items(.UndCalendario).ToString, ""),
                                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Repor = False
                            ElseIf CDbl(Calendario.Text) <> .Calendario Then
                                'Não pode alterar o Tipo de Projecto, qunado o Projecto tem uma Periodicidade associada à Data de Vencimento das FMP.
                                MsgBox(Funções.LoadString("F3762") & Environment.NewLine & Environment.NewLine & " - " &
                                       .Calendario & " " & If(.UndCalendario >= 0, UndCalendario.Items(.UndCalendario).ToString, ""),
                                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Repor = False
                            ElseIf Not String.IsNullOrEmpty(Registos.Text) Then
                                'Não pode alterar o Tipo de Projecto, qunado o Projecto tem uma Periodicidade associada à Data de Vencimento das FMP.
                                MsgBox(Funções.LoadString("F3762") & Environment.NewLine & Environment.NewLine & " - " &
                                       .Calendario & " " & If(.UndCalendario >= 0, UndCalendario.Items(.UndCalendario).ToString, ""),
                                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Repor = False
                            End If
                        End If

                        If Repor Then
                            ' The unit combo must have a selection, and its index must equal the
                            ' project's UndCalendario.
                            If UndCalendario.SelectedIndex = -1 Then
                                'Não pode alterar o Tipo de Projecto, qunado o Projecto tem uma Periodicidade associada à Data de Vencimento das FMP.
                                MsgBox(Funções.LoadString("F3762") & Environment.NewLine & Environment.NewLine & " - " &
                                       .Calendario & " " & If(.UndCalendario >= 0, UndCalendario.Items(.UndCalendario).ToString, ""),
                                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Repor = False
                            ElseIf UndCalendario.SelectedIndex <> .UndCalendario Then
                                'Não pode alterar o Tipo de Projecto, qunado o Projecto tem uma Periodicidade associada à Data de Vencimento das FMP.
                                MsgBox(Funções.LoadString("F3762") & Environment.NewLine & Environment.NewLine & " - " &
                                       .Calendario & " " & If(.UndCalendario >= 0, UndCalendario.Items(.UndCalendario).ToString, ""),
                                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Repor = False
                            End If
                        End If

                        ' Proxima FMP
                        If Repor AndAlso ProximaFMP.Text <> CodFMP.Tag Then
                            ' The next FMP shown must equal CodFMP.Tag. When the field has text,
                            ' the message lists both values.
                            If ProximaFMP.Text.Trim <> "" Then
                                MsgBox(Funções.LoadString("F3763") & Environment.NewLine & Environment.NewLine & " - " & ProximaFMP.Text.Trim & " - " & CodFMP.Tag,
                                       MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Else
                                MsgBox(Funções.LoadString("F3763"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            End If
                            Repor = False
                        End If

                    End If

                    ' Looks for another order (a code other than CodOT.Tag) of the same object
                    ' whose UltPrjeto is this project's internal code. Any such row blocks the
                    ' change.
                    If Repor AndAlso (.TipoProjecto = Parametros.TipoProj.CriarOT OrElse .TipoProjecto = Parametros.TipoProj.GerirOT) Then

                        ' Verificar se já existe autorização para corrigir 
                        StrEstado = $"SELECT CodOrdClb, DscOrdClb FROM Calibra WHERE CodObjeto = '{Funções.FixString(CStr(Me.CodObjecto.Tag))}'" &
                            $" AND UltPrjeto = {.CodIntProjecto} AND CodOrdClb <> '{Funções.FixString(CStr(Me.CodOT.Tag))}'"

                        Using Ds = Funções.BDSelect(StrEstado)
                            If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                                OrdClb = ""

                                ' A failure while reading the first row leaves OrdClb empty, and
                                ' the message is then shown without the detail line.
                                Try
                                    If Not Ds.Tables(0).Rows(0).IsNull("CodOrdClb") AndAlso Ds.Tables(0).Rows(0)("CodOrdClb") <> "" Then
                                        OrdClb = CStr(Ds.Tables(0).Rows(0)("CodOrdClb"))
                                        If Not Ds.Tables(0).Rows(0).IsNull("DscOrdClb") AndAlso Ds.Tables(0).Rows(0)("DscOrdClb") <> "" Then
                                            OrdClb &= " - " & Ds.Tables(0).Rows(0)("DscOrdClb")
                                        End If
                                    End If

                                Catch ex As Exception

                                End Try


                                'Não pode alterar o Tipo de Projecto. Para este Objecto, existe actualmente uma O.M. Correctiva activa e associada ao Projecto.
                                OrdClb = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3765", "F3764")) &
                                    If(OrdClb <> "", $"{Environment.NewLine}{Environment.NewLine} - {OrdClb}", "")


                                ' The message key depends on Principal.Produto. The " - code -
                                ' description" line is appended only when a code was read.
                                MsgBox(OrdClb, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Repor = False
                            End If
                            ' The DataSet is cleared before the Using block disposes of it.
                            Ds.Clear()
                        End Using
                    End If

                    ' Every check passed, so the user must still confirm the new project.
                    ' Answering No reloads the previous one.
                    If Repor Then
                        ' Tipo de Proejcto já existe. confirmar para alterar?
                        If MsgBox(Funções.LoadString("F3760") & Environment.NewLine & Environment.NewLine & " - " &
                                  .Texto & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Funções.LoadString("F0020")) =
                                  MsgBoxResult.Yes Then
                            ' The project description fills the order description only when that
                            ' field is empty.
                            If (.TipoProjecto = Parametros.TipoProj.CriarOT OrElse .TipoProjecto = Parametros.TipoProj.GerirOT) AndAlso
                                String.IsNullOrEmpty(DescricaoOT.Text.Trim) Then
                                DescricaoOT.Text = .DscProjecto
                            End If
                            CodProjecto.Tag = .CodProjecto
                            CodProjecto.Text = .Texto.ToUpper
                            ' A CriarOT project locks the form to the project's values: work type,
                            ' no FMP, TDM, periodicity and planned dates.
                            If .TipoProjecto = Parametros.TipoProj.CriarOT Then
                                CodTipoTrabalho.Tag = .CodTipoTrabalho
                                CarregarTipoTrabalho()
                                TipoTrabalho.Enabled = False
                                CodTipoTrabalho.Enabled = False
                                ' CodFMP.Tag is cleared before CarregarFMP so the reload detaches
                                ' the FMP.
                                CodFMP.Tag = ""
                                CarregarFMP()
                                FMP.Enabled = False
                                CodFMP.Enabled = False
                                ProximaFMP.Enabled = False
                                TDMPrevisto.Text = .TDM.ToDecimal
                                TDMPrevisto.Enabled = False
                                CBBloquear.Checked = False
                                CBBloquear.Enabled = False
                                GBPeriodicidade.Enabled = False
                                Calendario.Text = CStr(.Calendario)
                                Calendario.Tag = Calendario.Text
                                ' Only indexes -1 to 2 are copied. Any other value keeps the
                                ' combo's current selection, and that selection is then stashed in
                                ' its Tag.
                                Select Case .UndCalendario
                                    Case -1
                                        UndCalendario.SelectedIndex = -1
                                    Case 0
                                        UndCalendario.SelectedIndex = 0
                                    Case 1
                                        UndCalendario.SelectedIndex = 1
                                    Case 2
                                        UndCalendario.SelectedIndex = 2
                                End Select
                                UndCalendario.Tag = UndCalendario.SelectedIndex
                                ' Text and Tag are set together so the stash used when the work
                                ' type changes matches what is shown.
                                Registos.Text = "" : Registos.Tag = ""
                                DataFixa.Checked = .DataFixa : DataFixa.Tag = If(.DataFixa, 1, 0)
                                RegistoFixo.Checked = False : RegistoFixo.Tag = 0
                                DataProgramado.DateValue = .DataProgramada.ToString(Propriedades.DateFormat)
                                DataProgramado.Enabled = False
                                HoraProgramado.Text = .DataProgramada.ToString("HH:mm")
                                HoraProgramado.Enabled = False
                                RegProgramado.Text = ""
                                RegProgramado.Enabled = False
                                ' The planned end is DataProgramada plus TDM hours. Example: 08:00
                                ' with TDM 2.5 gives 10:30 on the same date.
                                DataProgFim.DateValue = .DataProgramada.AddHours(.TDM).ToString(Propriedades.DateFormat)
                                DataProgFim.Enabled = False
                                HoraProgFim.Text = .DataProgramada.AddHours(.TDM).ToString("HH:mm")
                                HoraProgFim.Enabled = False
                                Avancado.Enabled = False
                                TarefasP.Text = .Tarefas
                                Emitir.Enabled = False
                                RNC.Enabled = False
                            ' A GerirOT project only locks the planned dates to the project's
                            ' values. Work type, FMP and periodicity stay as they are.
                            ElseIf .TipoProjecto = Parametros.TipoProj.GerirOT Then
                                DataProgramado.DateValue = .DataProgramada.ToString(Propriedades.DateFormat)
                                DataProgramado.Enabled = False
                                HoraProgramado.Text = .DataProgramada.ToString("HH:mm")
                                HoraProgramado.Enabled = False
                                RegProgramado.Text = ""
                                RegProgramado.Enabled = False
                                DataProgFim.DateValue = .DataProgramada.AddHours(.TDM).ToString(Propriedades.DateFormat)
                                DataProgFim.Enabled = False
                                HoraProgFim.Text = .DataProgramada.AddHours(.TDM).ToString("HH:mm")
                                HoraProgFim.Enabled = False
                                Avancado.Enabled = False
                            End If
                        Else
                            .CodProjecto = CodProjectoAux
                            Funções.CarregarProjecto(RegProjecto1)
                            CodProjecto.Tag = .CodProjecto
                            CodProjecto.Text = .Texto.ToUpper
                        End If
                    Else
                        ' Reached when any check set Repor to False. The previous project is
                        ' reloaded and shown again.
                        .CodProjecto = CodProjectoAux
                        Funções.CarregarProjecto(RegProjecto1)
                        CodProjecto.Tag = .CodProjecto
                        CodProjecto.Text = .Texto.ToUpper
                    End If
                Else
                    ' The same project was reloaded, or nothing is being changed, so only the
                    ' display is refreshed.
                    CodProjecto.Tag = .CodProjecto
                    CodProjecto.Text = .Texto.ToUpper
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the employee CodResponsavel into RegFuncionario and, if one is found, adds them with
    ''' their speciality to ListaResp, then rebuilds CBResponsavel.
    ''' </summary>
    Public Sub CarregarResponsavel(ByVal CodResponsavel As String)

        Dim RegFuncionarioAux As String
        Dim RegEsp As New Functions.Especialidade
        Dim Lista = New List(Of OTResp)

        With RegFuncionario
            RegFuncionarioAux = .CodFuncionario
            .CodFuncionario = CodResponsavel
            ' The lookup scope follows the login entity. "CenCusto" passes "I" and "Cliente"
            ' passes "E", each with the entity code. Any other entity type, or an empty code,
            ' loads by the current user.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If

            ' An empty code after the load leaves ListaResp and the combo unchanged.
            If .CodFuncionario <> "" Then

                RegEsp = New Functions.Especialidade With {.CodEspecialidade = Me.RegFuncionario.CodEspecialidade}
                Funções.CarregarEspecialidade(RegEsp)

                Lista = New List(Of OTResp)
                ' ListaResp is copied and cleared, the new entry is appended, and the list is
                ' refilled sorted by code. No existing entry is checked, so loading a code that is
                ' already listed adds it a second time.
                Lista.AddRange(ListaResp.OrderBy(Function(X) X.CodFuncionario).ToList)
                ListaResp.Clear()
                Lista.Add(New OTResp With {.CodFuncionario = Me.RegFuncionario.CodFuncionario,
                          .TxtFuncionario = Me.RegFuncionario.Texto,
                          .CodEspecialidade = RegEsp.CodEspecialidade,
                          .TxtEspecialidade = RegEsp.Texto})


                ' The first combo item is blank, so combo index i+1 corresponds to ListaResp(i).
                ' Both are filled in the same CodFuncionario order.
                CBResponsavel.Items.Clear()
                CBResponsavel.Items.Add("")
                For Each OTR In Lista.OrderBy(Function(X) X.CodFuncionario).ToList
                    CBResponsavel.Items.Add(OTR.TxtFuncionario)
                    ListaResp.Add(OTR)
                Next

                Lista.Clear()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reloads RegSintoma only when its code is empty or differs from CodSintoma.Tag. It then
    ''' refreshes the control, re-runs the failure-mode check and updates the title if
    ''' OTParam.TituloOT is set.
    ''' </summary>
    Public Sub CarregarSintoma()
        With RegSintoma
            ' An empty record code always forces a reload, even when the Tag is empty too.
            If .CodSintoma = "" OrElse .CodSintoma <> CStr(CodSintoma.Tag) Then
                .CodSintoma = CStr(CodSintoma.Tag)
                Parametros.CarregarSintoma(RegSintoma)
            End If
            CodSintoma.Tag = .CodSintoma
            CodSintoma.Text = .Texto.ToUpper
        End With

        VerificarModoFalhaPrep()
        If OTParam.TituloOT Then ActualizarTitulo()

    End Sub
    ''' <summary>
    ''' Same reload-on-change pattern as CarregarSintoma, loaded for the current user. An inactive
    ''' system is shown in grey.
    ''' </summary>
    Public Sub CarregarSistema()
        With RegSistema
            If .CodSistema = "" OrElse .CodSistema <> CStr(CodSistema.Tag) Then
                .CodSistema = CStr(CodSistema.Tag)
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
            End If
            CodSistema.Tag = .CodSistema
            CodSistema.Text = .Texto.ToUpper
            CodSistema.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
        End With
    End Sub
    ''' <summary>
    ''' Fills CBCodTipoOT with every type code from TiposOT in code order, upper-cased, skipping
    ''' null and empty codes.
    ''' </summary>
    Public Sub CarregarTiposOT()

        CBCodTipoOT.Items.Clear()

        Using Ds = Funções.BDSelect("SELECT CodTipClb FROM TiposOT ORDER BY CodTipClb")
            If Ds.Tables.Count <> 0 Then
                ' An exception inside the loop stops the filling silently and keeps the entries
                ' already added.
                Try
                    For Each Registo As DataRow In Ds.Tables(0).Rows
                        If Not Registo.IsNull("CodTipClb") AndAlso Registo("CodTipClb") <> "" Then
                            CBCodTipoOT.Items.Add(Registo("CodTipClb").ToString.ToUpper)
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            Ds.Clear()
        End Using
    End Sub
    ''' <summary>
    ''' Fills CBCodTipoOT with the types granted to the current user. Grants are read from
    ''' AcessosTiposOT, decrypted with Funções.Desencriptar, and kept only when the result starts
    ''' with the user's code. The part after that prefix is the type code. Example: user "AB" and
    ''' decrypted text "ABMEC" give "MEC".
    ''' </summary>
    Public Sub CarregarTiposOTFunc()

        Dim StrCodTipClb As String
        CBCodTipoOT.Items.Clear()

        ' The "CYBEREN" user sees every work order type. Other users see only the types granted in
        ' AcessosTiposOT.
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            Using Ds = Funções.BDSelect("SELECT CodTipClb FROM AcessosTiposOT WHERE CodUser__ = '" &
                                         Funções.FixString(Principal.Utilizador.CodFuncionario) & "'")
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        For Each Registo As DataRow In Ds.Tables(0).Rows
                            If Not Registo.IsNull("CodTipClb") AndAlso Registo("CodTipClb") <> "" Then
                                StrCodTipClb = Funções.Desencriptar(CStr(Registo("CodTipClb")))
                                If StrCodTipClb.StartsWith(Principal.Utilizador.CodFuncionario) Then CBCodTipoOT.Items.Add(StrCodTipClb.Substring(Principal.Utilizador.CodFuncionario.Length).ToString.ToUpper)
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                Ds.Clear()
            End Using
        Else
            ' For that account, the list comes from the full TiposOT table.
            CarregarTiposOT()
        End If
        ' When exactly one type is listed, it is selected automatically. An empty list leaves
        ' nothing selected.
        If CBCodTipoOT.Items.Count = 1 Then CBCodTipoOT.SelectedIndex = 0
    End Sub

#End Region

End Class

#Region "Inicializar Classes"


#End Region

#Region "Tipos de Dados"

#End Region
