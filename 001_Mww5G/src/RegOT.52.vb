' Part of the work-order form that loads a stored order into the controls for repetition, reserves
' and edits a work request, moves an order to a new cycle, and re-points child records to another
' order code. The methods share the form controls, the current order code kept in CodOT.Tag, the
' state code kept in EstadoOT.Tag and the FichaOT object, which holds the periodicity and date
' values used by Funções.CalcularDataOT. Most steps store a code in a control's Tag and then call
' the matching Carregar method, so the Tag must be set before that call. LerOTRepetir clears
' Alterar while it fills the form and sets it back to True at the end, and RecodificarOT must run
' while CodOT.Tag still holds the old code.
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Declarações"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Reads one Calibra row by order code and copies each column into a control or a FichaOT
    ''' property, calling the matching Carregar or Verificar method after each code is placed. If no
    ''' row is found, nothing is filled and the controls keep their previous values, but the
    ''' responsibles are still loaded and Alterar is still set back to True.
    ''' </summary>
    Public Sub LerOTRepetir(Codigo As String)
        Dim Seek As String = String.Empty
        Dim Reg As DataRow
        Dim Pri As Integer = 0
        Alterar = False
        ' The LEFT JOIN keeps the order even when no Orgaos row matches UltAptOrg. The column
        ' added by DscParam.DscOrgao(Idioma) depends on the language, and the same row is later
        ' passed to DscParam.DscOrgao to build the last-organ text.
        Seek = "SELECT Calibra.CodTipClb, Calibra.DscOrdClb, Calibra.FlgDscAut, Calibra.FlgTipEnt, Calibra.CodObjeto, Calibra.CodSistem, " &
        "Calibra.CodCenCst, Calibra.CodCliNte, Calibra.CriOrdClb, Calibra.CodTipTrb, Calibra.CodFicha_, Calibra.Tempo_Clb, Calibra.BlqOrdClb, " &
        "Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Calibra.CodFicPrx, Calibra.FlgDatFix, Calibra.FlgRegFix, Calibra.FlgIntExt, " &
        "Calibra.CodEspCld, Calibra.CodForNcd, Calibra.CodFunCnr, Calibra.CodSintom, Calibra.CodCausa_, Calibra.UltAptOrg, " & DscParam.DscOrgao(Idioma) & ", " &
        "Calibra.TxtOrdClb, Calibra.TxtTarefa, Calibra.ObsOrdClb FROM (Calibra LEFT JOIN Orgaos ON Calibra.UltAptOrg = Orgaos.UltAptOrg) " &
        "WHERE CodOrdClb = '" & Funções.FixString(Codigo) & "'"
        Using BdTmp As DataSet = Funções.BDSelect(Seek)
            If BdTmp.Tables.Count <> 0 AndAlso BdTmp.Tables(0).Rows.Count <> 0 Then
                Try
                    Reg = BdTmp.Tables(0).Rows(0)
                    'Tipo de OT
                    CBCodTipoOT.SelectedIndex = If(Not Reg.IsNull("CodTipClb") AndAlso Reg.Item("CodTipClb") <> "", CBCodTipoOT.FindString(Reg.Item("CodTipClb").ToString.ToUpper), -1)
                    CBCodTipoOT.Tag = CBCodTipoOT.Text
                    'Titulo de OT
                    DescricaoOT.Text = If(Not Reg.IsNull("DscOrdClb"), Reg.Item("DscOrdClb"), "")
                    TituloAuto = If(Not Reg.IsNull("FlgDscAut"), Reg.Item("FlgDscAut"), False)

                    'Obtém o tipo de entidade
                    If Not Reg.IsNull("FlgTipEnt") AndAlso Reg.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                        CenCusto.Tag = "CenCusto"
                    ElseIf Not Reg.IsNull("FlgTipEnt") AndAlso Reg.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                        CenCusto.Tag = "Cliente"
                    Else
                        'Por definição os registos antigos só para internos
                        CenCusto.Tag = "CenCusto"
                    End If
                    ' This must run after CenCusto.Tag is set, because the branch further down
                    ' reads the same Tag to decide whether the cost centre or the client is
                    ' loaded.
                    VerificarEntidade()
                    'Objecto
                    CodObjecto.Tag = If(Not Reg.IsNull("CodObjeto"), Reg.Item("CodObjeto"), "")
                    CarregarObjecto()
                    'Sistema
                    CodSistema.Tag = If(Not Reg.IsNull("CodSistem"), Reg.Item("CodSistem"), "")
                    CarregarSistema()
                    If CenCusto.Tag = "CenCusto" Then
                        RegCentroCusto.CodCenCusto = If(Not Reg.IsNull("CodCenCst"), CType(Reg.Item("CodCenCst"), String), "")
                        CarregarCentroCusto()
                    ElseIf CenCusto.Tag = "Cliente" Then
                        RegCliente.CodCliente = If(Not Reg.IsNull("CodCliNte"), CType(Reg.Item("CodCliNte"), String), "")
                        CarregarCliente()
                    End If
                    'Tipo de Trabalho
                    CodTipoTrabalho.Tag = If(Not Reg.IsNull("CodTipTrb"), Reg.Item("CodtipTrb"), "")
                    CarregarTipoTrabalho()
                    'FMP Origem
                    CodFMP.Tag = If(Not Reg.IsNull("CodFicha_"), Reg.Item("CodFicha_"), "")
                    CarregarFMP()
                    'Projecto
                    CodProjecto.Tag = ""
                    CarregarProjecto()
                    'Duração Prevista
                    TDMPrevisto.Text = CDbl(If(Not Reg.IsNull("Tempo_Clb"), Reg.Item("Tempo_Clb"), CDbl(0))).ToDecimal
                    'Bloqueado
                    CBBloquear.Checked = If(Not Reg.IsNull("BlqOrdClb"), Reg.Item("BlqOrdClb"), False)
                    'Faz a verificação do estado da OT
                    VerificarEstadoOT()
                    'Criticidade
                    Pri = 3
                    ' The urgency defaults to index 3 and a stored value is used only when it is
                    ' numeric and between 0 and 3. For example, 2 selects index 2, while 5 or a
                    ' non-numeric value leaves index 3.
                    If Not Reg.IsNull("CriOrdClb") Then
                        If IsNumeric(Reg.Item("CriOrdClb")) AndAlso (CInt(Reg.Item("CriOrdClb")) >= 0 And CInt(Reg.Item("CriOrdClb")) <= 3) Then
                            Pri = CType(Reg.Item("CriOrdClb"), Integer)
                        End If
                    End If
                    CBUrgencia.SelectedIndex = Pri
                    'Periodicidade
                    If FichaOT.Sistematica Then
                        ' FichaOT.UnidadeCalendario keeps the raw stored value, while the list
                        ' gets a folded index: -1 and 6 give no selection, 0 and 3 give 0, 1 and 4
                        ' give 1, and 2 and 5 give 2. Any other value leaves the current selection
                        ' unchanged.
                        If Not Reg.IsNull("PrdOrdClb") Then
                            FichaOT.UnidadeCalendario = Reg.Item("PrdOrdClb")
                            Select Case Reg.Item("PrdOrdClb")
                                Case -1
                                    UndCalendario.SelectedIndex = -1
                                Case 0
                                    UndCalendario.SelectedIndex = 0
                                Case 1
                                    UndCalendario.SelectedIndex = 1
                                Case 2
                                    UndCalendario.SelectedIndex = 2
                                Case 3
                                    UndCalendario.SelectedIndex = 0
                                Case 4
                                    UndCalendario.SelectedIndex = 1
                                Case 5
                                    UndCalendario.SelectedIndex = 2
                                Case 6
                                    UndCalendario.SelectedIndex = -1
                            End Select
                        Else
                            'Garante que com a OT no primeiro ciclo, mesmo as que foram criadas no passado sejam correctamente tratadas
                            Reg.Item("PrdOrdClb") = -1
                            ' The -1 written into the row above keeps the PrdOrdClb >= 3 tests
                            ' below from comparing against a null value.
                            UndCalendario.SelectedIndex = -1
                            FichaOT.UnidadeCalendario = -1
                        End If
                        ' The Tag records the unit index as it was loaded.
                        UndCalendario.Tag = UndCalendario.SelectedIndex
                        ' The calendar count is used only when a unit is selected. For example, a
                        ' stored PrdOrdClb of 6 gives index -1, so the field is blank and
                        ' PeriodicidadeCalendario is -1.
                        Calendario.Tag = If(Not UndCalendario.SelectedIndex = -1 And Not Reg.IsNull("NroPrdClb"), Reg.Item("NroPrdClb"), "")
                        Calendario.Text = If(Not UndCalendario.SelectedIndex = -1 And Not Reg.IsNull("NroPrdClb"), Reg.Item("NroPrdClb"), "")
                        FichaOT.PeriodicidadeCalendario = If(Not UndCalendario.SelectedIndex = -1 And Not Reg.IsNull("NroPrdClb"), CType(Reg.Item("NroPrdClb"), Integer), -1)
                        ' The register count is used only for PrdOrdClb values of 3 or more. For
                        ' example, 4 loads NroPrdReg, while 1 leaves the field blank and sets
                        ' PeriodicidadeRegistos to -1.
                        Registos.Tag = If(Reg.Item("PrdOrdClb") >= 3 And Not Reg.IsNull("NroPrdReg"), Reg.Item("NroPrdReg"), "")
                        Registos.Text = If(Reg.Item("PrdOrdClb") >= 3 And Not Reg.IsNull("NroPrdReg"), Reg.Item("NroPrdReg"), "")
                        FichaOT.PeriodicidadeRegistos = If(Reg.Item("PrdOrdClb") >= 3 And Not Reg.IsNull("NroPrdReg"), CType(Reg.Item("NroPrdReg"), Integer), -1)
                        ProximaFMP.Text = If(Not Reg.IsNull("CodFicPrx"), Reg.Item("CodFicPrx"), "")
                        ' The 1 or 0 is converted to a Boolean for Checked. The Tag keeps the
                        ' number as it was loaded.
                        DataFixa.Checked = If(Not Reg.IsNull("FlgDatFix") AndAlso CBool(Reg.Item("FlgDatFix")), 1, 0)
                        DataFixa.Tag = If(Not Reg.IsNull("FlgDatFix") AndAlso CBool(Reg.Item("FlgDatFix")), 1, 0)
                        RegistoFixo.Checked = If(Not Reg.IsNull("FlgRegFix") AndAlso CBool(Reg.Item("FlgRegFix")), 1, 0)
                        RegistoFixo.Tag = If(Not Reg.IsNull("FlgRegFix") AndAlso CBool(Reg.Item("FlgRegFix")), 1, 0)
                    Else
                        ' A non-systematic order clears every periodicity field and sets the
                        ' FichaOT periodicity values to -1.
                        Calendario.Tag = ""
                        Calendario.Text = ""
                        UndCalendario.SelectedIndex = -1
                        Registos.Tag = ""
                        Registos.Text = ""
                        FichaOT.PeriodicidadeCalendario = -1
                        FichaOT.UnidadeCalendario = -1
                        FichaOT.PeriodicidadeRegistos = -1
                        ProximaFMP.Text = ""
                        DataFixa.Checked = 0
                        DataFixa.Tag = 0
                        RegistoFixo.Checked = 0
                        RegistoFixo.Tag = 0
                    End If
                    'Tipologia da OT
                    If Not Reg.IsNull("FlgIntExt") Then
                        ' A true FlgIntExt, or a null one, selects Interno. Only an explicit false
                        ' selects Externo.
                        If CBool(Reg.Item("FlgIntExt")) Then
                            Interno.Checked = True
                        Else
                            Externo.Checked = True
                        End If
                    Else
                        Interno.Checked = True
                    End If
                    'Verifica o tipo de execução da OT
                    VerificarEquipaExecucao()
                    ' The radio button chosen above decides whether the specialty or the supplier
                    ' is loaded.
                    LogOTOrigem.CodFunCnr = If(Not Reg.IsNull("CodFunCnr"), Reg.Item("CodFunCnr"), "")
                    If Interno.Checked Then
                        'Internos
                        RegEspecialidade.CodEspecialidade = If(Not Reg.IsNull("CodEspCld"), Reg.Item("CodEspCld"), "")
                        CarregarEspecialidade()
                    ElseIf Externo.Checked Then
                        'Externo
                        RegFornecedor.CodFornecedor = If(Not Reg.IsNull("CodForNcd"), Reg.Item("CodForNcd"), "")
                        CarregarFornecedor()
                    End If
                    'Último Aparelho/Sistema Executante
                    If Orgao.Enabled Then
                        ' This runs only when the organ field is enabled. A null UltAptOrg is
                        ' stored as -1, the Tag keeps the description built from the row, and the
                        ' Text shows it upper-cased.
                        RegOrgao.CodIntOrgao = If(Not Reg.IsNull("UltAptOrg"), Reg.Item("UltAptOrg"), -1)
                        CodOrgao.Tag = DscParam.DscOrgao(BdTmp.Tables(0).Rows(0), Idioma, False)
                        CodOrgao.Text = CodOrgao.Tag.ToString.ToUpper
                    Else
                        CodOrgao.Tag = ""
                        CodOrgao.Text = ""
                    End If

                    'Sintoma
                    CodSintoma.Tag = If(Not Reg.IsNull("CodSintom"), Reg.Item("CodSintom"), "")
                    CarregarSintoma()
                    'Causa
                    CodCausa.Tag = If(Not Reg.IsNull("CodCausa_"), Reg.Item("CodCausa_"), "")
                    CarregarCausa()
                    'Percentagem de Preparações
                    If ActualizarNroPreparacoes() <> 0 Then
                        TarefasP.Text = If(Not Reg.IsNull("TxtTarefa"), Reg.Item("TxtTarefa"), "")
                    Else
                        TarefasP.Text = If(Not Reg.IsNull("TxtTarefa"), Reg.Item("TxtTarefa"), "")
                        'Garante que não é apresentado vazio
                        If String.IsNullOrEmpty(TarefasP.Text) Then
                            TarefasP.Text = If(Not Reg.IsNull("TxtOrdClb"), Reg.Item("TxtOrdClb"), "")
                        End If
                    End If
                    'Percentagem de Realização
                    TarefasR.Text = If(Not Reg.IsNull("ObsOrdClb"), Reg.Item("ObsOrdClb"), "")
                    Reg = Nothing
                Catch ex As Exception
                    ' An exception stops the filling at the step where it happens. Fields set
                    ' before that step keep their new values, and the message is shown in the Erro
                    ' dialog.
                    Dim Frm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Frm.CodErro.Text = ex.Message
                    Frm.ShowDialog()
                End Try
            End If
            BdTmp.Clear()
        End Using
        ' This runs outside the Try and the Using block, so it happens whether or not a row was
        ' read.
        CarregarOTResponsaveis(Codigo)
        Alterar = True
    End Sub
    ''' <summary>
    ''' Runs only when the form has no request number yet. It takes a new number, inserts a PTs row
    ''' that reserves it for the current order, and then opens the Pedido dialog. The reserved row
    ''' is kept only when the dialog is editable and confirmed with OK. It is deleted when the
    ''' dialog is read-only, or when it is cancelled while the form still has no number.
    ''' </summary>
    Public Sub PedidoOT()
        Dim NroPedido As String = String.Empty
        If Me.NroPedido.Text = "" Then
            Dim Parametros(2) As ObsaRen.Functions.Param
            Dim Guardar As Boolean
            Dim Frm As Pedido
            NroPedido = Funções.CalcularCódigoPedMan
            'Preparar para guardar o inicio do pedido
            Parametros(0).Campo = "NroPedTrb"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = NroPedido
            Parametros(1).Campo = "UltPedTrb"
            Parametros(1).Tipo = DbType.Double
            ' CInt requires the generated code to be numeric. For example, "000123" is stored as
            ' the number 123 in UltPedTrb next to the text form.
            Parametros(1).Valor = CInt(NroPedido)
            Parametros(2).Campo = "CodOrdClb"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = CodOT.Tag
            Guardar = Funções.BDInserir("PTs", Parametros)
            If Guardar Then
                Frm = New Pedido
                Frm.NroPedido.Text = NroPedido
                ' Editable only while the order is in state PR. Otherwise the dialog opens
                ' read-only and only the reserved row is removed afterwards.
                Frm.Read = If(EstadoOT.Tag = "PR", 0, 1)
                Frm.ShowDialog()
                ' This branch is the editable path, taken only when the order is in state PR.
                If Not Frm.Read Then
                    If Frm.DialogResult = Windows.Forms.DialogResult.OK Then
                        Me.NroPedido.Text = Frm.NroPedido.Text
                        DscPedido.Text = Frm.DscPedido.Text
                        ' A client chosen in the dialog switches the form to client mode. The
                        ' entity check runs first, then the object is cleared, then the client is
                        ' loaded, in the same order LerOTRepetir uses.
                        If Frm.CodCliente.Tag <> "" Then
                            CenCusto.Tag = "Cliente"
                            VerificarEntidade()
                            CodObjecto.Tag = ""
                            CarregarObjecto()
                            RegCliente.CodCliente = CType(Frm.CodCliente.Tag, String)
                            CarregarCliente()
                        End If
                        ActualizarDataPedido()
                    ElseIf Me.NroPedido.Text = "" Then
                        'Apagar o inicio do pedido
                        Funções.BDDelete("DELETE FROM PTs WHERE NroPedTrb = '" & Funções.FixString(NroPedido) & "'")
                    End If
                Else
                    'Apagar o inicio do pedido
                    Funções.BDDelete("DELETE FROM PTs WHERE NroPedTrb = '" & Funções.FixString(NroPedido) & "'")
                End If
                Frm = Nothing
            Else
                ' The dialog is not opened when the reserving insert fails.
                MsgBox(Funções.LoadString("F1016"), MsgBoxStyle.Critical, Funções.LoadString("F0020"))
            End If
        Else
            NroPedido = Me.NroPedido.Text
        End If
    End Sub
    ''' <summary>
    ''' Prepares the order for its next cycle and then always marks it as not performed (NR),
    ''' locking the date and register fields. In state PR with an Incluir* or RepetirOT form tag,
    ''' the start is recalculated through Funções.CalcularDataOT and the planned duration is kept.
    ''' For example, a planned 08:00 to 10:30 with a new start of 09:00 gives an end of 11:30.
    ''' </summary>
    Public Sub ProgramarNovoCiclo()
        Dim Tempos As TimeSpan = New TimeSpan
        With FichaOT
            If EstadoOT.Tag = "PR" Then

                ' Tag here is the form's own Tag, not a control's.
                If Tag.ToString.StartsWith("Incluir") Or Tag = "RepetirOT" Then
                    'Indica que as datas estimadas possuem os tempos de paragem estimado
                    Tempos = TimeSpan.Zero
                    ' The duration stays zero when either the start or the end text is not a valid
                    ' date.
                    If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) And IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
                        Tempos = CType(DataProgFim.DateValue & " " & HoraProgFim.Text, Date) - CType(DataProgramado.DateValue & " " & HoraProgramado.Text, Date)
                    End If
                    .DataProgramadaCalendario = If(IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CType(DataProgramado.DateValue & " " & HoraProgramado.Text, Date), Nothing)
                    ' A non-numeric register value is passed to the calculation as -1.
                    .RegistoRegisto = If(IsNumeric(RegProgramado.Text), CType(RegProgramado.Text, Integer), -1)
                    'Calcular as datas da OT
                    Funções.CalcularDataOT(FichaOT)
                    ' The date and register controls are updated only when the calculation
                    ' produced a value.
                    If .DataProgramada <> Nothing Then
                        DataProgramado.DateValue = .DataProgramada.ToString(Propriedades.DateFormat)
                        HoraProgramado.Text = .DataProgramada.ToString("HH:mm")
                    End If
                    If .RegistoProgramado <> Nothing Then
                        RegProgramado.Text = .RegistoProgramado
                    End If
                    'Actualiza as data/hora de início e fim como esperado
                    Try
                        ' When there is no planned date, Nothing is added instead of the duration.
                        ' If the addition throws, the Catch sets the end equal to the start.
                        DataProgFim.DateValue = .DataProgramada.Add(If(.DataProgramada <> Nothing, Tempos, Nothing)).ToString(Propriedades.DateFormat)
                        HoraProgFim.Text = .DataProgramada.Add(If(.DataProgramada <> Nothing, Tempos, Nothing)).ToString("HH:mm")
                    Catch ex As Exception
                        DataProgFim.DateValue = .DataProgramada.ToString(Propriedades.DateFormat)
                        HoraProgFim.Text = .DataProgramada.ToString("HH:mm")
                    End Try
                    'Actualiza os valores dos campos do calendário e de registos
                    .PeriodicidadeCalendario = If(.Sistematica, RegFMP.Calendário, -1)
                    .UnidadeCalendario = If(.Sistematica, RegFMP.UndCalendário, -1)
                    .PeriodicidadeRegistos = If(.Sistematica, RegFMP.Registos, -1)
                End If
                ' The actual start and end are both set to the planned start, so the actual
                ' interval starts at zero length.
                If .DataProgramada <> Nothing Then
                    DataInicio.DateValue = .DataProgramada.ToString(Propriedades.DateFormat)
                    HoraInicio.Text = .DataProgramada.ToString("HH:mm")
                    DataFim.DateValue = .DataProgramada.ToString(Propriedades.DateFormat)
                    HoraFim.Text = .DataProgramada.ToString("HH:mm")
                End If
                If .RegistoProgramado <> Nothing Then
                    RegFimParcial.Text = .RegistoProgramado
                End If
            End If
            ' The PR block does not change EstadoOT.Tag, so at most one of the two blocks runs. In
            ' state EM, the end is set equal to the start and the partial register is set to the
            ' programmed register.
            If EstadoOT.Tag = "EM" Then 'Em Trabalho
                If IsDate((DataInicio.DateValue & " " & HoraInicio.Text)) Then
                    DataFim.DateValue = CType(DataInicio.DateValue & " " & HoraInicio.Text, Date).ToString(Propriedades.DateFormat)
                    HoraFim.Text = CType(DataInicio.DateValue & " " & HoraInicio.Text, Date).ToString("HH:mm")
                End If
                If IsNumeric(RegProgramado.Text) Then
                    RegFimParcial.Text = CInt(RegProgramado.Text)
                End If
            End If
        End With
        ' Every state is forced to NR here, including states other than PR and EM. The Tag is set
        ' before VerificarEstadoOT so that method sees the new state.
        EstadoOT.Tag = "NR" 'Não Realizada
        EstadoOT.Text = Funções.LoadString("F2349") 'Não Realizada
        Accao = RNC.Tag
        DataFunNaoRealizar = Now
        VerificarEstadoOT()
        ' The dates and registers are disabled so that the values prepared above cannot be edited.
        DataProgramado.Enabled = False
        HoraProgramado.Enabled = False
        RegProgramado.Enabled = False
        DataInicio.Enabled = False
        HoraInicio.Enabled = False
        DataFim.Enabled = False
        HoraFim.Enabled = False
        RegFimParcial.Enabled = False
        DataLimite.Enabled = False
        HoraLimite.Enabled = False
        TB1.Focus()
        TB1.SelectedIndex = 3
        Me.ActiveControl = CodTrabPendente
    End Sub
    ''' <summary>
    ''' Moves rows in six tables from the current order code (CodOT.Tag) to CodOTFinal, reusing one
    ''' parameter for every update. It must run before CodOT.Tag changes, and the update results are
    ''' not checked.
    ''' </summary>
    Public Sub RecodificarOT(CodOTFinal As String)
        Dim Parametro(0) As ObsaRen.Functions.Param

        'Codifica numa nova OT as OT criada anteriormente
        Parametro(0).Campo = "CodOrdClb"
        Parametro(0).Tipo = DbType.String
        Parametro(0).Valor = CodOTFinal
        Funções.BDActualizar("Indisponibilidades", Parametro, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("Req_Saida", Parametro, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("ItReqCompra", Parametro, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("Leituras", Parametro, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("ReqEncItem", Parametro, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        Funções.BDActualizar("ReqEncItemConsul", Parametro, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
    End Sub

#End Region

End Class
