' Finishes and extends a work-order form. Finishing an order writes its state, planned and actual
' dates, meter readings, time figures and notes to the Calibra table, and copies the values into
' LogOTDestino so the audit step can compare them with LogOTOrigem. After that it saves the
' checklist rows, queues an indicator recalculation on a background worker and refreshes the list
' or calendar that opened the form. Other routines insert a new order row and assign its code,
' store the user's default order type, print attached or recorded documents with the shell PrintTo
' verb, and open child dialogs for documents, tools, labour, materials and other costs. Those
' dialogs report changes through the shared RegAlterado flag, which each caller reads to enable
' Apply and recalculate the matching cost, and then resets.
Option Explicit On
Imports GalteTra
Imports ObsaRen
Imports WindowsControl
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when validation, the execution-date check and the Calibra update all
    ''' succeed. An earlier failure returns False with nothing written. Failures in the follow-up
    ''' steps after the update leave the result True.
    ''' </summary>
    Function GravarOTTerminar() As Boolean

        ' ValidarDados is called with True, and VerificarDatasExecucao receives the chosen state
        ' code, so the date check can depend on the state being saved.
        If ValidarDados(True) Then
            If Not VerificarDatasExecucao(EstadoOT.Tag) Then
                Return (False)
            End If

            'Efectua cálculo tempos
            CalcularTempos()

            ' The destination log starts as a copy of the origin, so fields not set below keep
            ' their loaded values. Most parameters below are paired with the same value on
            ' LogOTDestino, so the later CompararOTS sees what was written.
            LogAudit.CopiarOT(LogOTOrigem, LogOTDestino)
            With LogOTDestino
                ' A bound of 17 gives eighteen slots, indices 0 to 17. Adding a field means
                ' raising this bound as well as filling the new index.
                Dim ValoresUpOrdCnr(17) As Functions.Param

                '***************************** Parâmetros estado da OT **********************************************************
                '***************************** OT terminada *********************************************************************
                ValoresUpOrdCnr(0).Campo = "StaOrdClb"
                ValoresUpOrdCnr(0).Tipo = DbType.String
                ValoresUpOrdCnr(0).Valor = EstadoOT.Tag
                .StaOrdClb = EstadoOT.Tag
                ValoresUpOrdCnr(1).Campo = "DatProClb"
                ValoresUpOrdCnr(1).Tipo = DbType.DateTime
                ' Date and time controls are joined as text, for example a date followed by a
                ' space and "14:30". The DateTime parameter and the log property both receive that
                ' combined string.
                ValoresUpOrdCnr(1).Valor = DataProgramado.DateValue & " " & HoraProgramado.Text
                .DatProClb = DataProgramado.DateValue & " " & HoraProgramado.Text

                ValoresUpOrdCnr(2).Campo = "RegProClb"
                ValoresUpOrdCnr(2).Tipo = DbType.Double
                ' An empty planned reading is stored as 0 rather than left blank.
                ValoresUpOrdCnr(2).Valor = If(RegProgramado.Text <> "", RegProgramado.Text, 0)
                .RegProClb = If(RegProgramado.Text <> "", RegProgramado.Text, 0)

                'Registar apenas data fecho/parcial
                ValoresUpOrdCnr(3).Campo = "DatPrfClb"
                ValoresUpOrdCnr(3).Tipo = DbType.DateTime
                ValoresUpOrdCnr(3).Valor = DataProgFim.DateValue & " " & HoraProgFim.Text
                .DatPrfClb = DataProgFim.DateValue & " " & HoraProgFim.Text

                '****************** Parâmetros Tempo de Execução ****************************************************************
                'Passados linha a linha no Aplicar/Terminar OT

                'Terminar OT
                ValoresUpOrdCnr(4).Campo = "DatIniClb"
                ValoresUpOrdCnr(4).Tipo = DbType.DateTime
                ' With no start date, the database parameter gets an empty string while the log
                ' gets Date.MinValue, so the two represent an unset date differently.
                ValoresUpOrdCnr(4).Valor = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, "")
                .DatIniClb = If(DataInicio.DateValue <> "", DataInicio.DateValue & " " & HoraInicio.Text, Date.MinValue)

                ValoresUpOrdCnr(5).Campo = "FlgDatIni"
                ValoresUpOrdCnr(5).Tipo = DbType.Boolean
                ValoresUpOrdCnr(5).Valor = FichaOT.DataAlteradaInicio
                .FlgDatIni = FichaOT.DataAlteradaInicio

                ValoresUpOrdCnr(6).Campo = "DatLimExe"
                ValoresUpOrdCnr(6).Tipo = DbType.DateTime
                ValoresUpOrdCnr(6).Valor = DataLimite.DateValue & " " & HoraLimite.Text
                ' The log value goes through CDate only when IsDate accepts the joined text.
                ' Otherwise Nothing is assigned, so no conversion exception is raised.
                .DatLimExe = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text), CDate(DataLimite.DateValue & " " & HoraLimite.Text), Nothing)

                ValoresUpOrdCnr(7).Campo = "DatFimClb"
                ValoresUpOrdCnr(7).Tipo = DbType.DateTime
                ValoresUpOrdCnr(7).Valor = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, "")
                .DatFimClb = If(DataFim.DateValue <> "", DataFim.DateValue & " " & HoraFim.Text, Date.MinValue)

                ValoresUpOrdCnr(8).Campo = "FlgDatFim"
                ValoresUpOrdCnr(8).Tipo = DbType.Boolean
                ValoresUpOrdCnr(8).Valor = FichaOT.DataAlteradaFim
                .FlgDatFim = FichaOT.DataAlteradaFim

                ValoresUpOrdCnr(9).Campo = "RegFimClb"
                ValoresUpOrdCnr(9).Tipo = DbType.Double
                ' Both meter fields depend on whether the partial-reading box has text. With text,
                ' the total and partial values come from RegFimTot. With it empty, both are 0,
                ' even if RegFimTot holds a total.
                ValoresUpOrdCnr(9).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)
                .RegFimClb = If(RegFimParcial.Text <> "", RegFimTot.RegTotal, 0)

                ValoresUpOrdCnr(10).Campo = "RegFimPar"
                ValoresUpOrdCnr(10).Tipo = DbType.Double
                ValoresUpOrdCnr(10).Valor = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)
                .RegFimPar = If(RegFimParcial.Text <> "", RegFimTot.RegParcial, 0)

                ValoresUpOrdCnr(11).Campo = "Tempo_TDE"
                ValoresUpOrdCnr(11).Tipo = DbType.Double
                ' The time fields take the Tag values set by CalcularTempos above. The log side
                ' applies IsNumeric and falls back to 0.
                ValoresUpOrdCnr(11).Valor = TDE.Tag
                .Tempo_TDE = If(IsNumeric(TDE.Tag), TDE.Tag, 0)

                ValoresUpOrdCnr(12).Campo = "Tempo_PDI"
                ValoresUpOrdCnr(12).Tipo = DbType.Double
                ValoresUpOrdCnr(12).Valor = PDI.Tag
                .Tempo_PDI = If(IsNumeric(PDI.Tag), PDI.Tag, 0)

                ValoresUpOrdCnr(13).Campo = "Tempo_TDM"
                ValoresUpOrdCnr(13).Tipo = DbType.Double
                ValoresUpOrdCnr(13).Valor = TDM.Tag
                .Tempo_TDM = If(IsNumeric(TDM.Tag), TDM.Tag, 0)

                ValoresUpOrdCnr(14).Campo = "FlgTmpTDM"
                ValoresUpOrdCnr(14).Tipo = DbType.String
                ' The TDM and TDR flag strings are written to the table but not copied to
                ' LogOTDestino, so the audit comparison does not cover them.
                ValoresUpOrdCnr(14).Valor = LBRTDM.Tag

                ValoresUpOrdCnr(15).Campo = "Tempo_TDR"
                ValoresUpOrdCnr(15).Tipo = DbType.Double
                ValoresUpOrdCnr(15).Valor = TDR.Tag
                .Tempo_TDR = If(IsNumeric(TDR.Tag), CDbl(TDR.Tag), 0)

                ValoresUpOrdCnr(16).Campo = "FlgTmpTDR"
                ValoresUpOrdCnr(16).Tipo = DbType.String
                ValoresUpOrdCnr(16).Valor = LBRTDR.Tag

                ValoresUpOrdCnr(17).Campo = "ObsOrdClb"
                ValoresUpOrdCnr(17).Tipo = DbType.String
                ValoresUpOrdCnr(17).Valor = TarefasR.Text
                .ObsOrdClb = TarefasR.Text

                ' The update is keyed on the full order code in CodOT.Tag, passed through
                ' FixString before being placed in the quoted filter. Everything that follows
                ' depends on this call returning True.
                If BDActualizar("Calibra", ValoresUpOrdCnr, "CodOrdClb = '" & FixString(CodOT.Tag) & "'", Utilizador) = True Then
                    'Actualizar registo utilizador
                    ActualizarRegUtilizador(CodOT.Tag)

                    'Gravar preparações
                    GravarPreparacoes()

                    'Gravar Registo Acções/Documentos
                    If Me.RegAlteracoes.RegAlteracoes = True Then
                        ' The audit comparison runs only when change logging is on.
                        ' CarregarOTPrep(False) is called between the order comparison and the
                        ' comparison of the task lists LogPrepOrigem and LogPrepDestino.
                        LogAudit.CompararOTS(LogOTOrigem, LogOTDestino)

                        CarregarOTPrep(False)
                        LogAudit.CompararOTSTarefas(LogPrepOrigem, LogPrepDestino)
                    End If

                    'Actualizar Indicadores
                    Dim inputInd As New InputIndicador
                    ' The indicator year is taken from the end date, so DataFim must hold a date
                    ' CDate can convert at this point.
                    inputInd.Ano = CDate(DataFim.DateValue).Year
                    inputInd.CodObjeto = CodObjecto.Tag
                    inputInd.CodSistema = CodSistema.Tag
                    If CenCusto.Tag = "CenCusto" Then
                        inputInd.FlgTipEntidade = "I"
                        inputInd.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        inputInd.FlgTipEntidade = "E"
                        inputInd.CodEntidade = RegCliente.CodCliente
                    Else
                        inputInd.FlgTipEntidade = "I"
                        inputInd.CodEntidade = ""
                    End If

                    ' The request is added to a shared queue. If the worker is busy, no second run
                    ' is started here; calling RunWorkerAsync on a busy BackgroundWorker would
                    ' raise an exception.
                    FAguardarIndicadores.InputIndOTS.Add(inputInd)

                    If FAguardarIndicadores.BWIndOT.IsBusy() = False Then
                        FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                    End If

                    ' Me.Tag records how the form was opened, and each branch below refreshes that
                    ' caller. The print condition gains one clause per finished order, starting
                    ' with AND when empty and OR afterwards. For example, two orders A and B give
                    ' "AND {Calibra.CodOrdClb} = 'A' OR {Calibra.CodOrdClb} = 'B' ".
                    If Me.Tag = "AbrirOT" Then
                        ' Actualizar Condição de impressão
                        If Modulo = "Parque" Then
                            OT.CondImprimir = OT.CondImprimir & If(OT.CondImprimir = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                        ElseIf Modulo = "Trabalhos" Then
                            ActualizarOTEstados()
                            CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                        End If
                    End If

                    If Me.Tag = "AbrirOTCalendário" Then
                        ' ActualizarOTEstados is called here only when this order's code is
                        ' present in Principal.LVOTS.
                        If Principal.LVOTS.FirstOrDefault(Function(X) X.Codigo = CodOT.Tag) IsNot Nothing Then ActualizarOTEstados()

                        If PlanGrafico.SelectedItem IsNot Nothing Then
                            With PlanGrafico.SelectedItem
                                .StartDate = DataInicio.DateValue & " " & HoraInicio.Text
                                .EndDate = DataFim.DateValue & " " & HoraFim.Text

                                ' A zero-length bar gets its end moved by TimeScale divided by 60,
                                ' in hours. A scale of 30 adds half an hour, so the item stays
                                ' visible.
                                If .StartDate = .EndDate Then .EndDate = .EndDate.AddHours(PlanGrafico.Calendario.TimeScale / 60)

                                ' Reiniciar as cores sem atraso
                                .BackgroundColor = Nothing
                                .BackgroundColorLighter = Nothing
                                .BorderColor = Nothing
                                .ForeColor = Nothing
                                .Locked = True
                            End With
                        End If

                        CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND ", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "' "
                    End If

                    If Me.Tag = "AbrirOTPedido" Then
                        ' Updates the row at index Reg in EstadoPedido.LVOT1. Its Tag takes the
                        ' new state code and its third subitem the state text.
                        With EstadoPedido.LVOT1.Items(Reg)
                            .Tag = EstadoOT.Tag
                            .SubItems(3).Text = EstadoOT.Text
                            .SubItems(4).Text = If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(DateFormat), "")
                            ' And, unlike AndAlso, evaluates both sides. The date is shown only
                            ' when present and the state is not NR, so an NR order has blank start
                            ' and end columns.
                            .SubItems(5).Text = If(DataInicio.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(DateFormat), "")
                            .SubItems(6).Text = If(DataFim.DateValue <> "" And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(DateFormat), "")
                            .ImageIndex = 4
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            ' Setting RegAlterado on EstadoPedido marks that window's list as
                            ' changed.
                            EstadoPedido.RegAlterado = True
                        End With
                    End If

                    'Actualizar O.T
                    ActualizarOT()

                    'Cria nova O.T
                    CriarNovaOT()

                    'Gravar Reg Funcionamento
                    If OTParam.RegFuncionamento = True Then
                        CriarRegFuncionamento()
                    End If

                    ' ActualizarOT, CriarNovaOT and, when enabled, CriarRegFuncionamento run
                    ' before this point, and their outcome does not change the True result.
                    Return (True)

                End If
            End With
        End If

        ' Reached when validation or the Calibra update fails.
        Return (False)

    End Function
    ''' <summary>
    ''' Writes each checklist row back to TarefasOts, matched by the order code and the row's Tag as
    ''' UltAptTrf. A checked row is saved as done, with the result flag True only when its icon
    ''' index is 1. An unchecked row always stores False for the result. The first failed update
    ''' ends the loop, leaving later rows unsaved and returning no value.
    ''' </summary>
    Sub GravarPreparacoes()
        ' The two-slot parameter array is reused for every row.
        Dim UpValoresTarefas(1) As Functions.Param

        For Each Item As ListViewItem In LVPreparacoes.Items
            UpValoresTarefas(0).Campo = "RlzPlnMan"
            UpValoresTarefas(0).Tipo = DbType.Boolean
            UpValoresTarefas(0).Valor = Item.Checked

            UpValoresTarefas(1).Campo = "ResPlnMan"
            UpValoresTarefas(1).Tipo = DbType.Boolean
            If Item.Checked = True Then
                UpValoresTarefas(1).Valor = If(Item.ImageIndex = 1, True, False)
            Else
                UpValoresTarefas(1).Valor = False
            End If

            ' The row Tag is placed unquoted in the filter, so it is expected to hold a numeric
            ' value.
            If BDActualizar("TarefasOts", UpValoresTarefas, "CodOrdClb = '" & FixString(CodOT.Tag) & "' AND UltAptTrf = " & Item.Tag) = False Then Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Stores the type chosen in CBCodTipoOT as the current user's default order type in the
    ''' Funcionario table. One fixed employee code is skipped and gets no default saved.
    ''' </summary>
    Sub GravarTipoOTFunc()
        Dim UpTipoOT(0) As Functions.Param

        ' Apenas se possível aplicar o tipo base por defeito
        If Utilizador.CodFuncionario <> "CYBEREN" Then
            UpTipoOT(0).Campo = "CodTipClb"
            UpTipoOT(0).Tipo = DbType.String
            UpTipoOT(0).Valor = CBCodTipoOT.Text

            BDActualizar("Funcionario", UpTipoOT, "CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "'")
        End If
    End Sub
    ''' <summary>
    ''' Prints the planned document selected in LVPDocumentos. The Documentos entry whose UltAptDoc
    ''' equals the row Tag must not be a URL, and the path in the third column must exist. The
    ''' selected Tag is expected to match an entry.
    ''' </summary>
    Sub ImprimirPrvDocumento()
        With LVPDocumentos
            If .SelectedItems.Count <> 0 Then
                If Documentos.FirstOrDefault(Function(X) X.UltAptDoc = .SelectedItems(0).Tag).URLDocMto = False Then
                    If File.Exists(.SelectedItems(0).SubItems(2).Text) = True Then

                        Try
                            ' Page-range, selection and print-to-file choices are turned off
                            ' because the whole file is handed to its associated application.
                            Dim Impressora As New PrintDialog With {.AllowCurrentPage = False, .AllowPrintToFile = False, .AllowSelection = False, .AllowSomePages = False}
                            If Impressora.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                ' One shell "PrintTo" is started per copy chosen in the dialog, with
                                ' the chosen printer's name as its argument.
                                For I As Integer = 0 To Impressora.PrinterSettings.Copies - 1
                                    Dim proc As New Process()
                                    ' UseShellExecute is required for a verb such as PrintTo. The
                                    ' application registered for the file type does the printing,
                                    ' and the quotes keep a printer name with spaces as one
                                    ' argument.
                                    proc.StartInfo.UseShellExecute = True
                                    proc.StartInfo.CreateNoWindow = True
                                    proc.StartInfo.FileName = .SelectedItems(0).SubItems(2).Text
                                    proc.StartInfo.Verb = "PrintTo"
                                    proc.StartInfo.Arguments = """" & Impressora.PrinterSettings.PrinterName & """"
                                    proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    proc.Start()
                                Next
                            End If
                        Catch Ex As Exception
                            ' Any exception from the dialog or from starting the process is shown
                            ' in the Erro form with its message instead of propagating.
                            Dim frm As New Erro With {.Produto = Principal.Produto}
                            frm.CodErro.Text = Ex.Message
                            frm.ShowDialog()
                        End Try
                    Else
                        MsgBox(Prompt:=LoadString("F0669"), Buttons:=vbExclamation, Title:=LoadString("F0020"))
                    End If
                Else
                    ' A URL document and an empty selection both show the same message, F0664.
                    MsgBox(Prompt:=LoadString("F0664"), Buttons:=vbInformation, Title:=LoadString("F0020"))
                End If
            Else
                MsgBox(Prompt:=LoadString("F0664"), Buttons:=vbInformation, Title:=LoadString("F0020"))
            End If
            ' Focus returns to the list on every path, including after errors and messages.
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same printing flow for the recorded-documents list, except the path is the row's own text
    ''' and there is no URL check.
    ''' </summary>
    Sub ImprimirRegDocumento()
        With LVRDocumentos
            If .SelectedItems.Count <> 0 Then
                If File.Exists(.SelectedItems(0).Text) = True Then
                    Try
                        Dim Impressora As New PrintDialog With {.AllowCurrentPage = False, .AllowPrintToFile = False, .AllowSelection = False, .AllowSomePages = False}
                        If Impressora.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For I As Integer = 0 To Impressora.PrinterSettings.Copies - 1
                                Dim proc As New Process()
                                proc.StartInfo.UseShellExecute = True
                                proc.StartInfo.CreateNoWindow = True
                                proc.StartInfo.FileName = .SelectedItems(0).Text
                                proc.StartInfo.Verb = "PrintTo"
                                proc.StartInfo.Arguments = """" & Impressora.PrinterSettings.PrinterName & """"
                                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                proc.Start()
                            Next
                        End If
                    Catch Ex As Exception
                        Dim frm As New Erro With {.Produto = Principal.Produto}
                        frm.CodErro.Text = Ex.Message
                        frm.ShowDialog()
                    End Try
                Else
                    MsgBox(Prompt:=LoadString("F0669"), Buttons:=vbExclamation, Title:=LoadString("F0020"))
                End If
            Else
                MsgBox(Prompt:=LoadString("F0664"), Buttons:=vbInformation, Title:=LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Inserts a new Calibra row using the next code from CalcularCódigoOT and, on success, loads
    ''' that code and the PR state into the form. The number comes from CBCodTipoOT.Text, while the
    ''' prefix comes from the CodTipoOT argument. With type "MC" and number "125", CodOrdClb becomes
    ''' "MC-125", UltOrdClb becomes 125 and CodOT.Text shows 125. With no type, the code is just
    ''' "125".
    ''' </summary>
    Function IncluirOT(CodTipoOT As String) As Boolean
        'Cria nova ordem

        Dim ValoresOrdCalb(4) As Functions.Param

        FichaOT.CodOT = CalcularCódigoOT(CBCodTipoOT.Text)
        FichaOT.DataAlterada = False

        ValoresOrdCalb(0).Campo = "UltOrdClb"
        ValoresOrdCalb(0).Tipo = DbType.Double
        ' CInt requires the computed code to be numeric text.
        ValoresOrdCalb(0).Valor = CInt(FichaOT.CodOT)

        ValoresOrdCalb(1).Campo = "CodOrdClb"
        ValoresOrdCalb(1).Tipo = DbType.String
        ValoresOrdCalb(1).Valor = If(Not String.IsNullOrEmpty(CodTipoOT), CodTipoOT & "-" & FichaOT.CodOT, FichaOT.CodOT)

        ValoresOrdCalb(2).Campo = "CodTipClb"
        ValoresOrdCalb(2).Tipo = DbType.String
        ValoresOrdCalb(2).Valor = CodTipoOT

        ValoresOrdCalb(3).Campo = "CodProFun"
        ValoresOrdCalb(3).Tipo = DbType.String
        ValoresOrdCalb(3).Valor = Utilizador.CodFuncionario

        ValoresOrdCalb(4).Campo = "DatProFun"
        ValoresOrdCalb(4).Tipo = DbType.DateTime
        ' The new row records the creating employee and the current time.
        ValoresOrdCalb(4).Valor = Now

        If BDInserir("Calibra", ValoresOrdCalb, Utilizador) = True Then
            ' The form fields are set only after the insert succeeds. On failure the form keeps
            ' its previous values and False is returned.
            FichaOT.CodIntOT = CInt(FichaOT.CodOT)
            CBCodTipoOT.Tag = CodTipoOT

            CodOT.Tag = If(Not String.IsNullOrEmpty(CodTipoOT), CodTipoOT & "-" & FichaOT.CodOT, FichaOT.CodOT)
            CodOT.Text = FichaOT.CodOT

            ' Desativar novo si opção bloquear
            If OTParam.BloquearNumero = True Then
                ' When numbering is locked, the code box becomes read-only and focus moves to the
                ' description.
                CodOT.ReadOnly = True
                Me.ActiveControl = DescricaoOT
            End If

            ' A new order starts in state PR, with its label taken from resource F0417.
            EstadoOT.Tag = "PR"
            EstadoOT.Text = LoadString("F0417")

            Return (True)

        Else
            Return (False)

        End If

    End Function
    Sub IncluirPrvDocumento()
        ' The access code passed to the dialog depends on whether the form's Tag begins with
        ' Abrir. Apply is enabled only when the dialog set RegAlterado, which is then reset.
        Dim frm As New RegURLDoc With {.Tag = "IncluirOT", .CodOT = CodOT.Tag, .Acesso = If(Me.Tag.ToString.StartsWith("Abrir"), "MAN014", "MAN024")}
        frm.ShowDialog()
        If RegAlterado = True Then
            Aplicar.Enabled = True
            RegAlterado = False
        End If
        LVPDocumentos.Select()
        LVPDocumentos.Focus()
    End Sub
    Sub IncluirPrvFerramenta()
        ' Opens the tool dialog with this order's code and state. The list columns are resized
        ' afterwards whether or not anything changed.
        Dim frm As New RegFMPFerramenta With {.Tag = "IncluirOTFerramenta", .RegBloqueado = False}
        frm.OT.CodOT = CodOT.Tag
        frm.OT.EstadoOT = EstadoOT.Tag
        frm.ShowDialog()

        If RegAlterado = True Then
            ' Apply is enabled only in edit mode, tools carry no cost to recalculate.
            If Alterar = True Then
                Aplicar.Enabled = True
            End If
            RegAlterado = False
        End If

        RedimListView(LVPFerramentas)
        LVPFerramentas.Select()
        LVPFerramentas.Focus()
    End Sub
    Sub IncluirPrvMaoObra()
        ' Works like the tool routine, but a change also runs CalcularCustoPrvMaoObra so the
        ' labour cost matches the edited list. The cost is recalculated even when Apply stays
        ' disabled outside edit mode.
        Dim frm As New RegFMPMaoObra With {.Tag = "IncluirOTMaoObra", .RegBloqueado = False}
        frm.OT.CodOT = CodOT.Tag
        frm.OT.EstadoOT = EstadoOT.Tag
        frm.ShowDialog()

        If RegAlterado = True Then
            If Alterar = True Then
                Aplicar.Enabled = True
            End If
            CalcularCustoPrvMaoObra()
            RegAlterado = False
        End If

        RedimListView(LVPMaoObra)
        LVPMaoObra.Select()
        LVPMaoObra.Focus()

    End Sub
    Sub IncluirPrvMaterial()
        ' The material dialog also receives the object code, and a change recalculates the
        ' material cost before RegAlterado is reset.
        Dim frm As New RegFMPArtigo With {.Tag = "IncluirOTArtigo", .RegBloqueado = False}
        frm.OT.CodOT = CodOT.Tag
        frm.OT.EstadoOT = EstadoOT.Tag
        frm.CodObjecto = CodObjecto.Tag
        frm.ShowDialog()

        If RegAlterado = True Then
            If Alterar = True Then
                Aplicar.Enabled = True
            End If
            CalcularCustoPrvMateriais()
            RegAlterado = False
        End If

        RedimListView(LVPMateriais)
        LVPMateriais.Select()
        LVPMateriais.Focus()
    End Sub
    Sub IncluirPrvOutros()
        ' Same pattern for other costs, which are recalculated by CalcularCustoPrvOutros when the
        ' dialog reports a change.
        Dim frm As New RegFMPOutros With {.Tag = "IncluirOTOutros", .RegBloqueado = False}
        frm.OT.CodOT = CodOT.Tag
        frm.OT.EstadoOT = EstadoOT.Tag
        frm.ShowDialog()
        If RegAlterado = True Then
            If Alterar = True Then
                Aplicar.Enabled = True
            End If
            CalcularCustoPrvOutros()
            RegAlterado = False
        End If
        RedimListView(LVPOutros)
        LVPOutros.Select()
        LVPOutros.Focus()
    End Sub
End Class
