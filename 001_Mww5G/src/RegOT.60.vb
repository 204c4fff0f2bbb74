' Checks the request, scheduling, start, end, deadline and closing date fields of the work order
' form, and returns False at the first field that fails. Each rejecting check sets
' TB1.SelectedIndex to 1, calls Application.DoEvents so the change is drawn before the modal
' message, shows a LoadString message and focuses the offending control. Which checks run depends
' on EstadoOT.Tag, the Estado argument and Me.Tag. For start and end checks, labour rows of type
' 'H' in Cadap for this order are read first, giving the earliest recorded start and the latest
' recorded end. The entered start may not be later than that start, and the entered end may not be
' earlier than that end. Some checks ask a Yes/No question with No as the default button, and
' answering No rejects.
Imports ObsaRen
Imports Mww5G.Funções
Imports System.Data.SqlClient

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Estado is the state being moved to, and EstadoOT.Tag holds the current one. The method
    ''' returns True only when every check that applies passes. Every False return comes after a
    ''' message box, either an error notice or a question the user answered No.
    ''' </summary>
    Public Function VerificarDatasExecucao(ByVal Estado As String) As Boolean

        ' DataInicioRep starts at MaxValue and DataFimRep at MinValue so that any real row
        ' replaces them in the min and max comparisons further down. If no row yields a date, both
        ' keep these sentinels and the comparisons against recorded times are skipped.
        Dim DataInicioRep As Date = Date.MaxValue, DataFimRep As Date = Date.MinValue, DataRep As Date = Date.MinValue

        ' The request date and hour are optional. If either is filled, the two are joined with a
        ' space and the result must parse as a date.
        If DataPedido.DateValue <> "" Or HoraPedido.Text <> "" Then
            If Not IsDate(DataPedido.DateValue & " " & HoraPedido.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1027"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataPedido.Focus()
                Return False
            End If
        End If
        ' The request reading may be empty, but if filled it must be numeric.
        If RegPedido.Text <> "" Then
            If Not IsNumeric(RegPedido.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1028"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                RegPedido.Focus()
                Return False
            End If
        End If

        ' The scheduling checks run when the order is currently "PR" or is being moved to "EM".
        If EstadoOT.Tag = "PR" Or Estado = "EM" Then

            ' With a non-empty CodObjecto, a scheduled date or a scheduled reading may be given.
            ' The Else branch below, with no CodObjecto, demands the date.
            If FichaOT.CodObjecto <> "" Then

                If DataProgramado.DateValue = "" And RegProgramado.Text = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1029"), MsgBoxStyle.Information, LoadString("F0020"))
                    ' When the date control is disabled, focus goes to Avancado instead, so the
                    ' user still lands somewhere editable.
                    If DataProgramado.Enabled Then DataProgramado.Focus() Else Avancado.Focus()
                    Return False
                End If

                If DataProgramado.DateValue <> "" Or HoraProgramado.Text <> "" Then
                    If Not IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F0961"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        If DataProgramado.Enabled Then DataProgramado.Focus() Else Avancado.Focus()
                        Return False
                    End If
                End If

                ' Only when adding ("Incluir..." tags) or repeating, the scheduled start may not
                ' come before RegObjecto.DatObjecto. IsDate guards the comparison because only a
                ' reading may have been given. The message key depends on Principal.Produto, and
                ' the limiting date is appended in Propriedades.DateFormat.
                If (Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag = "RepetirOT") Then
                    If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                        If CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) < Me.RegObjecto.DatObjecto Then
                            TB1.SelectedIndex = 1
                            Application.DoEvents()
                            MsgBox(LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2974", "F2973")) & " (" & Me.RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))
                            DataProgramado.Focus()
                            Return False
                        End If
                    End If
                End If
                ' When adding or repeating a FichaOT with Sistematica set while Registos has text,
                ' the scheduled reading becomes mandatory even if a date was given.
                If (Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag = "RepetirOT") Then
                    If FichaOT.Sistematica Then
                        If Registos.Text <> "" Then
                            If RegProgramado.Text = "" Then
                                TB1.SelectedIndex = 1
                                Application.DoEvents()
                                MsgBox(LoadString("F3246"), MsgBoxStyle.Information, LoadString("F0020"))
                                RegProgramado.Focus()
                                Return False
                            End If
                        End If
                    End If
                End If

                If RegProgramado.Text <> "" Then
                    If Not IsNumeric(RegProgramado.Text) Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F1030"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        If RegProgramado.Enabled Then RegProgramado.Focus() Else Avancado.Focus()
                        Return False
                    End If
                End If

                ' Once any part of the scheduled start is filled, both the end date and the end
                ' hour are required, must parse together, and may not precede the start. An end
                ' equal to the start passes, because the comparison is a strict less-than.
                If DataProgramado.DateValue <> "" Or HoraProgramado.Text <> "" Then

                    If DataProgFim.DateValue = "" Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F1031"), MsgBoxStyle.Information, LoadString("F0020"))
                        DataProgFim.Focus()
                        Return False
                    End If
                    If HoraProgFim.Text = "" Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F1031"), MsgBoxStyle.Information, LoadString("F0020"))
                        HoraProgFim.Focus()
                        Return False
                    End If

                    If Not IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F0961"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        ' If the end date alone fails to parse, the date gets focus. Otherwise the
                        ' fault lies in the hour, so the hour gets focus.
                        If Not IsDate(DataProgFim.DateValue) Then DataProgFim.Focus() Else HoraProgFim.Focus()
                        Return False
                    End If

                    If CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) < CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        MsgBox(LoadString("F1831"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        DataProgFim.Focus()
                        Return False
                    End If

                    ' In "PR" only, the scheduled window in hours is compared with TDMPrevisto.
                    ' For example, 08:00 to 10:30 gives 150 minutes / 60 = 2.5 hours, which is
                    ' less than a TDMPrevisto of 3, so the user is asked. Yes keeps going and No
                    ' rejects.
                    If EstadoOT.Tag = "PR" Then
                        Dim Diferenca As TimeSpan = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                        If Diferenca.TotalMinutes / 60 < CDbl(TDMPrevisto.Text) Then
                            TB1.SelectedIndex = 1
                            Application.DoEvents()
                            Dim Resp As MsgBoxResult = MsgBox(LoadString("F1832"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020"))
                            If Resp = MsgBoxResult.No Then
                                DataProgFim.Focus()
                                Return False
                            End If
                        End If
                    End If

                    ' The contract question further down is asked only while Resp1 still holds
                    ' Cancel.
                    Dim Resp1 As MsgBoxResult = MsgBoxResult.Cancel

                    ' The warranty question applies only when editing an existing order that is
                    ' not Sistematica, for an object with Garantia set and a warranty date or
                    ' reading recorded.
                    If Not (Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag = "RepetirOT") Then
                        If Not FichaOT.Sistematica Then
                            If Me.RegObjecto.Garantia Then
                                If Not Me.RegObjecto.DataGarantia = Nothing Or Not Me.RegObjecto.RegGarantia = 0 Then
                                    ' The warning fires if the scheduled start falls on or before
                                    ' DiaCompleto of the warranty date, or if a numeric scheduled
                                    ' reading is at or below RegGarantia. Either condition alone
                                    ' is enough.
                                    If CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) <= DiaCompleto(Me.RegObjecto.DataGarantia) Or (IsNumeric(RegProgramado.Text) AndAlso RegProgramado.Text <= Me.RegObjecto.RegGarantia) Then

                                        ' The message lists only the warranty limits actually set:
                                        ' the date, and the reading with its UndFuncionamento
                                        ' unit. It ends with the F1065 question. Answering No
                                        ' rejects without moving focus.
                                        Dim Msg As String = LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3078", "F3077")) & Environment.NewLine & Environment.NewLine
                                        If Me.RegObjecto.DataGarantia <> CDate(Nothing) Then Msg &= " - " & LoadString("F0104") & ": " & Me.RegObjecto.DataGarantia & Environment.NewLine
                                        If Not Me.RegObjecto.RegGarantia = 0 Then Msg &= " - " & LoadString("F0112") & " (" & Me.RegObjecto.UndFuncionamento & "): " & Me.RegObjecto.RegGarantia & Environment.NewLine
                                        Msg &= Environment.NewLine & LoadString("F1065")
                                        Dim Resp As MsgBoxResult = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020"))
                                        If Resp = MsgBoxResult.No Then
                                            Return False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The contract question has the same edit-only and non-Sistematica conditions.
                    ' It needs both contract dates set, and it fires when the scheduled start lies
                    ' between DataContratoInicio and DiaCompleto of DataContratoFim, both ends
                    ' included.
                    If Resp1 = MsgBoxResult.Cancel Then
                        If Not (Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag = "RepetirOT") Then
                            If Not FichaOT.Sistematica Then
                                If Me.RegObjecto.Contrato Then
                                    If Not Me.RegObjecto.DataContratoInicio = Nothing And Not Me.RegObjecto.DataContratoFim = Nothing Then
                                        If CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) >= Me.RegObjecto.DataContratoInicio And CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) <= DiaCompleto(Me.RegObjecto.DataContratoFim) Then
                                            Dim Msg As String = LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3080", "F3079")) & Environment.NewLine & Environment.NewLine
                                            Msg &= " - " & LoadString("F0023") & " " & Me.RegObjecto.DataContratoInicio.ToString(Propriedades.DateFormat) & " " & LoadString("F0025") & " " & Me.RegObjecto.DataContratoFim.ToString(Propriedades.DateFormat) & Environment.NewLine & Environment.NewLine & LoadString("F1065")
                                            Dim Resp As MsgBoxResult = MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020"))
                                            If Resp = MsgBoxResult.No Then
                                                Return False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            Else

                ' Without a CodObjecto there is no reading alternative, so the scheduled date
                ' itself is mandatory. The end checks then repeat the rules of the branch above.
                If DataProgramado.DateValue = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1031"), MsgBoxStyle.Information, LoadString("F0020"))
                    If DataProgramado.Enabled Then DataProgramado.Focus() Else Avancado.Focus()
                    Return False
                End If
                ' The hour may be empty here. Only the joined date and hour string has to parse.
                If Not IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F0961"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    If DataProgramado.Enabled Then DataProgramado.Focus() Else Avancado.Focus()
                    Return False
                End If

                If DataProgFim.DateValue = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1031"), MsgBoxStyle.Information, LoadString("F0020"))
                    DataProgFim.Focus()
                    Return False
                End If
                If HoraProgFim.Text = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1031"), MsgBoxStyle.Information, LoadString("F0020"))
                    HoraProgFim.Focus()
                    Return False
                End If
                If Not IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F0961"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    If Not IsDate(DataProgFim.DateValue) Then DataProgFim.Focus() Else HoraProgFim.Focus()
                    Return False
                End If
                If CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) < CDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1831"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataProgFim.Focus()
                    Return False
                End If

                ' This is the same duration check as in the branch above: in "PR", a window
                ' shorter than TDMPrevisto hours needs the user's confirmation.
                If EstadoOT.Tag = "PR" Then
                    Dim Diferenca As TimeSpan = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
                    If Diferenca.TotalMinutes / 60 < CDbl(TDMPrevisto.Text) Then
                        TB1.SelectedIndex = 1
                        Application.DoEvents()
                        Dim Resp As MsgBoxResult = MsgBox(LoadString("F1832"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, LoadString("F0020"))
                        If Resp = MsgBoxResult.No Then
                            DataProgFim.Focus()
                            Return False
                        End If
                    End If
                End If
            End If

        End If

        ' Recorded labour times are loaded only when the order is currently "EM" or is moving to
        ' "TM", and only if the entered start parses. Otherwise the sentinels stay in place and
        ' the later comparisons are skipped.
        If EstadoOT.Tag = "EM" Or Estado = "TM" Then
            If IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                ' Only rows of type 'H' for the order code held in CodOT.Tag are read, with the
                ' value passed through FixString before being placed in the quoted SQL literal.
                Dim StringSQL As String = "SELECT DatAptReg, HorIniMab, MinIniMab, HorFimMab, MinFimMab, TotMaobra " &
                                        "FROM Cadap " &
                                        "WHERE CodOrdClb = '" & FixString(Me.CodOT.Tag) & "' AND " &
                                        "CodTipReg = 'H'"
                Using DSTEMP As DataSet = BDSelect(StringSQL)
                    If DSTEMP.Tables.Count <> 0 Then
                        Dim DataTemp As Date = Nothing
                        ' Each row yields a start candidate: the day of DatAptReg, plus
                        ' HorIniMab:MinIniMab when the hour is present. Missing minutes count as
                        ' 00, and a missing hour leaves midnight.
                        For Each DRTEMP As DataRow In DSTEMP.Tables(0).Rows
                            Try
                                DataTemp = Nothing
                                If Not DRTEMP.IsNull("DatAptReg") Then
                                    DataTemp = CDate(DRTEMP("DatAptReg")).Date
                                    If Not DRTEMP.IsNull("HorIniMab") Then
                                        If Not DRTEMP.IsNull("MinIniMab") Then
                                            DataTemp = CDate(CStr(DataTemp) & " " & CInt(DRTEMP("HorIniMab")).ToString("00") & ":" & CInt(DRTEMP("MinIniMab")).ToString("00"))
                                        Else
                                            DataTemp = CDate(CStr(DataTemp) & " " & CInt(DRTEMP("HorIniMab")).ToString("00") & ":00")
                                        End If
                                    End If
                                End If
                                ' Rows without DatAptReg leave DataTemp at Nothing, the same as
                                ' Date.MinValue, and so add no candidate.
                                If Not DataTemp = Nothing Then
                                    If DataInicioRep > DataTemp Then
                                        DataInicioRep = DataTemp
                                    End If
                                End If
                                ' The end candidate is rebuilt from the same start time.
                                ' Recomputing it keeps the minimum above from being affected by
                                ' the end arithmetic.
                                DataTemp = Nothing
                                If Not DRTEMP.IsNull("DatAptReg") Then
                                    DataTemp = CDate(DRTEMP("DatAptReg")).Date
                                    If Not DRTEMP.IsNull("HorIniMab") Then
                                        If Not DRTEMP.IsNull("MinIniMab") Then
                                            DataTemp = CDate(CStr(DataTemp) & " " & CInt(DRTEMP("HorIniMab")).ToString("00") & ":" & CInt(DRTEMP("MinIniMab")).ToString("00"))
                                        Else
                                            DataTemp = CDate(CStr(DataTemp) & " " & CInt(DRTEMP("HorIniMab")).ToString("00") & ":00")
                                        End If
                                    End If
                                    ' If adding TotMaobra hours crosses midnight, the end is the
                                    ' start plus TotMaobra, cut to whole minutes. A present
                                    ' HorFimMab:MinFimMab then replaces that time on the new day.
                                    ' For example, a 22:00 start plus 3 hours gives 01:00 the next
                                    ' day, and an end field of 01:30 turns it into 01:30 the next
                                    ' day.
                                    If Not DRTEMP.IsNull("TotMaobra") AndAlso DataTemp.Date <> DataTemp.AddHours(DRTEMP("TotMaobra")).Date Then
                                        DataTemp = DataTemp.AddHours(DRTEMP("TotMaobra"))
                                        DataTemp = DataTemp.Date.AddHours(DataTemp.Hour).AddMinutes(DataTemp.Minute)
                                        If Not (DRTEMP.IsNull("HorFimMab") OrElse DRTEMP.IsNull("MinFimMab") OrElse (DataTemp.Hour = CDbl(DRTEMP("HorFimMab")) AndAlso DataTemp.Minute = CDbl(DRTEMP("MinFimMab")))) Then
                                            DataTemp = DataTemp.Date.AddHours(DRTEMP("HorFimMab")).AddMinutes(DRTEMP("MinFimMab"))
                                        End If
                                    ElseIf Not DRTEMP.IsNull("HorFimMab") Then
                                        If Not DRTEMP.IsNull("MinFimMab") Then
                                            DataTemp = CDate(CStr(DataTemp.Date) & " " & CInt(DRTEMP("HorFimMab")).ToString("00") & ":" & CInt(DRTEMP("MinFimMab")).ToString("00"))
                                        Else
                                            DataTemp = CDate(CStr(DataTemp.Date) & " " & CInt(DRTEMP("HorFimMab")).ToString("00") & ":00")
                                        End If
                                    ElseIf Not DRTEMP.IsNull("TotMaobra") AndAlso IsNumeric(DRTEMP("TotMaobra")) Then
                                        DataTemp = DataTemp.AddHours(DRTEMP("TotMaobra"))
                                    End If
                                End If
                                ' The latest end across all rows is kept. A row that throws during
                                ' conversion is caught below, and the rows already processed keep
                                ' their contribution.
                                If Not DataTemp = Nothing Then
                                    If DataFimRep < DataTemp Then
                                        DataFimRep = DataTemp
                                    End If
                                End If
                            Catch ex As Exception
                                ' A row whose values do not convert is skipped; the other rows still count.
                            End Try
                        Next
                    End If
                    DSTEMP.Clear()
                End Using
            End If
        End If

        ' The actual start is mandatory and must parse. It may not be later than the earliest
        ' recorded labour start. For example, if the earliest row starts at 09:15, an entered
        ' 10:00 is rejected, and the message shows 09:15 in Propriedades.DateFormat followed by
        ' HH:mm.
        If EstadoOT.Tag = "EM" Or Estado = "TM" Then
            If DataInicio.DateValue = "" Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1034"), MsgBoxStyle.Information, LoadString("F0020"))
                DataInicio.Focus()
                Return False
            End If
            If Not IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F0019"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataInicio.Focus()
                Return False
            End If
            If Not DataInicioRep = Date.MaxValue Then
                If CDate(DataInicio.DateValue & " " & HoraInicio.Text) > DataInicioRep Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F5042") & " (" & DataInicioRep.ToString(Propriedades.DateFormat & " HH:mm") & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataInicio.Focus()
                    Return False
                End If
            End If
        End If

        ' The end checks key on the current tag "TM" alone. The comparison with DataFimRep only
        ' has effect when the loading step above ran, which needs the tag "EM" or Estado "TM".
        If EstadoOT.Tag = "TM" Then
            If DataFim.DateValue = "" Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1022"), MsgBoxStyle.Information, LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
            If Not IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F0021"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
            ' An end later than the current clock time is rejected.
            If CDate(DataFim.DateValue & " " & HoraFim.Text) > Now Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1260"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
            ' The entered end may not precede the latest recorded labour end. With no rows,
            ' DataFimRep is still MinValue and this check is skipped.
            If Not DataFimRep = Date.MinValue Then
                If CDate(DataFim.DateValue & " " & HoraFim.Text) < DataFimRep Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F5043") & " (" & DataFimRep.ToString(Propriedades.DateFormat & " HH:mm") & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataFim.Focus()
                    Return False
                End If
            End If
        End If

        ' The deadline is optional. If either its date or its hour is filled, the two together
        ' must parse.
        If DataLimite.DateValue <> "" Or HoraLimite.Text <> "" Then
            If Not IsDate(DataLimite.DateValue & " " & HoraLimite.Text) Then
                TB1.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(LoadString("F1035"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                DataLimite.Focus()
                Return False
            End If
        End If

        ' In "HI", the closing date is checked only when both closing controls are enabled. It is
        ' then required, must parse, may not be earlier than the end entered in DataFim and
        ' HoraFim, and may not be later than Now.
        If EstadoOT.Tag = "HI" Then
            If DataEncerramento.Enabled And HoraEncerramento.Enabled Then
                If DataEncerramento.DateValue = "" Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F3173"), MsgBoxStyle.Information, LoadString("F0020"))
                    DataEncerramento.Focus()
                    Return False
                End If
                If Not IsDate(DataEncerramento.DateValue & " " & HoraEncerramento.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F3174"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataEncerramento.Focus()
                    Return False
                End If
                If CDate(DataEncerramento.DateValue & " " & HoraEncerramento.Text) < CDate(DataFim.DateValue & " " & HoraFim.Text) Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F3189"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataEncerramento.Focus()
                    Return False
                End If
                If CDate(DataEncerramento.DateValue & " " & HoraEncerramento.Text) > Now Then
                    TB1.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(LoadString("F1260"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    DataEncerramento.Focus()
                    Return False
                End If
            End If
        End If

        ' This line is reached only when no check above returned False and no question was
        ' answered No.
        Return True

    End Function

End Class
