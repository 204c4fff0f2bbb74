' Form-side checks for a work order, driven by the date, time and periodicity fields. The alarm
' check packs the periodicity fields into an OTPeriodicidade and passes it with the configured
' alarms to Trabalhos. The two change checks set FichaOT flags by comparing the entered start or
' end moment with the earlier value held in that date control's Tag. The deadline check colours
' the deadline controls.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Pack para Verificações"
    Public Function VerificarAlarmeOT() As Color

        ' If Calendario is blank, UnidadeCalendario is 6. Otherwise it is the selected unit index,
        ' plus 3 when Registos is filled (for example, index 1 with Registos "500" gives 4). If
        ' the last date and time do not parse, DataUltima becomes DateTime.MinValue.
        Dim regTrabalho As New OTPeriodicidade With {.DataProgramada = FichaOT.DataProgramada,
                                                     .DataUltima = If(IsDate(DataUltima.DateValue & " " & HoraUltima.Text), CDate(DataUltima.DateValue & " " & HoraUltima.Text), DateTime.MinValue),
                                                     .Sistematica = RegTipoTrabalho.Planeado And RegTipoTrabalho.Sistematico,
                                                     .UnidadeCalendario = If(Calendario.Text <> "", UndCalendario.SelectedIndex + If(Registos.Text <> "", 3, 0), 6),
                                                     .PeriodicidadeCalendario = If(IsNumeric(Calendario.Text), CInt(Calendario.Text), 0),
                                                     .PeriodicidadeRegistos = If(IsNumeric(Registos.Text), CInt(Registos.Text), 0),
                                                     .FMD = RegObjecto.FMD}


        ' The returned colour comes entirely from Trabalhos.VerificarOTAlarme.
        Return Trabalhos.VerificarOTAlarme(Propriedades.OTAlarmes, regTrabalho)

    End Function

    Public Sub VerificarDataFimAlterada()

        ' Flags are only touched while Alterar is set.
        If Alterar Then
            If IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                Dim valDataFim As Date

                Dim valNovo As Date

                Try
                    valNovo = CDate((DataFim.DateValue & " " & HoraFim.Text))
                Catch ex As Exception
                    valNovo = Nothing
                End Try

                Try
                    ' The Tag holds the earlier end value. If it does not convert, it becomes
                    ' Nothing, which for Date means Date.MinValue.
                    valDataFim = CDate(DataFim.Tag)
                Catch ex As Exception
                    valDataFim = Nothing
                End Try

                ' Any other case, such as an equal value, leaves the existing flag unchanged.
                If valDataFim <> Nothing AndAlso valNovo <> Nothing AndAlso valDataFim <> valNovo Then
                    FichaOT.DataAlteradaFim = True
                ElseIf valDataFim = Nothing AndAlso valNovo <> Nothing Then
                    FichaOT.DataAlteradaFim = True
                End If
            ElseIf DataFim.DateValue = "" And HoraFim.Text = "" Then
                FichaOT.DataAlteradaFim = False
            End If
        End If

    End Sub

    Public Sub VerificarDataInicioAlterada()

        ' Same rules as the end-date check, applied to the start fields.
        If Alterar Then
            If IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                Dim valDataInicio As Date

                Dim valNovo As Date

                Try
                    valNovo = CDate((DataInicio.DateValue & " " & HoraInicio.Text))
                Catch ex As Exception
                    valNovo = Nothing
                End Try

                Try
                    valDataInicio = CDate(DataInicio.Tag)
                Catch ex As Exception
                    valDataInicio = Nothing
                End Try

                If valDataInicio <> Nothing AndAlso valNovo <> Nothing AndAlso valDataInicio <> valNovo Then
                    FichaOT.DataAlteradaInicio = True
                ElseIf valDataInicio = Nothing AndAlso valNovo <> Nothing Then
                    FichaOT.DataAlteradaInicio = True
                End If
            ElseIf DataInicio.DateValue = "" And HoraInicio.Text = "" Then
                FichaOT.DataAlteradaInicio = False
            End If
        End If

    End Sub

    Public Sub VerificarDataLimite()

        ' Brown marks a deadline at or before the current time. Both controls get the same colour.
        DataLimite.ForeColor = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.Brown, Color.Black)
        HoraLimite.ForeColor = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, Color.Brown, Color.Black)

    End Sub

#End Region

End Class
