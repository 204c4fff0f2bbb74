' Two checks feed work-order screens in the Trabalhos partial class. VerificarOTAlarme turns an
' OTPeriodicidade's scheduled date and an OTAlarme's thresholds into a traffic-light colour. It
' first converts the yellow and orange thresholds into day counts, then compares DataProgramada
' against the current time. VerificarOTProjecto is independent of it: it reads the database
' through a Functions helper and reports whether a code's last project belongs to a type flagged
' as systematic.
Imports ObsaRen.Connector
Imports System.DirectoryServices.AccountManagement

Partial Public Class Trabalhos

#Region "Cor Alarmes"
    ''' <summary>
    ''' Returns Green, Yellow, Orange or Red. Green is the default and is kept whenever no band
    ''' applies or an exception occurs.
    ''' </summary>
    Public Function VerificarOTAlarme(Alarme As OTAlarme, OT As OTPeriodicidade) As System.Drawing.Color
        Dim Cor As System.Drawing.Color = Color.Green
        Dim Qtd As Double = 0
        Dim QtdLaranja As Double = 0
        ' An unset DataProgramada equals the default Date, so it skips every check and returns
        ' Green.
        If OT.DataProgramada <> Nothing Then

            ' Only systematic entries can express thresholds as a percentage of their period.
            ' Non-systematic ones use fixed values from the alarm.
            If OT.Sistematica = True Then
                If Alarme.OTSistematicasUNAmarelo = OTAlarme.UN.Percentagem Then

                    ' The percentage is applied to the period converted to days, using 7 days per
                    ' week and 30 per month. Example: Dias, PeriodicidadeCalendario 30 and a
                    ' yellow value of 10 give Qtd = 3 days.
                    If OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Dias Then
                        Qtd = OT.PeriodicidadeCalendario * (Alarme.OTSistematicasAmarelo / 100)
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Semanas Then
                        Qtd = (OT.PeriodicidadeCalendario * 7) * (Alarme.OTSistematicasAmarelo / 100)
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Meses Then
                        Qtd = (OT.PeriodicidadeCalendario * 30) * (Alarme.OTSistematicasAmarelo / 100)
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Utilizacoes Then
                        ' Usage-based periods take the smaller of the calendar period and
                        ' PeriodicidadeRegistos / FMD. Example: calendar 100, registos 500 and FMD
                        ' 10 give min(100, 50) = 50, so 10% yields 5 days. FMD of 0 falls back to
                        ' the calendar period to avoid dividing by zero.
                        If OT.FMD <> 0 Then
                            If OT.PeriodicidadeCalendario < (OT.PeriodicidadeRegistos / OT.FMD) Then
                                Qtd = OT.PeriodicidadeCalendario * (Alarme.OTSistematicasAmarelo / 100)
                            Else
                                Qtd = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasAmarelo / 100)
                            End If
                        Else
                            Qtd = OT.PeriodicidadeCalendario * (Alarme.OTSistematicasAmarelo / 100)
                        End If
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.AnosSemanas Then
                        If OT.FMD <> 0 Then
                            If (OT.PeriodicidadeCalendario * 7) < (OT.PeriodicidadeRegistos / OT.FMD) Then
                                Qtd = (OT.PeriodicidadeCalendario * 7) * (Alarme.OTSistematicasAmarelo / 100)
                            Else
                                Qtd = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasAmarelo / 100)
                            End If
                        Else
                            Qtd = (OT.PeriodicidadeCalendario * 7) * (Alarme.OTSistematicasAmarelo / 100)
                        End If

                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.AnosMeses Then
                        If OT.FMD <> 0 Then
                            If (OT.PeriodicidadeCalendario * 30) < (OT.PeriodicidadeRegistos / OT.FMD) Then
                                Qtd = (OT.PeriodicidadeCalendario * 30) * (Alarme.OTSistematicasAmarelo / 100)
                            Else
                                Qtd = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasAmarelo / 100)
                            End If
                        Else
                            Qtd = (OT.PeriodicidadeCalendario * 30) * (Alarme.OTSistematicasAmarelo / 100)
                        End If
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Registos Then
                        If OT.FMD <> 0 Then
                            Qtd = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasAmarelo / 100)
                        Else
                            ' With no FMD a register-only period cannot become days. 2147483647 is
                            ' a marker that later makes the date checks skip this threshold.
                            Qtd = 2147483647
                        End If
                    End If
                Else
                    ' When the unit is not a percentage, the stored value is used directly as a
                    ' number of days. A unit matching no branch above leaves Qtd at 0.
                    Qtd = Alarme.OTSistematicasAmarelo
                End If

                ' Same conversion as for yellow, applied to the orange threshold. The result
                ' counts days after DataProgramada rather than before it.
                If Alarme.OTSistematicasUNLaranja = OTAlarme.UN.Percentagem Then
                    If OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Dias Then
                        QtdLaranja = OT.PeriodicidadeCalendario * (Alarme.OTSistematicasLaranja / 100)
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Semanas Then
                        QtdLaranja = (OT.PeriodicidadeCalendario * 7) * (Alarme.OTSistematicasLaranja / 100)
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Meses Then
                        QtdLaranja = (OT.PeriodicidadeCalendario * 30) * (Alarme.OTSistematicasLaranja / 100)
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Utilizacoes Then
                        If OT.FMD <> 0 Then
                            If OT.PeriodicidadeCalendario < OT.PeriodicidadeRegistos / OT.FMD Then
                                QtdLaranja = OT.PeriodicidadeCalendario * (Alarme.OTSistematicasLaranja / 100)
                            Else
                                QtdLaranja = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasLaranja / 100)
                            End If
                        Else
                            QtdLaranja = OT.PeriodicidadeCalendario * (Alarme.OTSistematicasLaranja / 100)
                        End If
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.AnosSemanas Then
                        If OT.FMD <> 0 Then
                            If (OT.PeriodicidadeCalendario * 7) < (OT.PeriodicidadeRegistos / OT.FMD) Then
                                QtdLaranja = (OT.PeriodicidadeCalendario * 7) * (Alarme.OTSistematicasLaranja / 100)
                            Else
                                QtdLaranja = ((OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasLaranja / 100))
                            End If
                        Else
                            QtdLaranja = (OT.PeriodicidadeCalendario * 7) * (Alarme.OTSistematicasLaranja / 100)
                        End If
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.AnosMeses Then
                        If OT.FMD <> 0 Then
                            If (OT.PeriodicidadeCalendario * 30) < (OT.PeriodicidadeRegistos / OT.FMD) Then
                                QtdLaranja = (OT.PeriodicidadeCalendario * 30) * (Alarme.OTSistematicasLaranja / 100)
                            Else
                                QtdLaranja = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasLaranja / 100)
                            End If
                        Else
                            QtdLaranja = (OT.PeriodicidadeCalendario * 30) * (Alarme.OTSistematicasLaranja / 100)
                        End If
                    ElseIf OT.UnidadeCalendario = OTPeriodicidade.UnidadeCadencia.Registos Then
                        If OT.FMD <> 0 Then
                            QtdLaranja = (OT.PeriodicidadeRegistos / OT.FMD) * (Alarme.OTSistematicasLaranja / 100)
                        Else
                            QtdLaranja = 2147483647
                        End If
                    End If
                Else
                    QtdLaranja = Alarme.OTSistematicasLaranja
                End If

            Else
                ' Non-systematic entries take both thresholds as plain day counts, with no period
                ' involved.
                Qtd = Alarme.OTNaoSistematicasAmarelo
                QtdLaranja = Alarme.OTNaoSistematicasLaranja

            End If

            ' Any exception, such as AddDays receiving an out-of-range value, is swallowed and
            ' leaves Cor as it stood.
            Try
                If OT.DataProgramada > Now Then

                    If Qtd <> 2147483647 Then
                        ' Dates further ahead than Qtd days stay Green. Example: with Qtd 3, a
                        ' date 5 days away returns Green immediately.
                        If OT.DataProgramada > Now.AddDays(Qtd) Then
                            Cor = Color.Green
                            Return Cor
                        End If

                    End If
                    If Qtd <> 2147483647 Then
                        ' Future dates within Qtd days become Yellow. With the marker value,
                        ' future dates remain Green.
                        If OT.DataProgramada >= Now And OT.DataProgramada <= Now.AddDays(Qtd) Then
                            Cor = Color.Yellow
                        End If
                    End If

                Else
                    If QtdLaranja <> 2147483647 Then
                        ' Overdue dates within QtdLaranja days become Orange. Example: with
                        ' QtdLaranja 12, a date 5 days past is Orange and one 15 days past falls
                        ' through to Red.
                        If OT.DataProgramada >= Now.AddDays(-QtdLaranja) Then
                            Cor = Color.Orange
                            Return Cor
                        End If

                    End If

                    ' Reached for overdue dates beyond the orange window, and for every overdue
                    ' date when QtdLaranja holds the marker.
                    Cor = Color.Red
                End If
            Catch ex As Exception
            End Try
        End If
        Return Cor
    End Function
#End Region

#Region "Verificar OT Projectos Sistemáticos"
    ''' <summary>
    ''' Returns True only when the row for CodOT links to a project whose type has FlgSistem set.
    ''' Missing rows, nulls and conversion errors all give False.
    ''' </summary>
    Public Function VerificarOTProjecto(CodOT As String) As Boolean
        Dim Comando As String = String.Empty
        ' The helper inherits this object's Produto before it is used for the query.
        Dim [function] As New Functions With {.Produto = Me.Produto}
        Dim Flg As Boolean = False

        ' LEFT JOINs keep the row even when the project or type is missing, so missing data
        ' surfaces as nulls rather than as no row. CodOT passes through FixString before being
        ' concatenated into the SQL text.
        Comando = "SELECT Calibra.UltPrjeto, TiposProj.FlgSistem FROM ((Calibra LEFT JOIN Projectos ON Calibra.UltPrjeto = Projectos.UltPrjeto) LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) WHERE Calibra.CodOrdClb = '" & [function].FixString(CodOT) & "'"
        Using DHTemp As DataSet = [function].BDSelect(Comando)
            If DHTemp.Tables.Count <> 0 Then
                If DHTemp.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DHTemp.Tables(0).Rows(0)
                            If Not .IsNull("UltPrjeto") Then
                                ' UltPrjeto values of -1 and 0 count as no project, the same as
                                ' null.
                                If Not CInt(.Item("UltPrjeto")) = -1 And Not CInt(.Item("UltPrjeto")) = 0 Then
                                    If Not .IsNull("FlgSistem") Then
                                        If CBool(.Item("FlgSistem")) Then
                                            Flg = True
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' The DataSet is emptied before the Using block disposes it.
            DHTemp.Clear()
        End Using

        Return Flg
    End Function
#End Region

End Class
