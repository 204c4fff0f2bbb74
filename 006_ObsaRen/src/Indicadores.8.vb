' Builds yearly indicator records that hold twelve monthly values plus a total, taken from one of
' two sources. CarregarValoresArtigos sums article quantities, net of returned quantities, from
' the Cadap records of the indicator's year, and puts each record in the month of its DatAptReg
' date. CarregarValoresParamAuto instead reads values already stored in the Indicadores table,
' including a companion ...Loc figure for each month and for the total. Both methods zero the
' monthly fields first, narrow their query by the entity type and entity code carried in the
' input, run it through Functions.BDSelect and return the filled record.
Partial Public Class Indicadores

#Region "Métodos Públicos"
    ' #########################################################
    ' ###  Carrega os valores para o intervalo emitido no input
    ' #########################################################
    Public Function CarregarValoresArtigos(ByVal InputInd As RegIndicador) As RegIndicador

        Dim FiltroCadAp As String = String.Empty
        Dim DatIni As DateTime = Nothing
        Dim DatFim As DateTime = Nothing
        Dim CadQuery As String = String.Empty
        ' The Functions object carries the current Produto and supplies FixString, FData and
        ' BDSelect, which build and run the query below.
        Dim f As New Functions With {.Produto = Produto}
        Dim QtdLog As Double = 0D
        Dim Ind As RegIndicador = InputInd

        ' #########################################################
        ' ###  Define a data de emissão
        ' #########################################################
        DatIni = New DateTime(InputInd.AnoIndCal, 1, 1)
        DatFim = New DateTime(InputInd.AnoIndCal, 12, 31)
        ' The range runs from 1 Jan 00:00 up to, but not including, 1 Jan 00:00 of the next year.
        DatFim = DatFim.AddDays(1)

        ' #########################################################
        ' ###  Inicia os totais para o cálculo dos indicadores
        ' #########################################################
        Ind.JanIndCal = 0
        ' All twelve months and the total start at zero so that the loop below can add into them;
        ' a month with no records stays at zero.
        Ind.FevIndCal = 0
        Ind.MarIndCal = 0
        Ind.AbrIndCal = 0
        Ind.MaiIndCal = 0
        Ind.JunIndCal = 0
        Ind.JulIndCal = 0
        Ind.AgoIndCal = 0
        Ind.SetIndCal = 0
        Ind.OutIndCal = 0
        Ind.NovIndCal = 0
        Ind.DezIndCal = 0
        Ind.TotIndCal = 0

        ' #########################################################
        ' ###  Define o Filtro para o Cadap
        ' #########################################################
        If InputInd.CodTipEntidade = "P" Then
            ' Type P adds no extra filter, so every record of the article in the year counts. A
            ' type code not listed in this chain also leaves the filter empty.
            FiltroCadAp = ""
        ElseIf InputInd.CodTipEntidade = "S" Then
            ' Matches the system code itself and any code below it. For example, entity "A1"
            ' matches "A1" and "A1.02" but not "A10", because the dot is literal in the LIKE
            ' pattern.
            FiltroCadAp = "AND (Cadap.CodSistem = '" & f.FixString(InputInd.CodEntidade) & "' OR Cadap.CodSistem LIKE '" & f.FixString(InputInd.CodEntidade & ".%") & "') "
        ElseIf InputInd.CodTipEntidade = "O" Then
            FiltroCadAp = "AND Cadap.CodObjeto = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "C" Then
            ' "All" keeps only records with FlgTipEnt 'I', across every cost centre.
            If InputInd.CodEntidade = "All" Then
                FiltroCadAp = "AND Cadap.FlgTipEnt = 'I' "
            Else
                ' Uses the same prefix rule as the system filter, applied to cost centres, and
                ' keeps only FlgTipEnt 'I' records.
                FiltroCadAp = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & f.FixString(InputInd.CodEntidade) & "' OR Cadap.CodCenCst LIKE '" & f.FixString(InputInd.CodEntidade & ".%") & "') "
            End If
        ElseIf InputInd.CodTipEntidade = "E" Then
            FiltroCadAp = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "M" Then
            ' M and T filter on TipTrabalho columns reached through the LEFT JOINs. A Cadap row
            ' with no matching Calibra or TipTrabalho row has NULL there, so it fails the equality
            ' and is left out.
            FiltroCadAp = "AND TipTrabalho.CodTipMan = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "T" Then
            FiltroCadAp = "AND TipTrabalho.CodTipTrb = '" & f.FixString(InputInd.CodEntidade) & "' "
        End If

        ' #########################################################
        ' ###  Seleciona os Registos do Cadap
        ' #########################################################
        CadQuery = "SELECT Cadap.DatAptReg, Cadap.QtdArtigo, Cadap.QtdArtDev " _
           & "FROM ((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " _
              & "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
           & "WHERE Cadap.DatAptReg >= " & f.FData(DatIni) & " AND " _
              & "Cadap.DatAptReg < " & f.FData(DatFim) & " AND " _
              & "(Cadap.CodTipReg = 'A' OR Cadap.CodTipReg = 'M') AND " _
              & "Cadap.CodArtigo = '" & f.FixString(InputInd.CodIndicador) & "' " _
              & FiltroCadAp _
              & "ORDER BY DatAptReg"

        ' The query keeps records of type A or M for the article whose code equals CodIndicador,
        ' with DatAptReg inside the half-open year range.
        Using GeraSet As DataSet = f.BDSelect(CadQuery)
            ' When no table is returned, the fields keep their zeros.
            If GeraSet.Tables.Count <> 0 Then
                ' Any exception while reading rows is caught and ignored, which leaves the totals
                ' as they were accumulated up to the failing row.
                Try
                    For Each Reg As DataRow In GeraSet.Tables(0).Rows
                        ' Rows without a date are skipped entirely, so they count neither in a
                        ' month nor in the total.
                        If Not Reg.IsNull("DatAptReg") Then
                            ' Net quantity is the delivered quantity minus the returned quantity,
                            ' with a missing value read as zero. For example, QtdArtigo 10 and
                            ' QtdArtDev 3 add 7, while QtdArtigo NULL and QtdArtDev 2 add -2.
                            QtdLog = If(Not Reg.IsNull("QtdArtigo"), Reg.Item("QtdArtigo"), 0)
                            If Not Reg.IsNull("QtdArtDev") Then
                                QtdLog -= CDbl(Reg.Item("QtdArtDev"))
                            End If
                            ' DatFim is reused here to hold the row's date. The query string is
                            ' already built, so overwriting it does not change the range.
                            DatFim = CDate(Reg.Item("DatAptReg"))
                            Select Case DatFim.Month
                                Case 1 : Ind.JanIndCal += QtdLog
                                Case 2 : Ind.FevIndCal += QtdLog
                                Case 3 : Ind.MarIndCal += QtdLog
                                Case 4 : Ind.AbrIndCal += QtdLog
                                Case 5 : Ind.MaiIndCal += QtdLog
                                Case 6 : Ind.JunIndCal += QtdLog
                                Case 7 : Ind.JulIndCal += QtdLog
                                Case 8 : Ind.AgoIndCal += QtdLog
                                Case 9 : Ind.SetIndCal += QtdLog
                                Case 10 : Ind.OutIndCal += QtdLog
                                Case 11 : Ind.NovIndCal += QtdLog
                                Case 12 : Ind.DezIndCal += QtdLog
                            End Select

                            ' Each counted row goes to exactly one month and to the total, so
                            ' TotIndCal matches the sum of the twelve months, up to floating-point
                            ' rounding.
                            Ind.TotIndCal += QtdLog
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            ' Clear empties the DataSet's tables before the Using block disposes of it.
            GeraSet.Clear()
        End Using

        Return Ind

    End Function

    ' #########################################################
    ' ###  Carrega os Valores a partir da Tabela de Indicadores
    ' #########################################################
    Public Function CarregarValoresParamAuto(ByVal InputInd As RegIndicador) As RegIndicador
        Dim CadQuery As String = String.Empty
        Dim f As New Functions With {.Produto = Produto}
        ' Properties supplies MotorBD, which is used below to add the WITH(NOLOCK) hint only when
        ' the engine is "SQL".
        Dim p As New Properties With {.Produto = Produto}
        Dim Ind As RegIndicador = InputInd
        Dim FiltroCadAp As String = String.Empty

        ' #########################################################
        ' ###  Inicia os totais - Parametrizações automáticas
        ' #########################################################
        Ind.JanIndCal = 0 : Ind.JanIndCalLoc = 0
        ' Both the ...IndCal and the ...IndCalLoc fields start at zero, and that is what the
        ' caller receives when no stored row is found.
        Ind.FevIndCal = 0 : Ind.FevIndCalLoc = 0
        Ind.MarIndCal = 0 : Ind.MarIndCalLoc = 0
        Ind.AbrIndCal = 0 : Ind.AbrIndCalLoc = 0
        Ind.MaiIndCal = 0 : Ind.MaiIndCalLoc = 0
        Ind.JunIndCal = 0 : Ind.JunIndCalLoc = 0
        Ind.JulIndCal = 0 : Ind.JulIndCalLoc = 0
        Ind.AgoIndCal = 0 : Ind.AgoIndCalLoc = 0
        Ind.SetIndCal = 0 : Ind.SetIndCalLoc = 0
        Ind.OutIndCal = 0 : Ind.OutIndCalLoc = 0
        Ind.NovIndCal = 0 : Ind.NovIndCalLoc = 0
        Ind.DezIndCal = 0 : Ind.DezIndCalLoc = 0
        Ind.TotIndCal = 0 : Ind.TotIndCalLoc = 0

        ' #########################################################
        ' ###  Define o Filtro para os Indicadores
        ' #########################################################
        If InputInd.CodTipEntidade = "P" Then
            ' Unlike CarregarValoresArtigos, each filter here is an exact match on a column of
            ' Indicadores. No child codes are included for S or C, and C adds no FlgTipEnt
            ' condition.
            FiltroCadAp = ""
        ElseIf InputInd.CodTipEntidade = "S" Then
            FiltroCadAp = "AND CodSistem = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "O" Then
            FiltroCadAp = "AND CodObjeto = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "C" Then
            FiltroCadAp = "AND CodCenCst = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "E" Then
            FiltroCadAp = "AND CodCliNte = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "M" Then
            FiltroCadAp = "AND CodTipMan = '" & f.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "T" Then
            FiltroCadAp = "AND CodTipTrb = '" & f.FixString(InputInd.CodEntidade) & "' "
        End If

        ' #########################################################
        ' ###  Seleciona os Registos dos Indicadores
        ' #########################################################
        CadQuery = "SELECT JanIndCal, JanIndCalLoc, FevIndCal, FevIndCalLoc, MarIndCal, MarIndCalLoc, AbrIndCal, AbrIndCalLoc, " _
            & "MaiIndCal, MaiIndCalLoc, JunIndCal, JunIndCalLoc, JulIndCal, JulIndCalLoc, AgoIndCal, AgoIndCalLoc, SetIndCal, " _
            & "SetIndCalLoc, OutIndCal, OutIndCalLoc, NovIndCal, NovIndCalLoc, DezIndCal, DezIndCalLoc, TotIndCal, TotIndCalLoc " _
            & "FROM Indicadores " & If(p.MotorBD = "SQL", "WITH(NOLOCK) ", "") _
            & "WHERE CodTipEnt = '" & f.FixString(InputInd.CodTipEntidade) & "' " & FiltroCadAp _
            & "AND (CodTipInd = '" & f.FixString(InputInd.CodIndicador) & "' OR CodNamInd = '" & f.FixString(InputInd.CodIndicador) _
            & "') AND AnoIndCal = " & InputInd.AnoIndCal

        ' The query matches CodTipEnt plus the entity filter and the year, and it accepts the
        ' indicator code in either CodTipInd or CodNamInd.
        Using GeraSet As DataSet = f.BDSelect(CadQuery)
            ' An empty table list and an empty result both leave every value at zero.
            If GeraSet.Tables.Count <> 0 AndAlso GeraSet.Tables.Item(0).Rows.Count <> 0 Then
                ' An exception during the copy is caught and ignored, so fields assigned before it
                ' keep their stored values and the rest stay at zero.
                Try
                    ' Only the first row is read; any further matching rows are ignored.
                    With GeraSet.Tables(0).Rows(0)
                        ' Each NULL column becomes 0, so a stored row with gaps still gives a full
                        ' set of months.
                        Ind.JanIndCal = If(Not .IsNull("JanIndCal"), .Item("JanIndCal"), 0)
                        Ind.JanIndCalLoc = If(Not .IsNull("JanIndCalLoc"), .Item("JanIndCalLoc"), 0)
                        Ind.FevIndCal = If(Not .IsNull("FevIndCal"), .Item("FevIndCal"), 0)
                        Ind.FevIndCalLoc = If(Not .IsNull("FevIndCalLoc"), .Item("FevIndCalLoc"), 0)
                        Ind.MarIndCal = If(Not .IsNull("MarIndCal"), .Item("MarIndCal"), 0)
                        Ind.MarIndCalLoc = If(Not .IsNull("MarIndCalLoc"), .Item("MarIndCalLoc"), 0)
                        Ind.AbrIndCal = If(Not .IsNull("AbrIndCal"), .Item("AbrIndCal"), 0)
                        Ind.AbrIndCalLoc = If(Not .IsNull("AbrIndCalLoc"), .Item("AbrIndCalLoc"), 0)
                        Ind.MaiIndCal = If(Not .IsNull("MaiIndCal"), .Item("MaiIndCal"), 0)
                        Ind.MaiIndCalLoc = If(Not .IsNull("MaiIndCalLoc"), .Item("MaiIndCalLoc"), 0)
                        Ind.JunIndCal = If(Not .IsNull("JunIndCal"), .Item("JunIndCal"), 0)
                        Ind.JunIndCalLoc = If(Not .IsNull("JunIndCalLoc"), .Item("JunIndCalLoc"), 0)
                        Ind.JulIndCal = If(Not .IsNull("JulIndCal"), .Item("JulIndCal"), 0)
                        Ind.JulIndCalLoc = If(Not .IsNull("JulIndCalLoc"), .Item("JulIndCalLoc"), 0)
                        Ind.AgoIndCal = If(Not .IsNull("AgoIndCal"), .Item("AgoIndCal"), 0)
                        Ind.AgoIndCalLoc = If(Not .IsNull("AgoIndCalLoc"), .Item("AgoIndCalLoc"), 0)
                        Ind.SetIndCal = If(Not .IsNull("SetIndCal"), .Item("SetIndCal"), 0)
                        Ind.SetIndCalLoc = If(Not .IsNull("SetIndCalLoc"), .Item("SetIndCalLoc"), 0)
                        Ind.OutIndCal = If(Not .IsNull("OutIndCal"), .Item("OutIndCal"), 0)
                        Ind.OutIndCalLoc = If(Not .IsNull("OutIndCalLoc"), .Item("OutIndCalLoc"), 0)
                        Ind.NovIndCal = If(Not .IsNull("NovIndCal"), .Item("NovIndCal"), 0)
                        Ind.NovIndCalLoc = If(Not .IsNull("NovIndCalLoc"), .Item("NovIndCalLoc"), 0)
                        Ind.DezIndCal = If(Not .IsNull("DezIndCal"), .Item("DezIndCal"), 0)
                        Ind.DezIndCalLoc = If(Not .IsNull("DezIndCalLoc"), .Item("DezIndCalLoc"), 0)
                        ' The totals are taken as stored in the table, not recomputed from the
                        ' months.
                        Ind.TotIndCal = If(Not .IsNull("TotIndCal"), .Item("TotIndCal"), 0)
                        Ind.TotIndCalLoc = If(Not .IsNull("TotIndCalLoc"), .Item("TotIndCalLoc"), 0)
                    End With
                Catch ex As Exception

                End Try
            End If
            ' Clear empties the DataSet's tables before the Using block disposes of it.
            GeraSet.Clear()
        End Using

        ' Assigning to the function name sets the return value, the same as Return Ind.
        CarregarValoresParamAuto = Ind

    End Function

#End Region

End Class
