' Keeps the stored "TF" indicator rows in the Indicadores table in step with values recomputed
' from TempoFunc time records. One method does this for a single object (entity type "O") and the
' other for all records of type "P" together. Each method first loads the existing TF rows into a
' list of RegIndicador. It then walks every year from the year of the earliest time record up to
' the current year and calls CalcularTF for each one. A year with no stored row is inserted, and a
' stored row with any difference is updated. Each matched row is taken off the list, and whatever
' is left at the end is deleted in one statement keyed by UltTipInd. The object method reads the
' DSIndicadoresObjecto and DSTempoFuncObjecto datasets instead of querying, while the
' organizational method runs its own SELECTs.
Partial Public Class Indicadores

#Region "Variaveis"

#End Region

#Region "Indicadores Objectos"

    ''' <summary>
    ''' Returns True when at least one insert, update or delete reported success, and False when
    ''' nothing was written or every write failed. CodObjecto goes through FixString before it is
    ''' placed inside the DataTable.Select filter strings, but it is stored unchanged in the
    ''' CodObjeto parameter.
    ''' </summary>
    Public Function CalcularTFObjecto(ByVal CodObjecto As String) As Boolean
        ' Holds "I" (insert), "U" (update) or "" (stored row already matches, nothing to write)
        ' for the year being processed.
        Dim tempAuxOperation As String = String.Empty
        ' -1 means no usable year, either because there are no time records or because the
        ' boundary row has a null DatAptTmp. The yearly loop runs only when both bounds are set.
        Dim tempFirstYear As Integer = -1
        Dim tempLastYear As Integer = -1
        ' Comma-separated UltTipInd keys of the stored rows that no computed year claimed. These
        ' keys feed the single DELETE at the end.
        Dim tempKeyList As String = String.Empty

        ' Reused twice: first for the stored indicator rows, then for the object's TempoFunc rows.
        Dim tempRows As DataRow() = Nothing
        Dim tempFunctions As Functions = New Functions With {.Produto = Produto}
        Dim tempYear As Integer = 0
        ' A VB array bound of 21 gives 22 elements, indexes 0 to 21, one per column written. The
        ' same array is reused for every year, and all 22 entries are reassigned before each
        ' write, so nothing carries over from the previous year.
        Dim tempParamAtualizar((22 - 1)) As Functions.Param
        ' Supplies Idioma, which selects the localized indicator name used both for comparison and
        ' for writing.
        Dim tempProperties As Properties = New Properties With {.Produto = Produto}
        Dim tempRecalculateIndicador As Boolean = False

        Dim tempRegIndicador As New RegIndicador
        Dim tempListRegIndicadores As New List(Of RegIndicador)

        '--> Indicadores calculados
        If DSIndicadoresObjecto.Tables.Count <> 0 Then
            ' No sort expression is passed, so the rows come back in the table's own order. The
            ' year lookup later does not depend on that order.
            tempRows = DSIndicadoresObjecto.Tables(0).Select("CodTipInd = 'TF' AND CodObjeto = '" & tempFunctions.FixString(CodObjecto) & "'")
        Else
            tempRows = Nothing
        End If

        ' When the dataset has no table or no TF rows for this object, the list stays empty and
        ' every computed year takes the insert path.
        If tempRows IsNot Nothing AndAlso tempRows.Length <> 0 Then
            Try
                For Each tempRow As DataRow In tempRows
                    ' Null columns default to 0 or "". The object values are converted implicitly
                    ' to the RegIndicador property types, and if a conversion throws, the empty
                    ' Catch keeps the rows already added and skips the rest.
                    Dim tempNewRegIndicador As New RegIndicador With {
                        .CodIntIndicador = If(tempRow.IsNull("UltTipInd"), 0, tempRow("UltTipInd")),
                        .CodNamInd = If(tempRow.IsNull("CodNamInd"), "", tempRow("CodNamInd")),
                        .AnoIndCal = If(tempRow.IsNull("AnoIndCal"), 0, tempRow("AnoIndCal")),
                        .JanIndCal = If(tempRow.IsNull("JanIndCal"), 0, tempRow("JanIndCal")),
                        .FevIndCal = If(tempRow.IsNull("FevIndCal"), 0, tempRow("FevIndCal")),
                        .MarIndCal = If(tempRow.IsNull("MarIndCal"), 0, tempRow("MarIndCal")),
                        .AbrIndCal = If(tempRow.IsNull("AbrIndCal"), 0, tempRow("AbrIndCal")),
                        .MaiIndCal = If(tempRow.IsNull("MaiIndCal"), 0, tempRow("MaiIndCal")),
                        .JunIndCal = If(tempRow.IsNull("JunIndCal"), 0, tempRow("JunIndCal")),
                        .JulIndCal = If(tempRow.IsNull("JulIndCal"), 0, tempRow("JulIndCal")),
                        .AgoIndCal = If(tempRow.IsNull("AgoIndCal"), 0, tempRow("AgoIndCal")),
                        .SetIndCal = If(tempRow.IsNull("SetIndCal"), 0, tempRow("SetIndCal")),
                        .OutIndCal = If(tempRow.IsNull("OutIndCal"), 0, tempRow("OutIndCal")),
                        .NovIndCal = If(tempRow.IsNull("NovIndCal"), 0, tempRow("NovIndCal")),
                        .DezIndCal = If(tempRow.IsNull("DezIndCal"), 0, tempRow("DezIndCal")),
                        .TotIndCal = If(tempRow.IsNull("TotIndCal"), 0, tempRow("TotIndCal")),
                        .UndTipInd = If(tempRow.IsNull("UndTipInd"), "", tempRow("UndTipInd"))
                    }
                    tempListRegIndicadores.Add(tempNewRegIndicador)
                Next
            Catch tempException As Exception

            End Try
        End If

        '--> TEMPOFUNC - Cálculo da TF para o objecto específico
        If DSTempoFuncObjecto.Tables.Count <> 0 Then
            ' No sort argument is given, so the first and last rows are treated as the earliest
            ' and latest dates only if the table is already ordered by DatAptTmp.
            tempRows = DSTempoFuncObjecto.Tables(0).Select("CodObjeto = '" & tempFunctions.FixString(CodObjecto) & "'")
        Else
            tempRows = Nothing
        End If

        If tempRows IsNot Nothing AndAlso tempRows.Length <> 0 Then
            ' An exception anywhere in the loop is swallowed and ends it. The list is then emptied
            ' so no stored row is deleted below, and the method still returns whether earlier
            ' writes succeeded.
            Try
                ' The range is taken from the boundary rows alone. For example, if the first row
                ' falls in year N and the last in year N+2, the loop covers N through N+2, widened
                ' as described below.
                tempFirstYear = If(tempRows(0).IsNull("DatAptTmp"), -1, CDate(tempRows(0)("DatAptTmp")).Year)
                tempLastYear = If(tempRows(tempRows.Length - 1).IsNull("DatAptTmp"), -1, CDate(tempRows(tempRows.Length - 1)("DatAptTmp")).Year)

                If tempFirstYear <> -1 And tempLastYear <> -1 Then
                    ' Moves the upper bound to the current year in both directions. An older last
                    ' record still yields rows for every year up to now. A last record dated after
                    ' the current year is pulled back, so later years are not computed and any
                    ' stored rows for them stay on the removal list.
                    If tempLastYear <> Now.Year Then
                        tempLastYear = Now.Year
                    End If
                    ' If every record is dated after the current year, tempFirstYear exceeds
                    ' tempLastYear and the loop body never runs.
                    For tempYear = tempFirstYear To tempLastYear
                        tempAuxOperation = ""
                        ' The object's rows for all years are passed in together with the target
                        ' year. Which rows count toward that year is decided inside CalcularTF.
                        tempRegIndicador = CalcularTF(tempRows, tempYear)

                        ' RegIndicador is compared with Is Nothing, so FirstOrDefault returns
                        ' Nothing when no stored row has this year, and that sends the year to the
                        ' insert branch.
                        Dim tempOldRegIndicador As RegIndicador = tempListRegIndicadores.FirstOrDefault(Function(aux) aux.AnoIndCal = tempYear)

                        If Not tempOldRegIndicador Is Nothing Then
                            ' The first mismatch in the chain marks an update. The name is
                            ' compared against the localized name for the current Idioma, so
                            ' changing the language makes every stored year update even when its
                            ' values are equal. The months and total are compared with exact
                            ' equality.
                            If tempOldRegIndicador.CodNamInd <> ConverterParamAutoIndicador("TF", tempProperties.Idioma) Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.JanIndCal <> tempRegIndicador.JanIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.FevIndCal <> tempRegIndicador.FevIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.MarIndCal <> tempRegIndicador.MarIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.AbrIndCal <> tempRegIndicador.AbrIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.MaiIndCal <> tempRegIndicador.MaiIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.JunIndCal <> tempRegIndicador.JunIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.JulIndCal <> tempRegIndicador.JulIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.AgoIndCal <> tempRegIndicador.AgoIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.SetIndCal <> tempRegIndicador.SetIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.OutIndCal <> tempRegIndicador.OutIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.NovIndCal <> tempRegIndicador.NovIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.DezIndCal <> tempRegIndicador.DezIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.TotIndCal <> tempRegIndicador.TotIndCal Then
                                tempAuxOperation = "U"
                            ElseIf tempOldRegIndicador.UndTipInd <> "H" Then
                                tempAuxOperation = "U"
                            End If
                            ' Removing the row marks it as kept whether it was updated or already
                            ' matched, so it is left out of the later DELETE.
                            tempListRegIndicadores.Remove(tempOldRegIndicador)
                        Else
                            tempAuxOperation = "I"
                        End If
                        ' "" (unchanged) skips building parameters and writes nothing for this
                        ' year.
                        If tempAuxOperation = "I" Or tempAuxOperation = "U" Then
                            ' The row is scoped to entity type "O" and this object code, with
                            ' system, cost center and client left blank.
                            tempParamAtualizar(0).Campo = "CodTipEnt" : tempParamAtualizar(0).Tipo = DbType.String : tempParamAtualizar(0).Valor = "O"
                            tempParamAtualizar(1).Campo = "CodSistem" : tempParamAtualizar(1).Tipo = DbType.String : tempParamAtualizar(1).Valor = ""
                            tempParamAtualizar(2).Campo = "CodObjeto" : tempParamAtualizar(2).Tipo = DbType.String : tempParamAtualizar(2).Valor = CodObjecto
                            tempParamAtualizar(3).Campo = "CodCenCst" : tempParamAtualizar(3).Tipo = DbType.String : tempParamAtualizar(3).Valor = ""
                            tempParamAtualizar(4).Campo = "CodCliNte" : tempParamAtualizar(4).Tipo = DbType.String : tempParamAtualizar(4).Valor = ""
                            tempParamAtualizar(5).Campo = "CodTipInd" : tempParamAtualizar(5).Tipo = DbType.String : tempParamAtualizar(5).Valor = "TF"
                            tempParamAtualizar(6).Campo = "CodNamInd" : tempParamAtualizar(6).Tipo = DbType.String : tempParamAtualizar(6).Valor = ConverterParamAutoIndicador("TF", tempProperties.Idioma)
                            ' The year is written as DbType.Double, and so are the twelve months
                            ' and the total that follow.
                            tempParamAtualizar(7).Campo = "AnoIndCal" : tempParamAtualizar(7).Tipo = DbType.Double : tempParamAtualizar(7).Valor = tempYear
                            tempParamAtualizar(8).Campo = "JanIndCal" : tempParamAtualizar(8).Tipo = DbType.Double : tempParamAtualizar(8).Valor = tempRegIndicador.JanIndCal
                            tempParamAtualizar(9).Campo = "FevIndCal" : tempParamAtualizar(9).Tipo = DbType.Double : tempParamAtualizar(9).Valor = tempRegIndicador.FevIndCal
                            tempParamAtualizar(10).Campo = "MarIndCal" : tempParamAtualizar(10).Tipo = DbType.Double : tempParamAtualizar(10).Valor = tempRegIndicador.MarIndCal
                            tempParamAtualizar(11).Campo = "AbrIndCal" : tempParamAtualizar(11).Tipo = DbType.Double : tempParamAtualizar(11).Valor = tempRegIndicador.AbrIndCal
                            tempParamAtualizar(12).Campo = "MaiIndCal" : tempParamAtualizar(12).Tipo = DbType.Double : tempParamAtualizar(12).Valor = tempRegIndicador.MaiIndCal
                            tempParamAtualizar(13).Campo = "JunIndCal" : tempParamAtualizar(13).Tipo = DbType.Double : tempParamAtualizar(13).Valor = tempRegIndicador.JunIndCal
                            tempParamAtualizar(14).Campo = "JulIndCal" : tempParamAtualizar(14).Tipo = DbType.Double : tempParamAtualizar(14).Valor = tempRegIndicador.JulIndCal
                            tempParamAtualizar(15).Campo = "AgoIndCal" : tempParamAtualizar(15).Tipo = DbType.Double : tempParamAtualizar(15).Valor = tempRegIndicador.AgoIndCal
                            tempParamAtualizar(16).Campo = "SetIndCal" : tempParamAtualizar(16).Tipo = DbType.Double : tempParamAtualizar(16).Valor = tempRegIndicador.SetIndCal
                            tempParamAtualizar(17).Campo = "OutIndCal" : tempParamAtualizar(17).Tipo = DbType.Double : tempParamAtualizar(17).Valor = tempRegIndicador.OutIndCal
                            tempParamAtualizar(18).Campo = "NovIndCal" : tempParamAtualizar(18).Tipo = DbType.Double : tempParamAtualizar(18).Valor = tempRegIndicador.NovIndCal
                            tempParamAtualizar(19).Campo = "DezIndCal" : tempParamAtualizar(19).Tipo = DbType.Double : tempParamAtualizar(19).Valor = tempRegIndicador.DezIndCal
                            tempParamAtualizar(20).Campo = "TotIndCal" : tempParamAtualizar(20).Tipo = DbType.Double : tempParamAtualizar(20).Valor = tempRegIndicador.TotIndCal
                            tempParamAtualizar(21).Campo = "UndTipInd" : tempParamAtualizar(21).Tipo = DbType.String : tempParamAtualizar(21).Valor = "H"

                            If tempAuxOperation = "U" Then
                                ' tempOldRegIndicador is always set here because "U" is assigned
                                ' only in the matched branch. The stored key is concatenated
                                ' straight into the WHERE text. A False result leaves the flag
                                ' unchanged and processing goes on to the next year.
                                If tempFunctions.BDActualizar("Indicadores", tempParamAtualizar, "UltTipInd = " & tempOldRegIndicador.CodIntIndicador) Then
                                    tempRecalculateIndicador = True
                                End If
                            ElseIf tempAuxOperation = "I" Then
                                ' A failed insert returns False without stopping the loop, so the
                                ' later years are still processed.
                                If tempFunctions.BDInserir("Indicadores", tempParamAtualizar) Then
                                    tempRecalculateIndicador = True
                                End If
                            End If
                        End If

                    Next
                End If
            Catch tempException As Exception
                tempListRegIndicadores.Clear()

            End Try
        End If

        '--> Iterar indicadores a remover
        For Each tempRemoveRegIndicador As RegIndicador In tempListRegIndicadores
            ' Joins the keys with ", ". For example, leftover keys 12, 15 and 40 produce "12, 15,
            ' 40", and the empty check means no separator comes before the first key.
            tempKeyList = tempKeyList & If(tempKeyList = "", "", ", ") & tempRemoveRegIndicador.CodIntIndicador
        Next

        '--> Remover indicadores que não existam em TempoFunc para este Objecto
        If tempKeyList <> "" Then
            ' Whatever is still in the list is deleted: stored rows whose year fell outside the
            ' computed range, extra rows sharing a year with a matched one, and every stored TF
            ' row for this object when no year was computed at all (no TempoFunc rows, or a null
            ' first or last date).
            If tempFunctions.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" & tempKeyList & ")") Then
                ' A successful delete also sets the return flag, so removing stale years alone is
                ' enough to return True.
                tempRecalculateIndicador = True
            End If
        End If

        tempListRegIndicadores.Clear()

        ' True means at least one insert, update or delete succeeded during this call.
        Return tempRecalculateIndicador

    End Function

#End Region

#Region "Indicadores Organizacionais"

    ''' <summary>
    ''' Calcular a TF dos Projectos
    ''' </summary>
    ''' <returns>Sucesso/Insucesso</returns>
    Public Function CalcularTFOrg() As Boolean

        ' Follows the same insert, update and delete reconciliation as CalcularTFObjecto, but over
        ' all type "P" records pooled into one yearly series. Its data comes from database queries
        ' instead of the class datasets.
        Dim tempAuxOperation As String = String.Empty
        Dim tempFirstYear As Integer = -1
        Dim tempLastYear As Integer = -1
        Dim tempSql As String = String.Empty

        Dim tempFunctions As Functions = New Functions With {.Produto = Produto}
        Dim tempYear As Integer = 0
        ' This is a fresh 22-entry array, local to this method, with every entry set before each
        ' write.
        Dim tempParamAtualizar((22 - 1)) As Functions.Param

        Dim tempProperties As Properties = New Properties With {.Produto = Produto}
        Dim tempRecalculateIndicador As Boolean = False

        Dim tempRegIndicador As New RegIndicador
        Dim tempListRegIndicadores As New List(Of RegIndicador)

        '--> Indicadores calculados
        tempSql = "SELECT UltTipInd, CodNamInd, AnoIndCal, JanIndCal, FevIndCal, MarIndCal, AbrIndCal, MaiIndCal, JunIndCal, JulIndCal, AgoIndCal, SetIndCal, OutIndCal, NovIndCal, DezIndCal, TotIndCal, UndTipInd FROM Indicadores WHERE CodTipEnt = 'P' AND CodTipInd = 'TF' ORDER BY AnoIndCal"
        ' Loads every stored TF row with CodTipEnt 'P', with no filter on object or system. All of
        ' them are candidates for matching, and any that are left unmatched are deleted. The Using
        ' block disposes the dataset once the list has been built.
        Using IndStatsDS As DataSet = tempFunctions.BDSelect(tempSql)
            ' A table with no rows just leaves the list empty, and then every computed year is
            ' inserted.
            If IndStatsDS.Tables.Count <> 0 Then
                Try
                    For Each tempRow As DataRow In IndStatsDS.Tables(0).Rows
                        ' This is the same null-to-default mapping as in the object method. A
                        ' conversion exception ends the loop and keeps only the rows read before
                        ' it.
                        Dim tempNewRegIndicador As New RegIndicador With {
                            .CodIntIndicador = If(tempRow.IsNull("UltTipInd"), 0, tempRow("UltTipInd")),
                            .CodNamInd = If(tempRow.IsNull("CodNamInd"), "", tempRow("CodNamInd")),
                            .AnoIndCal = If(tempRow.IsNull("AnoIndCal"), 0, tempRow("AnoIndCal")),
                            .JanIndCal = If(tempRow.IsNull("JanIndCal"), 0, tempRow("JanIndCal")),
                            .FevIndCal = If(tempRow.IsNull("FevIndCal"), 0, tempRow("FevIndCal")),
                            .MarIndCal = If(tempRow.IsNull("MarIndCal"), 0, tempRow("MarIndCal")),
                            .AbrIndCal = If(tempRow.IsNull("AbrIndCal"), 0, tempRow("AbrIndCal")),
                            .MaiIndCal = If(tempRow.IsNull("MaiIndCal"), 0, tempRow("MaiIndCal")),
                            .JunIndCal = If(tempRow.IsNull("JunIndCal"), 0, tempRow("JunIndCal")),
                            .JulIndCal = If(tempRow.IsNull("JulIndCal"), 0, tempRow("JulIndCal")),
                            .AgoIndCal = If(tempRow.IsNull("AgoIndCal"), 0, tempRow("AgoIndCal")),
                            .SetIndCal = If(tempRow.IsNull("SetIndCal"), 0, tempRow("SetIndCal")),
                            .OutIndCal = If(tempRow.IsNull("OutIndCal"), 0, tempRow("OutIndCal")),
                            .NovIndCal = If(tempRow.IsNull("NovIndCal"), 0, tempRow("NovIndCal")),
                            .DezIndCal = If(tempRow.IsNull("DezIndCal"), 0, tempRow("DezIndCal")),
                            .TotIndCal = If(tempRow.IsNull("TotIndCal"), 0, tempRow("TotIndCal")),
                            .UndTipInd = If(tempRow.IsNull("UndTipInd"), "", tempRow("UndTipInd"))
                        }

                        tempListRegIndicadores.Add(tempNewRegIndicador)
                    Next
                Catch tempException As Exception

                End Try
            End If
            ' Empties the dataset, because only the copied RegIndicador list is needed from here
            ' on.
            IndStatsDS.Clear()
        End Using

        '--> TEMPOFUNC - Cálculo da TF
        tempSql = "SELECT UltAptTmp, CodTipReg, CodObjeto, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp FROM TempoFunc WHERE CodTipReg = 'P' ORDER BY DatAptTmp"
        ' The ORDER BY on DatAptTmp is what makes the first and last rows hold the earliest and
        ' latest dates. TempoFunc rows of every object with type 'P' feed the same series.
        Using TemposFuncDS As DataSet = tempFunctions.BDSelect(tempSql)

            ' With no table or no rows, no year is computed and the list keeps every stored row,
            ' so all of them fall through to the DELETE below.
            If TemposFuncDS.Tables.Count <> 0 AndAlso TemposFuncDS.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A null date in the first row or the last row leaves its bound at -1, which
                    ' skips the yearly loop entirely.
                    tempFirstYear = If(TemposFuncDS.Tables(0).Rows(0).IsNull("DatAptTmp"), -1, CDate(TemposFuncDS.Tables(0).Rows(0)("DatAptTmp")).Year)
                    tempLastYear = If(TemposFuncDS.Tables(0).Rows(TemposFuncDS.Tables(0).Rows.Count - 1).IsNull("DatAptTmp"), -1, CDate(TemposFuncDS.Tables(0).Rows(TemposFuncDS.Tables(0).Rows.Count - 1)("DatAptTmp")).Year)

                    If tempFirstYear <> -1 And tempLastYear <> -1 Then
                        ' This is the same clamp to the current year as in the object method, so a
                        ' future-dated last record shortens the range.
                        If tempLastYear <> Now.Year Then
                            tempLastYear = Now.Year
                        End If

                        For tempYear = tempFirstYear To tempLastYear
                            tempAuxOperation = ""
                            ' Select() with no arguments turns the whole table into the DataRow
                            ' array that CalcularTF takes. The array is rebuilt on every
                            ' iteration, and the filtering by year is left to CalcularTF.
                            tempRegIndicador = CalcularTF(TemposFuncDS.Tables(0).Select(), tempYear)

                            ' Only the first stored row for the year is matched. Because the query
                            ' ordered rows only by AnoIndCal, which of several same-year rows
                            ' comes first is not fixed.
                            Dim tempOldRegIndicador As RegIndicador = tempListRegIndicadores.FirstOrDefault(Function(aux) aux.AnoIndCal = tempYear)

                            If Not tempOldRegIndicador Is Nothing Then
                                ' As in the object method, a mismatch in the localized name, any
                                ' month, the total or the unit "H" makes the year an update.
                                If tempOldRegIndicador.CodNamInd <> ConverterParamAutoIndicador("TF", tempProperties.Idioma) Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.JanIndCal <> tempRegIndicador.JanIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.FevIndCal <> tempRegIndicador.FevIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.MarIndCal <> tempRegIndicador.MarIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.AbrIndCal <> tempRegIndicador.AbrIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.MaiIndCal <> tempRegIndicador.MaiIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.JunIndCal <> tempRegIndicador.JunIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.JulIndCal <> tempRegIndicador.JulIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.AgoIndCal <> tempRegIndicador.AgoIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.SetIndCal <> tempRegIndicador.SetIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.OutIndCal <> tempRegIndicador.OutIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.NovIndCal <> tempRegIndicador.NovIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.DezIndCal <> tempRegIndicador.DezIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.TotIndCal <> tempRegIndicador.TotIndCal Then
                                    tempAuxOperation = "U"
                                ElseIf tempOldRegIndicador.UndTipInd <> "H" Then
                                    tempAuxOperation = "U"
                                End If
                                ' A row taken off the list here is safe from the removal step,
                                ' whether or not it needed rewriting.
                                tempListRegIndicadores.Remove(tempOldRegIndicador)
                            Else
                                tempAuxOperation = "I"
                            End If

                            If tempAuxOperation = "I" Or tempAuxOperation = "U" Then
                                ' Organizational rows use entity type "P" with a blank object
                                ' code, which matches the CodTipEnt filter of the loading query.
                                tempParamAtualizar(0).Campo = "CodTipEnt" : tempParamAtualizar(0).Tipo = DbType.String : tempParamAtualizar(0).Valor = "P"
                                tempParamAtualizar(1).Campo = "CodSistem" : tempParamAtualizar(1).Tipo = DbType.String : tempParamAtualizar(1).Valor = ""
                                tempParamAtualizar(2).Campo = "CodObjeto" : tempParamAtualizar(2).Tipo = DbType.String : tempParamAtualizar(2).Valor = ""
                                tempParamAtualizar(3).Campo = "CodCenCst" : tempParamAtualizar(3).Tipo = DbType.String : tempParamAtualizar(3).Valor = ""
                                tempParamAtualizar(4).Campo = "CodCliNte" : tempParamAtualizar(4).Tipo = DbType.String : tempParamAtualizar(4).Valor = ""
                                tempParamAtualizar(5).Campo = "CodTipInd" : tempParamAtualizar(5).Tipo = DbType.String : tempParamAtualizar(5).Valor = "TF"
                                tempParamAtualizar(6).Campo = "CodNamInd" : tempParamAtualizar(6).Tipo = DbType.String : tempParamAtualizar(6).Valor = ConverterParamAutoIndicador("TF", tempProperties.Idioma)
                                tempParamAtualizar(7).Campo = "AnoIndCal" : tempParamAtualizar(7).Tipo = DbType.Double : tempParamAtualizar(7).Valor = tempYear
                                tempParamAtualizar(8).Campo = "JanIndCal" : tempParamAtualizar(8).Tipo = DbType.Double : tempParamAtualizar(8).Valor = tempRegIndicador.JanIndCal
                                tempParamAtualizar(9).Campo = "FevIndCal" : tempParamAtualizar(9).Tipo = DbType.Double : tempParamAtualizar(9).Valor = tempRegIndicador.FevIndCal
                                tempParamAtualizar(10).Campo = "MarIndCal" : tempParamAtualizar(10).Tipo = DbType.Double : tempParamAtualizar(10).Valor = tempRegIndicador.MarIndCal
                                tempParamAtualizar(11).Campo = "AbrIndCal" : tempParamAtualizar(11).Tipo = DbType.Double : tempParamAtualizar(11).Valor = tempRegIndicador.AbrIndCal
                                tempParamAtualizar(12).Campo = "MaiIndCal" : tempParamAtualizar(12).Tipo = DbType.Double : tempParamAtualizar(12).Valor = tempRegIndicador.MaiIndCal
                                tempParamAtualizar(13).Campo = "JunIndCal" : tempParamAtualizar(13).Tipo = DbType.Double : tempParamAtualizar(13).Valor = tempRegIndicador.JunIndCal
                                tempParamAtualizar(14).Campo = "JulIndCal" : tempParamAtualizar(14).Tipo = DbType.Double : tempParamAtualizar(14).Valor = tempRegIndicador.JulIndCal
                                tempParamAtualizar(15).Campo = "AgoIndCal" : tempParamAtualizar(15).Tipo = DbType.Double : tempParamAtualizar(15).Valor = tempRegIndicador.AgoIndCal
                                tempParamAtualizar(16).Campo = "SetIndCal" : tempParamAtualizar(16).Tipo = DbType.Double : tempParamAtualizar(16).Valor = tempRegIndicador.SetIndCal
                                tempParamAtualizar(17).Campo = "OutIndCal" : tempParamAtualizar(17).Tipo = DbType.Double : tempParamAtualizar(17).Valor = tempRegIndicador.OutIndCal
                                tempParamAtualizar(18).Campo = "NovIndCal" : tempParamAtualizar(18).Tipo = DbType.Double : tempParamAtualizar(18).Valor = tempRegIndicador.NovIndCal
                                tempParamAtualizar(19).Campo = "DezIndCal" : tempParamAtualizar(19).Tipo = DbType.Double : tempParamAtualizar(19).Valor = tempRegIndicador.DezIndCal
                                tempParamAtualizar(20).Campo = "TotIndCal" : tempParamAtualizar(20).Tipo = DbType.Double : tempParamAtualizar(20).Valor = tempRegIndicador.TotIndCal
                                tempParamAtualizar(21).Campo = "UndTipInd" : tempParamAtualizar(21).Tipo = DbType.String : tempParamAtualizar(21).Valor = "H"

                                If tempAuxOperation = "U" Then
                                    ' The update targets only the matched row's UltTipInd. A
                                    ' failed update does not stop the loop.
                                    If tempFunctions.BDActualizar("Indicadores", tempParamAtualizar, "UltTipInd = " & tempOldRegIndicador.CodIntIndicador) Then
                                        tempRecalculateIndicador = True
                                    End If
                                ElseIf tempAuxOperation = "I" Then
                                    ' Any successful insert sets the return flag.
                                    If tempFunctions.BDInserir("Indicadores", tempParamAtualizar) Then
                                        tempRecalculateIndicador = True
                                    End If
                                End If
                            End If
                        Next
                    End If
                Catch tempException As Exception
                    ' Clearing the list here keeps the DELETE below from removing stored rows
                    ' after the year loop was cut short.
                    tempListRegIndicadores.Clear()

                End Try
            End If
            ' The TempoFunc data is no longer needed once all years are processed.
            TemposFuncDS.Clear()
        End Using

        '--> Iterar indicadores a remover
        tempSql = ""
        ' tempSql was reset just above because it still held the SELECT text. Without
        ' the reset, the key list would start with that SQL.
        For Each tempRemoveRegIndicador As RegIndicador In tempListRegIndicadores
            ' Builds the comma list of UltTipInd keys, so leftover keys 7 and 9 become "7, 9".
            tempSql = tempSql & If(tempSql = "", "", ", ") & tempRemoveRegIndicador.CodIntIndicador
        Next

        '--> Remover indicadores que não existam em TempoFunc
        If tempSql <> "" Then
            ' All leftover keys are removed in a single statement. Success sets the flag even when
            ' no year was inserted or updated.
            If tempFunctions.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" & tempSql & ")") Then
                tempRecalculateIndicador = True
            End If
        End If

        tempListRegIndicadores.Clear()

        ' Returns True if any insert, update or delete succeeded, and False otherwise, including
        ' when every write failed.
        Return tempRecalculateIndicador

    End Function

#End Region

End Class
