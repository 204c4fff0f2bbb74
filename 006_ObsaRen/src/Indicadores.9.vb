' Sums a year of recorded values per month into an indicator record, translates the codes inside
' "PAuto(...)" formula calls between a chosen language and the PT code list, and starts or ends
' the time-calculation datasets. CarregarValoresRubricas builds one grouped query for the engine
' named by Properties.MotorBD, runs it through Functions.BDSelect and spreads the returned rows
' over the month fields and the yearly totals. Both formula converters gather the codes first and
' then rewrite them, each code going through ConverterParamAutoIndicador, which maps by index
' between the parallel language arrays and PT. IniciarCalculoTempos runs six loaders;
' FinalizarCalculoTempos clears six datasets.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared

Partial Public Class Indicadores

    ''' <summary>
    ''' Takes the record's year, entity type, entity code and account code, and returns it with its
    ''' twelve month pairs and its total pair filled. Ind starts as InputInd, so callers should take
    ''' the returned value.
    ''' </summary>
    Public Function CarregarValoresRubricas(ByVal InputInd As RegIndicador) As RegIndicador

        Dim L_Entidade As String = String.Empty
        Dim L_DataIni As Date = Date.MinValue
        Dim L_DataFim As Date = Date.MinValue
        Dim Func As New Functions With {.Produto = Produto}
        Dim Prop As New Properties With {.Produto = Produto}
        Dim Ind As RegIndicador = InputInd

        ' The range is one calendar year, 1 January 00:00 up to, but not including, 1 January
        ' 00:00 of the next year, so grouping by MONTH yields at most one row per month.
        L_DataIni = New Date(InputInd.AnoIndCal, 1, 1)
        L_DataFim = New Date(InputInd.AnoIndCal, 12, 31)
        L_DataFim = L_DataFim.AddDays(1)

        ' Every month pair and both totals go to zero first because the loop below adds with +=;
        ' without this reset, values already in the record would be carried into the new sums.
        Ind.JanIndCal = 0
        Ind.JanIndCalLoc = 0
        Ind.FevIndCal = 0
        Ind.FevIndCalLoc = 0
        Ind.MarIndCal = 0
        Ind.MarIndCalLoc = 0
        Ind.AbrIndCal = 0
        Ind.AbrIndCalLoc = 0
        Ind.MaiIndCal = 0
        Ind.MaiIndCalLoc = 0
        Ind.JunIndCal = 0
        Ind.JunIndCalLoc = 0
        Ind.JulIndCal = 0
        Ind.JulIndCalLoc = 0
        Ind.AgoIndCal = 0
        Ind.AgoIndCalLoc = 0
        Ind.SetIndCal = 0
        Ind.SetIndCalLoc = 0
        Ind.OutIndCal = 0
        Ind.OutIndCalLoc = 0
        Ind.NovIndCal = 0
        Ind.NovIndCalLoc = 0
        Ind.DezIndCal = 0
        Ind.DezIndCalLoc = 0
        Ind.TotIndCal = 0
        Ind.TotIndCalLoc = 0

        ' CodTipEntidade picks one filter fragment to join to the WHERE clause; "P" and any code
        ' not listed here leave it empty, so the whole year is summed. For "S" and "C" the code
        ' matches itself or any child code: with CodEntidade "A1", both "A1" and "A1.2" match, but
        ' "A10" does not, because the LIKE pattern is "A1.%".
        If InputInd.CodTipEntidade = "P" Then
            L_Entidade = ""
        ElseIf InputInd.CodTipEntidade = "S" Then
            L_Entidade = "AND (Cadap.CodSistem = '" & Func.FixString(InputInd.CodEntidade) &
                "' OR Cadap.CodSistem LIKE '" & Func.FixString(InputInd.CodEntidade & ".%") & "') "
        ElseIf InputInd.CodTipEntidade = "O" Then
            ' "O" keeps only records of exactly one object code, with no child codes.
            L_Entidade = "AND Cadap.CodObjeto = '" & Func.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "C" Then
            ' "C" takes only records flagged 'I' in FlgTipEnt, then matches the cost centre or its
            ' children the same way as "S".
            L_Entidade = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Func.FixString(InputInd.CodEntidade) &
                "' OR Cadap.CodCenCst LIKE '" & Func.FixString(InputInd.CodEntidade & ".%") & "') "
        ElseIf InputInd.CodTipEntidade = "E" Then
            ' "E" takes only records flagged 'E' whose client code matches exactly.
            L_Entidade = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Func.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "M" Then
            ' "M" and "T" filter on TipTrabalho, which is reached through two LEFT JOINs; a record
            ' with no matching Calibra or TipTrabalho row has nulls in these columns, so it drops
            ' out under these two filters.
            L_Entidade = "AND TipTrabalho.CodTipMan = '" & Func.FixString(InputInd.CodEntidade) & "' "
        ElseIf InputInd.CodTipEntidade = "T" Then
            L_Entidade = "AND TipTrabalho.CodTipTrb = '" & Func.FixString(InputInd.CodEntidade) & "' "
        End If

        ' L_Entidade now changes from the filter fragment into the full query text, with the
        ' fragment embedded in it. The JET and SQL texts differ only in null handling (IIF with IS
        ' NULL versus ISNULL), so any change to the joins, filters or grouping has to be made in
        ' both.
        If Prop.MotorBD = "JET" Then

            'Valor do Rubrica

            L_Entidade = "SELECT MONTH(Cadap.DatAptReg) AS Data, " &
                "SUM(IIF(Cadap.ValAptReg IS NULL, 0, Cadap.ValAptReg)) AS Total, " &
                "SUM(IIF(Cadap.ValAptRegLoc IS NULL, 0, Cadap.ValAptRegLoc)) AS TotalLoc " &
                "FROM ((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " &
                "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                "WHERE Cadap.DatAptReg >= " & Func.FData(CStr(L_DataIni)) & " AND Cadap.DatAptReg < " & Func.FData(CStr(L_DataFim)) & " " & L_Entidade &
                If(InputInd.CodIndicador <> "All", "AND (Cadap.CodConta_ = '" & Func.FixString(InputInd.CodIndicador) &
                   "' OR Cadap.CodConta_ LIKE '" & Func.FixString(InputInd.CodIndicador & ".%") & "') ", "") &
                "GROUP BY MONTH(Cadap.DatAptReg) ORDER BY MONTH(Cadap.DatAptReg)"

        ElseIf Prop.MotorBD = "SQL" Then

            'Valor do Rubrica

            L_Entidade = "SELECT MONTH(Cadap.DatAptReg) AS Data, " &
                "SUM(ISNULL(Cadap.ValAptReg, 0)) AS Total, " &
                "SUM(ISNULL(Cadap.ValAptRegLoc, 0)) AS TotalLoc " &
                "FROM ((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " &
                "TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                "WHERE Cadap.DatAptReg >= " & Func.FData(CStr(L_DataIni)) & " AND Cadap.DatAptReg < " & Func.FData(CStr(L_DataFim)) & " " & L_Entidade &
                If(InputInd.CodIndicador <> "All", "AND (Cadap.CodConta_ = '" & Func.FixString(InputInd.CodIndicador) &
                   "' OR Cadap.CodConta_ LIKE '" & Func.FixString(InputInd.CodIndicador & ".%") & "') ", "") &
                "GROUP BY MONTH(Cadap.DatAptReg) ORDER BY MONTH(Cadap.DatAptReg)"

        End If

        ' The Using block disposes the DataSet when the method leaves it; an empty result set
        ' skips the loop and leaves every field at zero.
        Using RubricasAP As DataSet = Func.BDSelect(L_Entidade)

            If RubricasAP.Tables.Count <> 0 _
                AndAlso RubricasAP.Tables(0).Rows.Count <> 0 Then

                ' Any exception raised while reading rows ends the loop. The sums already added
                ' stay, and the method still returns Ind.
                Try

                    For Each Linha As DataRow In RubricasAP.Tables(0).Rows

                        ' A row whose month is null adds to no month and to neither total.
                        If Not Linha.IsNull("Data") Then

                            ' Data holds the month number 1 to 12, and each case adds to its own
                            ' month pair. Because the query groups by month, each case is hit once
                            ' at most per call.
                            Select Case Linha("Data")

                                Case 1
                                    Ind.JanIndCal += Linha("Total")
                                    Ind.JanIndCalLoc += Linha("TotalLoc")
                                Case 2
                                    Ind.FevIndCal += Linha("Total")
                                    Ind.FevIndCalLoc += Linha("TotalLoc")
                                Case 3
                                    Ind.MarIndCal += Linha("Total")
                                    Ind.MarIndCalLoc += Linha("TotalLoc")
                                Case 4
                                    Ind.AbrIndCal += Linha("Total")
                                    Ind.AbrIndCalLoc += Linha("TotalLoc")
                                Case 5
                                    Ind.MaiIndCal += Linha("Total")
                                    Ind.MaiIndCalLoc += Linha("TotalLoc")
                                Case 6
                                    Ind.JunIndCal += Linha("Total")
                                    Ind.JunIndCalLoc += Linha("TotalLoc")
                                Case 7
                                    Ind.JulIndCal += Linha("Total")
                                    Ind.JulIndCalLoc += Linha("TotalLoc")
                                Case 8
                                    Ind.AgoIndCal += Linha("Total")
                                    Ind.AgoIndCalLoc += Linha("TotalLoc")
                                Case 9
                                    Ind.SetIndCal += Linha("Total")
                                    Ind.SetIndCalLoc += Linha("TotalLoc")
                                Case 10
                                    Ind.OutIndCal += Linha("Total")
                                    Ind.OutIndCalLoc += Linha("TotalLoc")
                                Case 11
                                    Ind.NovIndCal += Linha("Total")
                                    Ind.NovIndCalLoc += Linha("TotalLoc")
                                Case 12
                                    Ind.DezIndCal += Linha("Total")
                                    Ind.DezIndCalLoc += Linha("TotalLoc")

                            End Select

                            ' The totals take every row that has a month, so TotIndCal is the sum
                            ' of the twelve months; for example, rows for month 1 with 100 and
                            ' month 3 with 50 give JanIndCal 100, MarIndCal 50 and TotIndCal 150.
                            Ind.TotIndCal += Linha("Total")
                            Ind.TotIndCalLoc += Linha("TotalLoc")

                        End If

                    Next

                Catch Ex As Exception

                End Try

            End If

            RubricasAP.Clear()

        End Using

        Return Ind

    End Function

    ''' <summary>
    ''' For formulas where the code inside "PAuto(" ends at a comma, such as "PAuto(X,1)", the code
    ''' is translated toward PT with the (Integer, String) overload, and a code not found becomes
    ''' empty. Each "PAuto(" must be followed later by a comma; otherwise IndexOf gives -1, the
    ''' length goes negative and Substring throws.
    ''' </summary>
    Public Function ConverterFormulaIndComposto(ByVal Formula As String, ByVal IdiomaFormula As Integer) As String

        Dim Inicio As Integer = 0
        Dim CodInd As String = String.Empty
        Dim ListaCodInd As New List(Of String)
        Dim NovaFormula As String = Formula

        While NovaFormula.Contains("PAuto(")

            ' Tracing "PAuto(X,1)+PAuto(Y,2)": the first pass takes X and strips every "PAuto(X,"
            ' from the working copy, leaving "1)+PAuto(Y,2)", and the second pass takes Y.
            ' Stripping all copies of a code lists each code once and makes the loop end.
            Inicio = NovaFormula.IndexOf("PAuto(")
            ' The offset 6 is the length of "PAuto(", so the code runs from just after the
            ' parenthesis up to the first comma after it.
            CodInd = NovaFormula.Substring(Inicio + 6, NovaFormula.IndexOf(",", Inicio) - Inicio - 6)
            ListaCodInd.Add(CodInd)
            NovaFormula = NovaFormula.Replace("PAuto(" & CodInd & ",", "")

        End While

        ' The working copy was consumed by the stripping, so the rewrite starts again from the
        ' original text.
        NovaFormula = Formula

        For Each CodOriginal As String In ListaCodInd
            CodInd = ConverterParamAutoIndicador(IdiomaFormula, CodOriginal)
            NovaFormula = NovaFormula.Replace("PAuto(" & CodOriginal & ",", "PAuto(" & CodInd & ",")
        Next

        Return NovaFormula

    End Function

    ''' <summary>
    ''' Same two phases as the composite converter, but the code inside "PAuto(" ends at the next
    ''' ")", as in "PAuto(X)*2". Each "PAuto(" needs a later ")" for the Substring length to stay
    ''' valid.
    ''' </summary>
    Public Function ConverterFormulaIndSimples(ByVal Formula As String, ByVal IdiomaFormula As Integer) As String

        Dim Inicio As Integer = 0
        Dim CodInd As String = String.Empty
        Dim ListaCodInd As New List(Of String)
        Dim NovaFormula As String = Formula

        While NovaFormula.Contains("PAuto(")

            Inicio = NovaFormula.IndexOf("PAuto(")
            CodInd = NovaFormula.Substring(Inicio + 6, NovaFormula.IndexOf(")", Inicio) - Inicio - 6)
            ListaCodInd.Add(CodInd)
            NovaFormula = NovaFormula.Replace("PAuto(" & CodInd & ")", "")

        End While

        NovaFormula = Formula

        For Each CodOriginal As String In ListaCodInd

            CodInd = ConverterParamAutoIndicador(IdiomaFormula, CodOriginal)

            NovaFormula = NovaFormula.Replace("PAuto(" & CodOriginal & ")", "PAuto(" & CodInd & ")")

        Next

        Return NovaFormula

    End Function

    ''' <summary>
    ''' Translates toward PT: it finds Parametro in the array for the language number and returns
    ''' the PT entry at the same index. If Parametro sits at index 4 of EN, the result is PT(4).
    ''' This holds only while all the language arrays stay parallel, in the same order.
    ''' Array.IndexOf compares exact, case-sensitive strings, and an unknown code gives "".
    ''' </summary>
    Public Function ConverterParamAutoIndicador(ByVal Idioma As Integer, ByVal Parametro As String) As String

        Select Case Idioma

            Case 0 'Inglês

                ConverterParamAutoIndicador = If(Array.IndexOf(EN, Parametro) <> -1, PT(Array.IndexOf(EN, Parametro)), "")

            Case 1 'Espanhol

                ConverterParamAutoIndicador = If(Array.IndexOf(ES, Parametro) <> -1, PT(Array.IndexOf(ES, Parametro)), "")

            Case 2 'Português

                ' For language 2 the search and the result both use PT, so a known code comes back
                ' unchanged and an unknown one becomes "".
                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, PT(Array.IndexOf(PT, Parametro)), "")

            Case 3 'Romeno

                ConverterParamAutoIndicador = If(Array.IndexOf(RO, Parametro) <> -1, PT(Array.IndexOf(RO, Parametro)), "")

            Case 4 'Francês

                ConverterParamAutoIndicador = If(Array.IndexOf(FR, Parametro) <> -1, PT(Array.IndexOf(FR, Parametro)), "")

            Case 5 'Brasileiro

                ConverterParamAutoIndicador = If(Array.IndexOf(BR, Parametro) <> -1, PT(Array.IndexOf(BR, Parametro)), "")

            Case 6 'Russo

                ConverterParamAutoIndicador = If(Array.IndexOf(RU, Parametro) <> -1, PT(Array.IndexOf(RU, Parametro)), "")

            Case 7 'Vietnamita

                ConverterParamAutoIndicador = If(Array.IndexOf(VN, Parametro) <> -1, PT(Array.IndexOf(VN, Parametro)), "")

            Case 8 'Italiano

                ConverterParamAutoIndicador = If(Array.IndexOf(IT, Parametro) <> -1, PT(Array.IndexOf(IT, Parametro)), "")

            Case 9 'Czechoslovak

                ConverterParamAutoIndicador = If(Array.IndexOf(CZ, Parametro) <> -1, PT(Array.IndexOf(CZ, Parametro)), "")

            Case 10 'Polonês

                ConverterParamAutoIndicador = If(Array.IndexOf(PL, Parametro) <> -1, PT(Array.IndexOf(PL, Parametro)), "")

            Case 11 'Norueguês

                ConverterParamAutoIndicador = If(Array.IndexOf(NO, Parametro) <> -1, PT(Array.IndexOf(NO, Parametro)), "")


            Case 12 'Tailandês

                ConverterParamAutoIndicador = If(Array.IndexOf(TH, Parametro) <> -1, PT(Array.IndexOf(TH, Parametro)), "")

            Case 13 'Alemao

                ConverterParamAutoIndicador = If(Array.IndexOf(DE, Parametro) <> -1, PT(Array.IndexOf(DE, Parametro)), "")

            Case 14 'Chinês 

                ConverterParamAutoIndicador = If(Array.IndexOf(CN, Parametro) <> -1, PT(Array.IndexOf(CN, Parametro)), "")

            Case 15 'Arabe

                ConverterParamAutoIndicador = If(Array.IndexOf(SA, Parametro) <> -1, PT(Array.IndexOf(SA, Parametro)), "")

            Case 16 'Holandês 

                ConverterParamAutoIndicador = If(Array.IndexOf(NL, Parametro) <> -1, PT(Array.IndexOf(NL, Parametro)), "")

            Case 17 'Hungarian

                ConverterParamAutoIndicador = If(Array.IndexOf(HU, Parametro) <> -1, PT(Array.IndexOf(HU, Parametro)), "")

            Case 18 'Croatian

                ConverterParamAutoIndicador = If(Array.IndexOf(HR, Parametro) <> -1, PT(Array.IndexOf(HR, Parametro)), "")

            Case 19 'Bosnian

                ConverterParamAutoIndicador = If(Array.IndexOf(BA, Parametro) <> -1, PT(Array.IndexOf(BA, Parametro)), "")

            Case 20 'Serbian

                ConverterParamAutoIndicador = If(Array.IndexOf(SR, Parametro) <> -1, PT(Array.IndexOf(SR, Parametro)), "")

            ' A language number outside 0 to 20 gives an empty string, for any Parametro.
            Case Else

                ConverterParamAutoIndicador = ""

        End Select

    End Function

    ''' <summary>
    ''' Translates the other way, from PT to the chosen language: with Parametro at PT index 4 and
    ''' Idioma 0, the result is EN(4). This overload differs from the one above only in argument
    ''' order, so swapping the arguments at a call site silently changes the direction.
    ''' </summary>
    Public Function ConverterParamAutoIndicador(ByVal Parametro As String, ByVal Idioma As Integer) As String

        Select Case Idioma

            Case 0 'Inglês

                ' An unknown PT code returns "" here as well, the same as a code missing from the
                ' source array in the other overload.
                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, EN(Array.IndexOf(PT, Parametro)), "")

            Case 1 'Espanhol

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, ES(Array.IndexOf(PT, Parametro)), "")

            Case 2 'Português

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, PT(Array.IndexOf(PT, Parametro)), "")

            Case 3 'Romeno

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, RO(Array.IndexOf(PT, Parametro)), "")

            Case 4 'Francês

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, FR(Array.IndexOf(PT, Parametro)), "")

            Case 5 'Brasileiro

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, BR(Array.IndexOf(PT, Parametro)), "")

            Case 6 'Russo

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, RU(Array.IndexOf(PT, Parametro)), "")

            Case 7 'Vietnamita

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, VN(Array.IndexOf(PT, Parametro)), "")

            Case 8 'Italiano

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, IT(Array.IndexOf(PT, Parametro)), "")

            Case 9 'Czechoslovak

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, CZ(Array.IndexOf(PT, Parametro)), "")

            Case 10 'Polonês

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, PL(Array.IndexOf(PT, Parametro)), "")

            Case 11 'Norueguês

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, NO(Array.IndexOf(PT, Parametro)), "")


            Case 12 'Tailandês

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, TH(Array.IndexOf(PT, Parametro)), "")

            Case 13 'Alemao

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, DE(Array.IndexOf(PT, Parametro)), "")

            Case 14 'Chinês 

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, CN(Array.IndexOf(PT, Parametro)), "")

            Case 15 'Arabe

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, SA(Array.IndexOf(PT, Parametro)), "")

            Case 16 'Holandês 

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, NL(Array.IndexOf(PT, Parametro)), "")

            Case 17 'Hungarian

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, HU(Array.IndexOf(PT, Parametro)), "")

            Case 18 'Croatian

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, HR(Array.IndexOf(PT, Parametro)), "")

            Case 19 'Bosnian

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, BA(Array.IndexOf(PT, Parametro)), "")

            Case 20 'Serbian

                ConverterParamAutoIndicador = If(Array.IndexOf(PT, Parametro) <> -1, SR(Array.IndexOf(PT, Parametro)), "")

            Case Else

                ConverterParamAutoIndicador = ""

        End Select

    End Function

    ''' <summary>
    ''' DataSet.Clear removes the rows from every table in these six datasets but keeps the DataSet
    ''' objects and their tables, so they can be filled again.
    ''' </summary>
    Public Sub FinalizarCalculoTempos()

        DSIndicadoresObjecto.Clear()
        DSIndicadoresSistema.Clear()
        DSTempoFuncObjecto.Clear()
        DSTempoFuncSistema.Clear()
        DSTempoReqObjecto.Clear()
        DSTempoReqSistema.Clear()

    End Sub

    ''' <summary>
    ''' Runs the six loaders in a fixed order: indicator times first, then running times, then
    ''' required times, each for objects before systems.
    ''' </summary>
    Public Sub IniciarCalculoTempos()

        CarregarIndicadoresTemposObjectos()
        CarregarIndicadoresTemposSistemas()
        CarregarTempoFuncObjectos()
        CarregarTempoFuncSistemas()
        CarregarTempoReqObjectos()
        CarregarTempoReqSistemas()
    End Sub

End Class
