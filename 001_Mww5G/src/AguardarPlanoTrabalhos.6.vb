' Works out when each work order falls due from its maintenance sheet's calendar and meter rules,
' fills plan rows with forecast hours, costs and material quantities, and builds SQL filter text
' from the plan options. Sheet and forecast rows are cached in the DSFMP and DSFMPPrev datasets,
' so CarregarFMPDataSet must run before CarregarFMP, and the matching CarregarFMPPrevDataSet
' overload before each CarregarFMPPrev overload. CalcularProximaData reads the sheet through
' CarregarFMP and asks CalcularRegistoObjecto for the meter-based date. It then moves the order on
' to the next sheet, so repeated calls walk the sheet chain. Cancel and worker completion tie
' these background runs to the dialog's result.
Imports System.Math
Imports ObsaRen

Partial Public Class AguardarPlanoTrabalhos
    Inherits System.Windows.Forms.Form

    Private Sub BWPlanoTrabalhos_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWPlanoTrabalhos.RunWorkerCompleted
        ' DataSet.Clear empties the rows but keeps the tables, so later CarregarFMP calls find no
        ' match and fall back to the -1 sentinels until CarregarFMPDataSet reloads the cache.
        DSFMP.Clear()
        ' Setting DialogResult closes a modal dialog, returning Cancel when the worker stopped on
        ' request and OK otherwise.
        Me.DialogResult = IIf(e.Cancelled, Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.OK)
    End Sub

    ''' <summary>
    ''' The checked option picks which of the four workers gets the request; CancelAsync only sets
    ''' CancellationPending, so the worker's own loop must check it for the run to stop.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Principal.ImpPlanoTrabalhos.OpPlanoTrabalhos.Checked Then
            BWPlanoTrabalhos.CancelAsync()
        ElseIf Principal.ImpPlanoTrabalhos.OpCustosPlaneados.Checked Then
            BWCustosPlaneados.CancelAsync()
        ElseIf Principal.ImpPlanoTrabalhos.OpMaoObra.Checked Then
            BWMaoObra.CancelAsync()
        ElseIf Principal.ImpPlanoTrabalhos.OpMateriais.Checked Then
            BWMateriais.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Advances the order in place. UndCalendário selects the rule: 0, 1 and 2 move the calendar
    ''' date by days, weeks or months; 3, 4 and 5 do the same and also advance the meter target; 6
    ''' uses the meter only; any other value, including the -1 for a missing sheet, gives
    ''' DataProgramada = Date.MaxValue. For example, unit 1 with Calendário 2 moves a calendar date
    ''' D to D plus 14 days.
    ''' </summary>
    Public Sub CalcularProximaData(ByRef OT As Trabalho)
        Dim DatRegistoObjecto As Date = Date.MinValue
        Dim FMP As New Functions.FMP

        FMP.CodObjecto = OT.CoObjecto
        FMP.CodFMP = OT.CodFicha
        CarregarFMP(FMP)
        If FMP.UndCalendário = 0 Then
            ' Date.MinValue and Date.MaxValue act as "no date", and -1 as "no period"; any of them
            ' yields MaxValue, which then stays MaxValue on every later call.
            If OT.DataCalendario <> Date.MinValue And OT.DataCalendario <> Date.MaxValue And FMP.Calendário <> -1 Then
                OT.DataCalendario = OT.DataCalendario.AddDays(FMP.Calendário)
            Else
                OT.DataCalendario = Date.MaxValue
            End If
            OT.DataProgramada = OT.DataCalendario
        ElseIf FMP.UndCalendário = 1 Then
            If OT.DataCalendario <> Date.MinValue And OT.DataCalendario <> Date.MaxValue And FMP.Calendário <> -1 Then
                OT.DataCalendario = OT.DataCalendario.AddDays(7 * FMP.Calendário)
            Else
                OT.DataCalendario = Date.MaxValue
            End If
            OT.DataProgramada = OT.DataCalendario
        ElseIf FMP.UndCalendário = 2 Then
            If OT.DataCalendario <> Date.MinValue And OT.DataCalendario <> Date.MaxValue And FMP.Calendário <> -1 Then
                OT.DataCalendario = OT.DataCalendario.AddMonths(FMP.Calendário)
            Else
                OT.DataCalendario = Date.MaxValue
            End If
            OT.DataProgramada = OT.DataCalendario
        ElseIf FMP.UndCalendário = 3 Then
            If OT.DataCalendario <> Date.MinValue And OT.DataCalendario <> Date.MaxValue And FMP.Calendário <> -1 Then
                OT.DataCalendario = OT.DataCalendario.AddDays(FMP.Calendário)
            Else
                OT.DataCalendario = Date.MaxValue
            End If
            ' RegProgramado uses -1 and PositiveInfinity as "no meter target"; otherwise it adds
            ' the sheet's step, e.g. 1000 + 250 gives a target of 1250.
            If OT.RegProgramado <> -1 And OT.RegProgramado <> Double.PositiveInfinity And FMP.Registos <> -1 Then
                OT.RegProgramado += FMP.Registos
            Else
                OT.RegProgramado = Double.PositiveInfinity
            End If
            DatRegistoObjecto = CalcularRegistoObjecto(OT)
            ' The earlier of the calendar date and the projected meter date becomes the scheduled
            ' date; when the meter date cannot be projected it is MaxValue, so the calendar date
            ' wins.
            If OT.DataCalendario >= DatRegistoObjecto Then
                OT.DataProgramada = DatRegistoObjecto
            Else
                OT.DataProgramada = OT.DataCalendario
            End If
        ElseIf FMP.UndCalendário = 4 Then
            If OT.DataCalendario <> Date.MinValue And OT.DataCalendario <> Date.MaxValue And FMP.Calendário <> -1 Then
                OT.DataCalendario = OT.DataCalendario.AddDays(7 * FMP.Calendário)
            Else
                OT.DataCalendario = Date.MaxValue
            End If
            If OT.RegProgramado <> -1 And OT.RegProgramado <> Double.PositiveInfinity And FMP.Registos <> -1 Then
                OT.RegProgramado += FMP.Registos
            Else
                OT.RegProgramado = Double.PositiveInfinity
            End If
            DatRegistoObjecto = CalcularRegistoObjecto(OT)
            If OT.DataCalendario >= DatRegistoObjecto Then
                OT.DataProgramada = DatRegistoObjecto
            Else
                OT.DataProgramada = OT.DataCalendario
            End If
        ElseIf FMP.UndCalendário = 5 Then
            If OT.DataCalendario <> Date.MinValue And OT.DataCalendario <> Date.MaxValue And FMP.Calendário <> -1 Then
                OT.DataCalendario = OT.DataCalendario.AddMonths(FMP.Calendário)
            Else
                OT.DataCalendario = Date.MaxValue
            End If
            If OT.RegProgramado <> -1 And OT.RegProgramado <> Double.PositiveInfinity And FMP.Registos <> -1 Then
                OT.RegProgramado += FMP.Registos
            Else
                OT.RegProgramado = Double.PositiveInfinity
            End If
            DatRegistoObjecto = CalcularRegistoObjecto(OT)
            If OT.DataCalendario >= DatRegistoObjecto Then
                OT.DataProgramada = DatRegistoObjecto
            Else
                OT.DataProgramada = OT.DataCalendario
            End If
        ElseIf FMP.UndCalendário = 6 Then
            ' Meter-only sheets leave DataCalendario untouched and schedule purely on the
            ' projected meter date.
            If OT.RegProgramado <> -1 And OT.RegProgramado <> Double.PositiveInfinity And FMP.Registos <> -1 Then
                OT.RegProgramado += FMP.Registos
            Else
                OT.RegProgramado = Double.PositiveInfinity
            End If
            DatRegistoObjecto = CalcularRegistoObjecto(OT)
            OT.DataProgramada = DatRegistoObjecto
        Else
            OT.DataProgramada = Date.MaxValue
        End If
        ' The order moves on to the next sheet code; an empty code makes the next call load the
        ' sentinels and schedule at Date.MaxValue.
        OT.CodFicha = FMP.PróximaFMP
    End Sub

    ''' <summary>
    ''' Projects the day the object's meter reaches OT.RegProgramado as last reading date + (target
    ''' − current meter) / daily usage. For example, meter 1000, target 1250 and 50 per day give 5
    ''' days after the last reading. The result is Date.MaxValue when there is no reading date or
    ''' the daily usage is 0.
    ''' </summary>
    Public Function CalcularRegistoObjecto(OT As Trabalho) As Date
        Dim Sql As String = String.Empty
        Dim DatRegistoObjecto As Date = Date.MaxValue
        Dim DatUltimoRegisto As Date = Date.MinValue
        Dim ObjFunDia As Double = 0
        Dim ObjRegAtu As Double = 0

        Sql = "SELECT ObjFunDia, ObjRegAtu FROM Objectos WHERE CodObjeto = '" & Funcoes.FixString(OT.CoObjecto) & "'"
        Using DS As DataSet = Funcoes.BDSelect(Sql)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        ' Null columns default to 0; a failed conversion is swallowed and leaves 0
                        ' for whichever value was not yet read.
                        ObjFunDia = If(.IsNull("ObjFunDia") = False, .Item("ObjFunDia"), 0)
                        ObjRegAtu = If(.IsNull("ObjRegAtu") = False, .Item("ObjRegAtu"), 0)
                    End With
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using

        ' Takes the type A or F reading with the highest meter value, which is the row whose date
        ' is used, not necessarily the latest by date.
        Sql = "SELECT TOP 1 DatAptReg FROM Cadap WHERE CodObjeto = '" & Funcoes.FixString(OT.CoObjecto) & "' AND (CodTipReg = 'A' OR CodTipReg = 'F') ORDER BY ObjRegAtu DESC"
        Using DS As DataSet = Funcoes.BDSelect(Sql)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        DatUltimoRegisto = If(.IsNull("DatAptReg") = False, .Item("DatAptReg"), Date.MinValue)
                    End With
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using

        Try
            ' A target behind the current meter gives a negative day count and so a date before
            ' the last reading; any exception from AddDays, such as a result outside the Date
            ' range, leaves the MaxValue result.
            If DatUltimoRegisto <> Date.MinValue And ObjFunDia <> 0 Then
                DatRegistoObjecto = DatUltimoRegisto.AddDays((OT.RegProgramado - ObjRegAtu) / ObjFunDia)
            End If
        Catch ex As Exception

        End Try
        Return DatRegistoObjecto
    End Function

    ''' <summary>
    ''' Reads one sheet from the DSFMP cache, which must already be loaded, and uses only the first
    ''' row matching both sheet and object codes.
    ''' </summary>
    Public Sub CarregarFMP(ByRef Reg As Functions.FMP)
        Dim RowsDS() As DataRow
        Dim Sucesso As Boolean = False

        ' An empty sheet code means "no sheet": the sentinels are set and the lookup is skipped.
        If String.IsNullOrEmpty(Reg.CodFMP) Then
            Reg.Calendário = -1
            Reg.Registos = -1
            Reg.UndCalendário = -1
            Reg.PróximaFMP = ""
            Sucesso = True
        End If
        If Sucesso = False AndAlso DSFMP.Tables.Count <> 0 Then
            Try
                ' DataTable.Select runs on the cached rows, so no database query happens per
                ' order.
                RowsDS = DSFMP.Tables(0).Select("CodFicha_ = '" & Funcoes.FixString(Reg.CodFMP) & "' AND CodObjeto = '" & Funcoes.FixString(Reg.CodObjecto) & "'")
                If RowsDS.Length <> 0 Then
                    Reg.Calendário = If(RowsDS(0).IsNull("NroPrdFic") = False, RowsDS(0).Item("NroPrdFic"), -1)
                    Reg.Registos = If(RowsDS(0).IsNull("NroPrdReg") = False, RowsDS(0).Item("NroPrdReg"), -1)
                    Reg.UndCalendário = If(RowsDS(0).IsNull("PrdFicha_") = False, RowsDS(0).Item("PrdFicha_"), -1)
                    Reg.PróximaFMP = If(RowsDS(0).IsNull("CodFicPrx") = False, RowsDS(0).Item("CodFicPrx"), "")
                    Sucesso = True
                End If
            Catch ex As Exception

            End Try
        End If
        ' With no table, no matching row or an error part-way through reading, all four values go
        ' back to the sentinels, discarding any already assigned.
        If Sucesso = False Then
            Reg.Calendário = -1
            Reg.Registos = -1
            Reg.UndCalendário = -1
            Reg.PróximaFMP = ""
        End If
    End Sub

    ''' <summary>
    ''' Loads every sheet in one query and replaces the previous cache; the completion handler
    ''' clears it.
    ''' </summary>
    Public Sub CarregarFMPDataSet()
        Dim Sql As String = String.Empty

        Sql = "SELECT CodObjeto, CodFicha_, NroPrdFic, NroPrdReg, PrdFicha_, CodFicPrx FROM Fichas"
        DSFMP = Funcoes.BDSelect(Sql)
    End Sub

    ''' <summary>
    ''' Needs the grouped data from the parameterless CarregarFMPPrevDataSet. It zeroes the four
    ''' totals, then assigns them from the H, M and O rows, comparing the type without regard to
    ''' case. Grouping gives at most one row per type, so assignment rather than addition is enough,
    ''' and rows of any other type are ignored.
    ''' </summary>
    Public Sub CarregarFMPPrev(ByRef Reg As Plano)
        Dim RowsDS() As DataRow

        Reg.TotalHH = 0
        Reg.CstMaoObra = 0
        Reg.CstMateriais = 0
        Reg.CstOutros = 0
        If DSFMPPrev.Tables.Count <> 0 Then
            Try
                RowsDS = DSFMPPrev.Tables(0).Select("CodFicha_ = '" & Funcoes.FixString(Reg.CodFicha) & "' AND CodObjeto = '" & Funcoes.FixString(Reg.CodObjecto) & "'")
                If RowsDS.Length <> 0 Then
                    For Each Row In RowsDS
                        If Row.IsNull("CodTipReg") = False AndAlso Row.Item("CodTipReg").ToString.ToUpper = "H" Then
                            Reg.TotalHH = If(Row.IsNull("NroHorPrv") = False, Row.Item("NroHorPrv"), 0)
                            Reg.CstMaoObra = If(Row.IsNull("ValAptPrv") = False, Row.Item("ValAptPrv"), 0)
                        ElseIf Row.IsNull("CodTipReg") = False AndAlso Row.Item("CodTipReg").ToString.ToUpper = "M" Then
                            Reg.CstMateriais = If(Row.IsNull("ValAptPrv") = False, Row.Item("ValAptPrv"), 0)
                        ElseIf Row.IsNull("CodTipReg") = False AndAlso Row.Item("CodTipReg").ToString.ToUpper = "O" Then
                            Reg.CstOutros = If(Row.IsNull("ValAptPrv") = False, Row.Item("ValAptPrv"), 0)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Needs the detail data from CarregarFMPPrevDataSet called with the same type. H sums forecast
    ''' hours for the plan's specialty, and M sums article quantities for its article. Only TotalHH
    ''' is zeroed first, so TotalMat adds onto whatever value the caller left in it. The type
    ''' comparison here is case-sensitive, and any other type only zeroes TotalHH.
    ''' </summary>
    Public Sub CarregarFMPPrev(ByRef Reg As Plano, ByVal CodTipReg As String)
        Dim RowsDS() As DataRow

        Reg.TotalHH = 0
        If DSFMPPrev.Tables.Count <> 0 Then
            Try
                If CodTipReg = "H" Then
                    RowsDS = DSFMPPrev.Tables(0).Select("CodFicha_ = '" & Funcoes.FixString(Reg.CodFicha) & "' AND CodObjeto = '" & Funcoes.FixString(Reg.CodObjecto) & "' AND CodEspCld = '" & Funcoes.FixString(Reg.CodEspecialidade) & "'")
                    If RowsDS.Length <> 0 Then
                        For Each Row In RowsDS
                            Reg.TotalHH += If(Row.IsNull("NroHorPrv") = False, Row.Item("NroHorPrv"), 0)
                        Next
                    End If
                ElseIf CodTipReg = "M" Then
                    RowsDS = DSFMPPrev.Tables(0).Select("CodFicha_ = '" & Funcoes.FixString(Reg.CodFicha) & "' AND CodObjeto = '" & Funcoes.FixString(Reg.CodObjecto) & "' AND CodArtigo = '" & Funcoes.FixString(Reg.CodArtigo) & "'")
                    If RowsDS.Length <> 0 Then
                        For Each Row In RowsDS
                            Reg.TotalMat += If(Row.IsNull("QtdArtigo") = False, Row.Item("QtdArtigo"), 0)
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub CarregarFMPPrevDataSet()
        Dim Sql As String = String.Empty

        ' Sums hours and values per sheet, object and type, giving the one row per type that the
        ' first CarregarFMPPrev overload expects.
        Sql = "SELECT CodFicha_, CodObjeto, CodTipReg, SUM(NroHorPrv) AS NroHorPrv, SUM(ValAptPrv) AS ValAptPrv FROM PrevisaoFicha GROUP BY CodFicha_, CodObjeto, CodTipReg ORDER BY CodFicha_, CodObjeto, CodTipReg"
        DSFMPPrev = Funcoes.BDSelect(Sql)
    End Sub

    Public Sub CarregarFMPPrevDataSet(ByVal CodTipReg As String)
        Dim Sql As String = String.Empty

        ' Returns undivided rows of a single type with the specialty and article columns that the
        ' second CarregarFMPPrev overload filters on.
        Sql = "SELECT CodFicha_, CodObjeto, CodTipReg, CodEspCld, NroHorPrv, CodArtigo, QtdArtigo FROM PrevisaoFicha WHERE CodTipReg = '" & Funcoes.FixString(CodTipReg) & "' ORDER BY CodObjeto, CodFicha_"
        DSFMPPrev = Funcoes.BDSelect(Sql)
    End Sub

    ''' <summary>
    ''' Numbers weeks starting on Sunday, with week 1 being the possibly partial week that contains
    ''' 1 January. Each case adds the weekday index of 1 January before dividing by 7. For example,
    ''' if 1 January is a Wednesday (offset 3), day 4 of the year gives Floor(7 / 7) + 1 = week 2.
    ''' </summary>
    Public Function NumeroSemana(ByVal Data As Date) As Integer
        Dim Inicio As Date
        Dim DataEntre As New TimeSpan

        If IsDate(Data) Then
            Inicio = New Date(Data.Year, 1, 1)
            ' Data.Date drops the time of day, so TotalDays is a whole number of days.
            DataEntre = Data.Date - Inicio
            Select Case Inicio.DayOfWeek
                Case DayOfWeek.Sunday
                    Return CInt(Floor(DataEntre.TotalDays / 7) + 1)
                Case DayOfWeek.Monday
                    Return CInt(Floor((DataEntre.TotalDays + 1) / 7) + 1)
                Case DayOfWeek.Tuesday
                    Return CInt(Floor((DataEntre.TotalDays + 2) / 7) + 1)
                Case DayOfWeek.Wednesday
                    Return CInt(Floor((DataEntre.TotalDays + 3) / 7) + 1)
                Case DayOfWeek.Thursday
                    Return CInt(Floor((DataEntre.TotalDays + 4) / 7) + 1)
                Case DayOfWeek.Friday
                    Return CInt(Floor((DataEntre.TotalDays + 5) / 7) + 1)
                Case DayOfWeek.Saturday
                    Return CInt(Floor((DataEntre.TotalDays + 6) / 7) + 1)
            End Select
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns an AND clause with a trailing space, for appending to a WHERE on TipTrabalho. JET
    ''' gets True/False literals and SQL gets 1/0, and any other engine gets an empty string. When
    ''' CBPlaneado is unchecked, CBSistematico is ignored and both flags must be false.
    ''' </summary>
    Public Function VerificarCondicao() As String
        Dim str As String = String.Empty

        If Principal.ImpPlanoTrabalhos.CBPlaneado.Checked Then
            If Principal.ImpPlanoTrabalhos.CBSistematico.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    str = "AND TipTrabalho.FlgPlando = True AND TipTrabalho.FlgSistem = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    str = "AND TipTrabalho.FlgPlando = 1 AND TipTrabalho.FlgSistem = 1 "
                End If
            Else
                If Propriedades.MotorBD = "JET" Then
                    str = "AND TipTrabalho.FlgPlando = True AND TipTrabalho.FlgSistem = False "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    str = "AND TipTrabalho.FlgPlando = 1 AND TipTrabalho.FlgSistem = 0 "
                End If
            End If
        Else
            If Propriedades.MotorBD = "JET" Then
                str = "AND TipTrabalho.FlgPlando = False AND TipTrabalho.FlgSistem = False "
            ElseIf Propriedades.MotorBD = "SQL" Then
                str = "AND TipTrabalho.FlgPlando = 0 AND TipTrabalho.FlgSistem = 0 "
            End If
        End If
        Return str
    End Function

    ''' <summary>
    ''' Holds one plan line: the codes are the keys the CarregarFMPPrev overloads filter on, and
    ''' TotalHH, TotalMat and the cost fields are what they fill in.
    ''' </summary>
    Public Class Plano
#Region "Propriedades"
        Public Property [CodArtigo] As String
        Public Property [CodEspecialidade] As String
        Public Property [CodFicha] As String
        Public Property [CodObjecto] As String
        Public Property [CodSistema] As String
        Public Property [TipoEntidade] As String
        Public Property [CodCenCusto] As String
        Public Property [CodCliente] As String
        Public Property [CodOT] As String
        Public Property [CodOTNumero] As Integer
        Public Property [CodOTProxima] As String
        Public Property [CodTipoTrabalho] As String
        Public Property [CstMaoObra] As Double
        Public Property [CstMateriais] As Double
        Public Property [CstOutros] As Double
        Public Property [EstadoOT] As String
        Public Property [EOT] As AguardarPlanoTrabalhos.EstadoOT
        Public Property [Periodo] As Integer
        Public Property [Realizado] As Boolean
        Public Property [TotalHH] As Double
        Public Property [TotalMat] As Double
#End Region
    End Class

End Class
