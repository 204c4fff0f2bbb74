' Recalculates the work-order schedule and reading figures shown on this form, using its controls
' and database queries. CalcularDatasOT loads the shared FichaOT record from the programmed date,
' hour and register fields and passes it to Funções.CalcularDataOT. It then writes the new
' programmed date back and moves the planned end by the gap it had before. CalcularPrevLeituras
' fetches the alarm limits for the selected reading point and sets its list icon,
' CalcularRegFuncionamentoSug fills the end register fields, and CalcularTDM totals the planned
' task time.
Imports System.Data.SqlClient
Imports WindowsControl
Imports PluginAcessos.Acessos

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The end gap is measured before FichaOT is recalculated, because the programmed controls are
    ''' overwritten later; for example, a programmed time of 10:00 and an end of 12:30 on the same
    ''' day give 2:30, which is added again to the new programmed date.
    ''' </summary>
    Sub CalcularDatasOT()
        'SE EXISTIR DATA DE FIM PROGRAMADA CALCULAR A DIFERENÇA E PERIODOS
        Dim TPeriodoPrevistoFim As TimeSpan = TimeSpan.Zero
        ' Date and hour are joined into one string, and both start and end must parse; otherwise
        ' the gap stays zero and the end later just copies the programmed date.
        If IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) And IsDate(DataProgFim.DateValue & " " & HoraProgFim.Text) Then
            TPeriodoPrevistoFim = CDate(DataProgFim.DateValue & " " & HoraProgFim.Text) - CDate(DataProgramado.DateValue & " " & HoraProgramado.Text)
        End If

        'SE INCLUIR OT ENTAO INICALIZAR VARIAVEIS
        If Me.Tag.ToString.StartsWith("Incluir") Then
            ' In include mode the last date and register are cleared, so the calculation starts
            ' from the programmed values on screen only.
            FichaOT.DataUltima = Nothing
            FichaOT.UltimoRegisto = 0
            'SE HOUVER PREVISTA N ENTÃO PEGAR NO VALOR DA PROGRAMADA E UTILIZAR NO CALCULO
            FichaOT.DataProgramadaCalendario = If(IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CDate(DataProgramado.DateValue & " " & HoraProgramado.Text).Date, #12:00:00 AM#)
            ' A register that is not numeric is passed as -1.
            FichaOT.RegistoRegisto = If(IsNumeric(RegProgramado.Text),
                                        CInt(RegProgramado.Text),
                                        -1)

        Else     'Se não de acordo com os valores definidos no ecrã indicar a periodicidade
            ' A calendar period that is not numeric is passed as -1.
            FichaOT.PeriodicidadeCalendario = If(IsNumeric(Calendario.Text),
                                                 CInt(Calendario.Text),
                                                 -1)

            ' The unit code depends on the combo index and on which period fields are numeric.
            ' When both are numeric the index is shifted by 3 (index 1 gives 4), and a numeric
            ' calendar alone keeps the index. A numeric register alone gives 6, even with no
            ' selection, and neither gives -1.
            If UndCalendario.SelectedIndex <> -1 Then
                If IsNumeric(Calendario.Text) Then
                    If IsNumeric(Registos.Text) Then
                        FichaOT.UnidadeCalendario = UndCalendario.SelectedIndex + 3
                    Else
                        FichaOT.UnidadeCalendario = UndCalendario.SelectedIndex
                    End If
                ElseIf IsNumeric(Registos.Text) Then
                    FichaOT.UnidadeCalendario = 6
                Else
                    FichaOT.UnidadeCalendario = -1
                End If
            Else
                If IsNumeric(Registos.Text) Then
                    FichaOT.UnidadeCalendario = 6
                Else
                    FichaOT.UnidadeCalendario = -1
                End If
            End If

            FichaOT.PeriodicidadeRegistos = If(IsNumeric(Registos.Text),
                                                 CInt(Registos.Text),
                                                 -1)
        End If

        'CALCULAR A PROGRAMADA DA OT PERIODICA
        Funções.CalcularDataOT(FichaOT)

        'ATRIBUIR VALORES CALCULADOS ÀS DATAS DE PROGRAMADA 
        DataProgramado.DateValue = FichaOT.DataProgramada.ToString(Propriedades.DateFormat)
        ' The hour goes into its own control in 24-hour form.
        HoraProgramado.Text = FichaOT.DataProgramada.ToString("HH:mm")
        RegProgramado.Text = FichaOT.RegistoProgramado

        ' The end is shifted only when a nonzero gap was found and the programmed date is not
        ' Date.MaxValue.
        If Not TPeriodoPrevistoFim = TimeSpan.Zero And FichaOT.DataProgramada <> Date.MaxValue Then
            ' Add throws if the result passes the largest DateTime, and the catch then sets the
            ' end equal to the programmed date.
            Try
                DataProgFim.DateValue = FichaOT.DataProgramada.Add(TPeriodoPrevistoFim).ToString(Propriedades.DateFormat)
                HoraProgFim.Text = FichaOT.DataProgramada.Add(TPeriodoPrevistoFim).ToString("HH:mm")
            Catch ex As Exception
                DataProgFim.DateValue = FichaOT.DataProgramada.ToString(Propriedades.DateFormat)
                HoraProgFim.Text = FichaOT.DataProgramada.ToString("HH:mm")
            End Try
        Else
            DataProgFim.DateValue = FichaOT.DataProgramada.ToString(Propriedades.DateFormat)
            HoraProgFim.Text = FichaOT.DataProgramada.ToString("HH:mm")
        End If


    End Sub

    Sub CalcularPrevLeituras()
        '6. CALCULAR DATA ALARMES
        Dim LocCodPonto As String = String.Empty
        Dim LocSql As String = String.Empty

        ' The alarm fields are cleared first, so they stay blank when nothing is selected or no
        ' row is found.
        VlrAlarme1.Text = ""
        DataAlarme1.Text = ""
        VlrAlarme2.Text = ""
        DataAlarme2.Text = ""

        ' Needs an object code in the Tag, a selected point, and non-empty subitems 4 and 5.
        If Not String.IsNullOrEmpty(CodObjecto.Tag) And LVPontosLeitura.SelectedItems.Count <> 0 AndAlso (Not String.IsNullOrEmpty(LVPontosLeitura.SelectedItems(0).SubItems(4).Text) And Not String.IsNullOrEmpty(LVPontosLeitura.SelectedItems(0).SubItems(5).Text)) Then

            ' The selected item's Tag is matched against UltPonto_ to find the point code, which
            ' stays empty if no row matches.
            LocSql = "SELECT CodPonto_ FROM Leituras WHERE UltPonto_ = " & LVPontosLeitura.SelectedItems(0).Tag

            Using LocDs As DataSet = Funções.BDSelect(LocSql)
                If LocDs.Tables.Count <> 0 AndAlso LocDs.Tables(0).Rows.Count <> 0 Then
                    Try
                        LocCodPonto = If(Not LocDs.Tables(0).Rows(0).IsNull("CodPonto_"), LocDs.Tables(0).Rows(0)("CodPonto_"), "")
                    Catch ex As Exception
                        LocCodPonto = ""
                    End Try
                End If
                LocDs.Clear()
            End Using

            Parque.ActualizarPontosLeitura(CodObjecto.Tag, LocCodPonto)

            'Obter dados de alarmes
            LocSql = "SELECT VlrLeitur, DatLeitur, RefMinPto, RefMaxPto, RefAlm01_, DatAlm01_, RefAlm02_, DatAlm02_ " _
                    & "FROM PontosObj WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' AND CodPonto_ = '" & Funções.FixString(LocCodPonto) & "' "

            Using LocDs As DataSet = Funções.BDSelect(LocSql)
                If LocDs.Tables.Count <> 0 AndAlso LocDs.Tables(0).Rows.Count <> 0 Then
                    Try
                        With LocDs.Tables(0).Rows(0)
                            ' Limits are shown with thousands separators and three decimals, and
                            ' dates use the configured format plus the hour.
                            VlrAlarme1.Text = If(Not .IsNull("RefAlm01_"), CDbl(.Item("RefAlm01_")).ToString("#,##0.000"), "")
                            DataAlarme1.Text = If(Not .IsNull("DatAlm01_"), CDate(.Item("DatAlm01_")).ToString(Propriedades.DateFormat & " HH:mm"), "")

                            VlrAlarme2.Text = If(Not .IsNull("RefAlm02_"), CDbl(.Item("RefAlm02_")).ToString("#,##0.000"), "")
                            DataAlarme2.Text = If(Not .IsNull("DatAlm02_"), CDate(.Item("DatAlm02_")).ToString(Propriedades.DateFormat & " HH:mm"), "")

                            ' Icon 0 is used unless the reading and all four limits are present.
                            If Not .IsNull("VlrLeitur") AndAlso Not .IsNull("RefMinPto") AndAlso Not .IsNull("RefAlm01_") AndAlso Not .IsNull("RefMaxPto") AndAlso Not .IsNull("RefAlm02_") Then
                                ' A reading inside alarm1..alarm2 gets icon 1, a reading between
                                ' min and alarm1 or between alarm2 and max gets 2, and anything
                                ' else gets 3. With min 0, alarm1 10, alarm2 90 and max 100, a
                                ' reading of 50 gives 1, 5 or 95 give 2, and 120 gives 3.
                                ' Conversion errors are swallowed.
                                If CDbl(.Item("VlrLeitur")) >= CDbl(.Item("RefAlm01_")) And CDbl(.Item("VlrLeitur")) <= CDbl(.Item("RefAlm02_")) Then 'Bon
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 1
                                ElseIf CDbl(.Item("VlrLeitur")) >= CDbl(.Item("RefMinPto")) And CDbl(.Item("VlrLeitur")) < CDbl(.Item("RefAlm01_")) Then 'Alerta
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 2
                                ElseIf CDbl(.Item("VlrLeitur")) > CDbl(.Item("RefAlm02_")) And CDbl(.Item("VlrLeitur")) <= CDbl(.Item("RefMaxPto")) Then 'alerta
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 2
                                Else
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 3
                                End If
                            Else
                                LVPontosLeitura.SelectedItems(0).ImageIndex = 0
                            End If
                        End With
                    Catch ex As Exception

                    End Try
                End If
                LocDs.Clear()
            End Using


        End If
    End Sub

    Sub CalcularRegFuncionamentoSug()

        ' When suggestions are enabled, date plus hour is tried first and then the date alone
        ' (midnight). Both need a numeric programmed register and an object code.
        If OTParam.RegFuncionamentoSug Then
            If IsNumeric(RegProgramado.Text) And IsDate(DataFim.DateValue & " " & HoraFim.Text) And Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                RegFimTot = Funções.CalcularOTDataReg(CodObjecto.Tag, CDate(DataFim.DateValue & " " & HoraFim.Text))
                ' Convert.ToInt64 rounds the values to whole numbers for display.
                RegFimParcial.Text = Convert.ToInt64(RegFimTot.RegParcial)
                RegFimTotal.Text = Convert.ToInt64(RegFimTot.RegTotal)
            ElseIf IsNumeric(RegProgramado.Text) And IsDate(DataFim.DateValue) And Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                RegFimTot = Funções.CalcularOTDataReg(CodObjecto.Tag, CDate(DataFim.DateValue))
                RegFimParcial.Text = Convert.ToInt64(RegFimTot.RegParcial)
                RegFimTotal.Text = Convert.ToInt64(RegFimTot.RegTotal)
            End If
        Else
            ' Without suggestions only RegFimTot is updated, the text fields are left as they are,
            ' and the object code is not checked.
            If IsDate(DataFim.DateValue) Then
                RegFimTot = Funções.CalcularOTDataReg(CodObjecto.Tag, CDate(DataFim.DateValue))
            End If
        End If
    End Sub

    Sub CalcularTDM()
        Dim LocCalculado As Boolean = False
        Dim Tdmout As Double = 0
        ' Sums the planned time of every task in the order; with no tasks SUM is NULL, so
        ' LocCalculado stays False.
        Using LocDs As DataSet = Funções.BDSelect("SELECT SUM(TdmPlnPrp) As Total FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
            If LocDs.Tables.Count <> 0 AndAlso LocDs.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not LocDs.Tables(0).Rows(0).IsNull("Total") Then
                        Tdmout = LocDs.Tables(0).Rows(0).Item("Total")
                        LocCalculado = True
                    End If
                Catch ex As Exception

                End Try
            End If
            LocDs.Clear()
        End Using

        ' The plan's TDM is used only when no task total was found and a plan is set (CodIntFMP
        ' not -1); otherwise the value stays 0.
        If Not LocCalculado And Not RegFMP.CodIntFMP = -1 Then
            Tdmout = RegFMP.TDM
        End If

        TDMPrevisto.Text = Tdmout.ToDecimal
    End Sub

End Class
