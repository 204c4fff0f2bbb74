' Fills the derived fields of the RegOT form from its own inputs and from a database query: cost
' totals and planned-versus-real deviations, a limit date from the start time plus an hour count
' chosen by urgency, a scheduled date worked out by Funções.CalcularDataOT, and execution start
' and end dates taken from the Cadap rows of the record. Every method reads from and writes back
' to form controls, so the order in which they run decides which values each one sees.
' CalcularDataLimite always ends by calling VerificarDataLimite. CalcularDatasExecucao calls
' CalcularRegFuncionamentoSug after it works out the end date.
Imports ObsaRen
Imports WindowsControl
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the planned (CustoP*) and real (CustoR*) inputs into the display fields, sums each
    ''' group, then fills per-line and total differences (real minus planned) and percentage
    ''' deviations.
    ''' </summary>
    Public Sub CalcularCustos()
        Dim SomaCustos As Double = 0

        CPMaoObra.Text = CustoPMaoObra.Text
        CPMateriais.Text = CustoPMateriais.Text
        CPOutros.Text = CustoPOutros.Text
        'Calcular Custos Totais
        If IsNumeric(CPMaoObra.Text) Then SomaCustos = CPMaoObra.Text
        If IsNumeric(CPMateriais.Text) Then SomaCustos += CPMateriais.Text
        If IsNumeric(CPOutros.Text) Then SomaCustos += CPOutros.Text
        ' A field that is not numeric is left out of the sum instead of failing: planned labour
        ' empty, materials 200 and other 50 give a planned total of 250.
        CTotalPrevisto.Text = SomaCustos.ToDecimal
        ' The real sum reuses this variable, and its labour line only assigns when that field is
        ' numeric, so without this reset the planned total could carry into the real one.
        SomaCustos = 0
        CRMaoObra.Text = CustoRMaoObra.Text
        CRMateriais.Text = CustoRMateriais.Text
        CROutros.Text = CustoROutros.Text
        If IsNumeric(CRMaoObra.Text) Then SomaCustos = CRMaoObra.Text
        If IsNumeric(CRMateriais.Text) Then SomaCustos += CRMateriais.Text
        If IsNumeric(CROutros.Text) Then SomaCustos += CROutros.Text
        CTotalRealizado.Text = SomaCustos.ToDecimal
        'Calcular Diferenças
        If IsNumeric(CPMaoObra.Text) And IsNumeric(CRMaoObra.Text) Then
            CDMaoObra.Text = (CRMaoObra.Text - CPMaoObra.Text).ToDecimal
            ' A planned value of zero leaves the percentage blank, because the If operator
            ' evaluates only the branch it picks.
            CPctMaoObra.Text = If(CPMaoObra.Text <> 0, (CRMaoObra.Text / CPMaoObra.Text - 1).ToString("0.00%"), "")
        Else
            CDMaoObra.Text = ""
            CPctMaoObra.Text = ""
        End If
        If IsNumeric(CPMateriais.Text) And IsNumeric(CRMateriais.Text) Then
            CDMateriais.Text = (CRMateriais.Text - CPMateriais.Text).ToDecimal
            CPctMateriais.Text = If(CPMateriais.Text <> 0, (CRMateriais.Text / CPMateriais.Text - 1).ToString("0.00%"), "")
        Else
            CDMateriais.Text = ""
            CPctMateriais.Text = ""
        End If
        If IsNumeric(CPOutros.Text) And IsNumeric(CROutros.Text) Then
            CDOutros.Text = (CROutros.Text - CPOutros.Text).ToDecimal
            CPctOutros.Text = If(CPOutros.Text <> 0, (CROutros.Text / CPOutros.Text - 1).ToString("0.00%"), "")
        Else
            CDOutros.Text = ""
            CPctOutros.Text = ""
        End If
        ' The totals row uses the total fields written above, so it has to run after them.
        If IsNumeric(CTotalPrevisto.Text) And IsNumeric(CTotalRealizado.Text) Then
            CTotalDiferença.Text = (CTotalRealizado.Text - CTotalPrevisto.Text).ToDecimal
            CTotalPct.Text = If(CTotalPrevisto.Text <> 0, (CTotalRealizado.Text / CTotalPrevisto.Text - 1).ToString("0.00%"), "")
        Else
            CTotalDiferença.Text = ""
            CTotalPct.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets the limit date and time to the start date and time plus the hours configured for the
    ''' selected urgency, then checks the result.
    ''' </summary>
    Public Sub CalcularDataLimite()
        Dim OTT As ObsaRen.OTTempos

        'Calcular Data Limite
        Propriedades.Produto = Principal.Produto
        OTT = Propriedades.OTTempos
        ' When the start date and time do not form a valid date, the limit fields keep their
        ' previous values, but the check below still runs.
        If IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
            Try
                ' Urgency index 0 to 3 selects Critico, Prioritario, Urgente or Normal. An hour
                ' count of zero, or any other index, leaves the limit unchanged. For example, a
                ' start of 08:00 with Critico = 4 gives a limit of 12:00 on the same day.
                If CBUrgencia.SelectedIndex = 0 And OTT.Critico <> 0 Then
                    DataLimite.DateValue = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Critico).ToString(Propriedades.DateFormat)
                    HoraLimite.Text = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Critico).ToString("HH:mm")
                ElseIf CBUrgencia.SelectedIndex = 1 And OTT.Prioritario <> 0 Then
                    DataLimite.DateValue = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Prioritario).ToString(Propriedades.DateFormat)
                    HoraLimite.Text = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Prioritario).ToString("HH:mm")
                ElseIf CBUrgencia.SelectedIndex = 2 And OTT.Urgente <> 0 Then
                    DataLimite.DateValue = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Urgente).ToString(Propriedades.DateFormat)
                    HoraLimite.Text = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Urgente).ToString("HH:mm")
                ElseIf CBUrgencia.SelectedIndex = 3 And OTT.Normal <> 0 Then
                    DataLimite.DateValue = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Normal).ToString(Propriedades.DateFormat)
                    HoraLimite.Text = CDate(DataInicio.DateValue & " " & HoraInicio.Text).AddHours(OTT.Normal).ToString("HH:mm")
                End If
            Catch ex As Exception
                ' If adding the hours throws, the limit falls back to the start itself.
                DataLimite.DateValue = CDate(DataInicio.DateValue & " " & HoraInicio.Text).ToString(Propriedades.DateFormat)
                HoraLimite.Text = CDate(DataInicio.DateValue & " " & HoraInicio.Text).ToString("HH:mm")
            End Try
        End If

        ' Runs whether or not a limit was computed above.
        VerificarDataLimite()
    End Sub

    ''' <summary>
    ''' Returns False only when the user rejects the date proposed in the Date.MaxValue case below.
    ''' In every other case, including when the Tag/Accao condition fails and nothing is done, it
    ''' returns True.
    ''' </summary>
    Public Function CalcularDataProgramada() As Boolean
        Dim TempoPrev As New TimeSpan

        ' Only acts when Tag starts with "Incluir" or equals "RepetirOT" and Accao is empty.
        If (Tag.ToString.StartsWith("Incluir") Or Tag = "RepetirOT") And String.IsNullOrEmpty(Accao) Then
            FichaOT.DataProgramadaCalendario = If(IsDate($"{DataProgramado.DateValue} {HoraProgramado.Text}"), CDate($"{DataProgramado.DateValue} {HoraProgramado.Text}"), Nothing)
            ' -1 is passed when the scheduled reading is not numeric.
            FichaOT.RegistoRegisto = If(IsNumeric(RegProgramado.Text), RegProgramado.Text, -1)
            ' The expected duration is measured before CalcularDataOT runs, because the scheduled
            ' fields are overwritten afterwards. For example, 09:00 to 11:30 gives 2.5 hours. When
            ' no valid start/end pair exists, TDMPrevisto is read as hours (3 gives 3 h), and
            ' otherwise the duration is zero.
            TempoPrev = If(IsDate($"{DataProgramado.DateValue} {HoraProgramado.Text}") And IsDate($"{DataProgFim.DateValue} {HoraProgFim.Text}"),
                CDate($"{DataProgFim.DateValue} {HoraProgFim.Text}") - CDate($"{DataProgramado.DateValue} {HoraProgramado.Text}"),
                If(IsNumeric(TDMPrevisto.Text), Now.Date.AddHours(TDMPrevisto.Text) - Now.Date, New TimeSpan))

            ' Fills FichaOT.DataProgramada and RegistoProgramado, which the steps below read.
            Funções.CalcularDataOT(FichaOT)

            ' For a Date, Nothing is the default value 01/01/0001 00:00, so this test means that a
            ' date was produced.
            If FichaOT.DataProgramada <> Nothing Then
                DataProgramado.DateValue = FichaOT.DataProgramada.ToString(Propriedades.DateFormat)
                HoraProgramado.Text = FichaOT.DataProgramada.ToString("HH:mm")
            End If
            ' A RegistoProgramado of zero leaves the scheduled reading field as the user typed it.
            If FichaOT.RegistoProgramado <> 0 Then
                RegProgramado.Text = FichaOT.RegistoProgramado
            End If
            If FichaOT.DataProgramada = Nothing Then
                ' With no scheduled date, the scheduled end fields are left as they are.
            ElseIf FichaOT.DataProgramada <> Date.MaxValue Then
                ' The scheduled end is the new scheduled start plus the duration measured earlier.
                ' If the addition overflows, the end is set equal to the start instead.
                Try
                    DataProgFim.DateValue = FichaOT.DataProgramada.Add(TempoPrev).ToString(Propriedades.DateFormat)
                    HoraProgFim.Text = FichaOT.DataProgramada.Add(TempoPrev).ToString("HH:mm")
                Catch ex As Exception
                    DataProgFim.DateValue = FichaOT.DataProgramada.ToString(Propriedades.DateFormat)
                    HoraProgFim.Text = FichaOT.DataProgramada.ToString("HH:mm")
                End Try
            Else
                ' With Date.MaxValue as the result, start and end are shown as that value and the
                ' user is moved to tab index 1.
                DataProgFim.DateValue = FichaOT.DataProgramada.ToString(Propriedades.DateFormat)
                HoraProgFim.Text = FichaOT.DataProgramada.ToString("HH:mm")
                TB1.SelectedIndex = 1
                ' Lets the tab change finish drawing before the modal message box takes over.
                Application.DoEvents()
                If IsNumeric(RegProgramado.Text) Then
                    ' The message shows the date, the scheduled reading with
                    ' RegObjecto.UndFuncionamento, and RegObjecto.FMD. It uses one of two string
                    ' keys depending on Principal.Produto, and No is the default button.
                    If MsgBox(Funções.LoadString("F2583") & Environment.NewLine & Environment.NewLine & " " & FichaOT.DataProgramada.ToString($"{Propriedades.DateFormat} HH:mm") & Environment.NewLine & Environment.NewLine &
                              Funções.LoadString("F2584") & " " & RegProgramado.Text & " " & RegObjecto.UndFuncionamento & " " & Environment.NewLine &
                              Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2586", "F2585")) & " " & RegObjecto.FMD & " " & RegObjecto.UndFuncionamento & "." & Environment.NewLine & Environment.NewLine &
                              Funções.LoadString("F1065"), vbYesNo + vbQuestion + vbDefaultButton2, Funções.LoadString("F0020")) = vbNo Then
                        ' Declining clears both scheduled start and end fields so that no
                        ' Date.MaxValue stays on the form.
                        DataProgramado.DateValue = ""
                        HoraProgramado.Text = ""
                        DataProgFim.DateValue = ""
                        HoraProgFim.Text = ""
                        Return False
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' For records whose EstadoOT.Tag is "EM" or "TM", fills the execution start and, for "TM", the
    ''' execution end, from the 'H' rows in Cadap. Dates the user has changed (DataAlteradaInicio,
    ''' DataAlteradaFim) are not touched.
    ''' </summary>
    Public Sub CalcularDatasExecucao()
        Dim strSelect As String = String.Empty
        Dim DatIni As DateTime = Date.MaxValue, DatFim As DateTime = Date.MinValue
        Dim DatTemp As DateTime
        Dim Encontrou As Boolean = False

        If EstadoOT.Tag = "EM" Or EstadoOT.Tag = "TM" Then
            ' One query serves both the start and the end passes. The order code goes through
            ' Funções.FixString before it is placed in the SQL text.
            strSelect = "SELECT DatAptReg, HorIniMab, MinIniMab, HorFimMab, MinFimMab, TotMaobra FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipReg = 'H'"
            Using dsTemp As DataSet = Funções.BDSelect(strSelect)
                ' The start is the earliest row date. Each row gives its DatAptReg date plus
                ' HorIniMab:MinIniMab, with minutes defaulting to 00, or just the date when the
                ' hour is null.
                If (EstadoOT.Tag = "EM" Or EstadoOT.Tag = "TM") And Not FichaOT.DataAlteradaInicio Then
                    DatIni = Date.MaxValue
                    Encontrou = False
                    If dsTemp.Tables.Count <> 0 Then
                        Try
                            For Each dRow As DataRow In dsTemp.Tables(0).Rows
                                DatTemp = Date.MinValue
                                If Not dRow.IsNull("DatAptReg") Then
                                    DatTemp = CDate(dRow("DatAptReg"))
                                    DatTemp = DatTemp.Date
                                    'Verificar Hora de Inicio
                                    If Not dRow.IsNull("HorIniMab") Then
                                        'Verificar Minutos de Inicio
                                        If Not dRow.IsNull("MinIniMab") Then
                                            ' The date and "HH:mm" are joined as text, and the
                                            ' text is converted back to a Date on assignment.
                                            DatTemp = DatTemp & " " & CInt(dRow("HorIniMab")).ToString("00") & ":" & CInt(dRow("MinIniMab")).ToString("00")
                                        Else
                                            DatTemp = DatTemp & " " & CInt(dRow("HorIniMab")).ToString("00") & ":00"
                                        End If
                                    End If
                                End If
                                If DatTemp <> Date.MinValue Then
                                    If DatIni > DatTemp Then DatIni = DatTemp
                                End If
                                ' Any row, even one with a null DatAptReg, counts as found, so the
                                ' fallback below is used only when there are no rows. An exception
                                ' ends the loop quietly and keeps whatever was gathered so far.
                                Encontrou = True
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    ' With no rows, the start comes from the scheduled date and time when
                    ' OTParam.DataEmissao is 0, otherwise from Now. When neither gives a date, it
                    ' stays Date.MaxValue and the fields are left alone.
                    If Not Encontrou Then
                        'Se não virificar registos então Data de Inicio é igual a Data Programada
                        DatIni = If(OTParam.DataEmissao = 0, If(IsDate($"{DataProgramado.DateValue} {HoraProgramado.Text}"), CDate($"{DataProgramado.DateValue} {HoraProgramado.Text}"), Date.MaxValue), Now)
                    End If
                    If DatIni <> Date.MaxValue Then
                        DataInicio.Tag = DatIni
                        DataInicio.DateValue = DatIni.Date.ToString(Propriedades.DateFormat)
                        HoraInicio.Text = DatIni.ToString("HH:mm")
                    End If
                End If
                'Calcular Data Fim
                If EstadoOT.Tag = "TM" And Not FichaOT.DataAlteradaFim Then
                    ' The end is the latest per-row end, computed only for "TM" records.
                    DatFim = Date.MinValue
                    Encontrou = False
                    If dsTemp.Tables.Count <> 0 Then
                        Try
                            For Each dRow As DataRow In dsTemp.Tables(0).Rows
                                DatTemp = Date.MinValue
                                If Not dRow.IsNull("DatAptReg") Then
                                    DatTemp = CDate(dRow("DatAptReg"))
                                    DatTemp = DatTemp.Date
                                    'Verificar Hora de Inicio
                                    If Not dRow.IsNull("HorIniMab") Then
                                        'Verificar Minutos de Inicio
                                        If Not dRow.IsNull("MinIniMab") Then
                                            DatTemp = DatTemp & " " & CInt(dRow("HorIniMab")).ToString("00") & ":" & CInt(dRow("MinIniMab")).ToString("00")
                                        Else
                                            DatTemp = DatTemp & " " & CInt(dRow("HorIniMab")).ToString("00") & ":00"
                                        End If
                                    End If
                                    If Not dRow.IsNull("TotMaobra") Then
                                        If IsNumeric(dRow("TotMaobra")) Then
                                            ' When TotMaobra hours carry the row past midnight,
                                            ' the end is start plus TotMaobra, truncated to the
                                            ' minute. A recorded HorFimMab:MinFimMab that differs
                                            ' then replaces that time of day on the new date. For
                                            ' example, 10 Mar 22:00 plus 5 h gives 11 Mar 03:00,
                                            ' and a recorded 03:30 makes it 11 Mar 03:30.
                                            If DatTemp.Date <> DatTemp.AddHours(dRow("TotMaobra")).Date Then
                                                DatTemp = DatTemp.AddHours(dRow("TotMaobra"))
                                                DatTemp = DatTemp.Date.AddHours(DatTemp.Hour).AddMinutes(DatTemp.Minute)
                                                If Not (dRow.IsNull("HorFimMab") OrElse dRow.IsNull("MinFimMab") OrElse (DatTemp.Hour = CDbl(dRow("HorFimMab")) AndAlso DatTemp.Minute = CDbl(dRow("MinFimMab")))) Then
                                                    DatTemp = DatTemp.Date.AddHours(dRow("HorFimMab")).AddMinutes(dRow("MinFimMab"))
                                                End If
                                                ' Skips the same-day rules below, which would put
                                                ' the recorded end hour back on the start date.
                                                GoTo VerificarFim
                                            End If
                                        End If
                                    End If
                                    'Verificar Hora Fim
                                    If Not dRow.IsNull("HorFimMab") AndAlso IsNumeric(dRow("HorFimMab")) Then
                                        'Verificar Minutos Fim
                                        If Not dRow.IsNull("MinFimMab") AndAlso IsNumeric(dRow("MinFimMab")) Then
                                            ' Same day: the recorded end hour and minute on the
                                            ' row's date win. For example, a start of 08:00 and an
                                            ' end of 12:15 give 12:15.
                                            DatTemp = DatTemp.Date & " " & CInt(dRow("HorFimMab")).ToString("00") & ":" & CInt(dRow("MinFimMab")).ToString("00")
                                        Else
                                            DatTemp = DatTemp.Date & " " & CInt(dRow("HorFimMab")).ToString("00") & ":00"
                                        End If
                                    ElseIf Not dRow.IsNull("TotMaobra") AndAlso IsNumeric(dRow("TotMaobra")) Then
                                        ' Without a recorded end hour, the end is the start plus
                                        ' TotMaobra hours.
                                        DatTemp = DatTemp.AddHours(dRow("TotMaobra"))
                                    End If
                                End If
VerificarFim:                   If DatTemp <> Date.MinValue Then
                                    If DatFim < DatTemp Then DatFim = DatTemp
                                End If
                                Encontrou = True
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    If Not Encontrou Then
                        ' With no rows, the end is the start fields plus TDMPrevisto hours. Those
                        ' fields may have just been refreshed by the start pass above in this same
                        ' call.
                        If IsNumeric(TDMPrevisto.Text) AndAlso IsDate($"{DataInicio.DateValue} {HoraInicio.Text}") Then
                            DatFim = CDate($"{DataInicio.DateValue} {HoraInicio.Text}")
                            Try
                                ' If adding the hours fails, DatFim stays equal to the start.
                                DatFim = DatFim.AddHours(TDMPrevisto.Text)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    If DatFim <> Date.MinValue Then
                        DataFim.Tag = DatFim
                        DataFim.DateValue = DatFim.Date.ToString(Propriedades.DateFormat)
                        HoraFim.Text = DatFim.ToString("HH:mm")
                    End If
                    ' Runs for every "TM" record not marked DataAlteradaFim, even when no end date
                    ' was found.
                    CalcularRegFuncionamentoSug()
                End If
                ' Empties the DataSet before the Using block disposes of it.
                dsTemp.Clear()
            End Using
        End If
    End Sub
End Class
