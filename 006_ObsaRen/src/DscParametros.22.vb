' Resolves a TarefasOts task's text for a numeric language code in two steps that must agree.
' TrfOT(Idioma) builds a SQL column list that always has TxtPlnMan and, for codes 0, 1 and 3 to
' 20, one suffixed column, such as TxtPlnManFR for 4. TrfOT(DRow, ...) then reads a row from that
' result, preferring the suffixed column and falling back to TxtPlnMan when it is null or empty.
' Both overloads hold the same code-to-suffix table as parallel If/ElseIf chains, so a language
' added or renumbered in one must be changed in the other. Code 2 and any code outside 0 to 20 use
' TxtPlnMan alone.
Partial Public Class DscParametros

    ''' <summary>
    ''' Returns the row's text for language code Idioma, or an empty string when neither the
    ''' language column nor TxtPlnMan holds a non-empty value; when Separador is True and text was
    ''' found, " - " is put in front. Example: with Idioma 4, TxtPlnManFR null, TxtPlnMan
    ''' "Lubrificar" and Separador True, the result is " - Lubrificar". The same row with Idioma 2
    ''' and TxtPlnMan empty gives "", even with Separador True.
    ''' </summary>
    Public Function TrfOT(DRow As DataRow, Idioma As Integer, Separador As Boolean) As String
        ' Stays empty unless a branch finds text, and that is what makes the final separator test
        ' leave out the prefix.
        Dim StrTmpTxt As String = String.Empty

        ' Any exception is swallowed, such as DataRow.IsNull throwing ArgumentException for a
        ' column the row's table lacks, and whatever text was found so far is returned, usually
        ' empty. IsNull on the suffixed column runs before the fallback, so a row whose table
        ' lacks that column yields empty rather than the TxtPlnMan text. The row therefore has to
        ' come from a query built with TrfOT(Idioma) for the same code.
        Try
            If Idioma = 0 Then '0:INVL
                ' IsNull is tested first and AndAlso short-circuits, so the comparison with ""
                ' never runs on DBNull. That comparison uses late-bound Object-to-String
                ' conversion of the field, and text made only of spaces counts as found.
                If Not DRow.IsNull("TxtPlnManEN") AndAlso DRow("TxtPlnManEN") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManEN")
                Else
                    ' Fallback for code 0 when the EN column is null or empty; each language
                    ' branch below repeats this two-step pattern with its own suffix.
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 1 Then '1:ESPL
                If Not DRow.IsNull("TxtPlnManES") AndAlso DRow("TxtPlnManES") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManES")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 2 Then '2:PRTG
                ' Code 2 has no suffixed column in either overload, so it reads TxtPlnMan
                ' directly, the same as the final Else.
                If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    StrTmpTxt = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 3 Then '3:ROMN
                If Not DRow.IsNull("TxtPlnManRO") AndAlso DRow("TxtPlnManRO") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManRO")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 4 Then '4:FRNC
                If Not DRow.IsNull("TxtPlnManFR") AndAlso DRow("TxtPlnManFR") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManFR")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 5 Then '5:PRBR
                If Not DRow.IsNull("TxtPlnManBR") AndAlso DRow("TxtPlnManBR") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManBR")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 6 Then '6:RUSS
                If Not DRow.IsNull("TxtPlnManRU") AndAlso DRow("TxtPlnManRU") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManRU")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 7 Then '7:VITN
                If Not DRow.IsNull("TxtPlnManVN") AndAlso DRow("TxtPlnManVN") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManVN")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 8 Then '8:ITAL
                If Not DRow.IsNull("TxtPlnManIT") AndAlso DRow("TxtPlnManIT") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManIT")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 9 Then '9:CZCH
                If Not DRow.IsNull("TxtPlnManCZ") AndAlso DRow("TxtPlnManCZ") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManCZ")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 10 Then '10:POLN
                If Not DRow.IsNull("TxtPlnManPL") AndAlso DRow("TxtPlnManPL") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManPL")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 11 Then '11:NRWG
                If Not DRow.IsNull("TxtPlnManNO") AndAlso DRow("TxtPlnManNO") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManNO")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 12 Then '12:THAI
                If Not DRow.IsNull("TxtPlnManTH") AndAlso DRow("TxtPlnManTH") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManTH")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 13 Then '13:DTCH
                If Not DRow.IsNull("TxtPlnManDE") AndAlso DRow("TxtPlnManDE") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManDE")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 14 Then '14:CHNS
                If Not DRow.IsNull("TxtPlnManCN") AndAlso DRow("TxtPlnManCN") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManCN")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 15 Then '15:SAUA
                If Not DRow.IsNull("TxtPlnManSA") AndAlso DRow("TxtPlnManSA") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManSA")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 16 Then '16:NTHL
                If Not DRow.IsNull("TxtPlnManNL") AndAlso DRow("TxtPlnManNL") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManNL")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 17 Then '17:HUNG
                If Not DRow.IsNull("TxtPlnManHU") AndAlso DRow("TxtPlnManHU") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManHU")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 18 Then '18:CROT
                If Not DRow.IsNull("TxtPlnManHR") AndAlso DRow("TxtPlnManHR") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManHR")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 19 Then '19:BOSN
                If Not DRow.IsNull("TxtPlnManBA") AndAlso DRow("TxtPlnManBA") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManBA")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            ElseIf Idioma = 20 Then '20:SRBN
                ' Code 20 is the highest code handled. A new code needs a branch here, a matching
                ' branch in TrfOT(Idioma) returning its column, and that column in the queried
                ' table.
                If Not DRow.IsNull("TxtPlnManSR") AndAlso DRow("TxtPlnManSR") <> "" Then
                    StrTmpTxt = DRow("TxtPlnManSR")
                Else
                    If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                        StrTmpTxt = DRow("TxtPlnMan")
                    End If
                End If
            Else
                ' Reached for codes below 0 or above 20, which quietly get the base text and raise
                ' no error.
                If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    StrTmpTxt = DRow("TxtPlnMan")
                End If
            End If
        Catch ex As Exception
            'nada
        End Try

        'Devolucion de valor
        Return If(Not StrTmpTxt = "" And Separador, " - ", "") + StrTmpTxt
    End Function
    ''' <summary>
    ''' Returns the table-qualified column list that a query must select for TrfOT(DRow, Idioma,
    ''' Separador) to find its columns. It holds column names only; the rest of the statement comes
    ''' from the caller. Example: Idioma 6 gives "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManRU".
    ''' </summary>
    Public Function TrfOT(Idioma As Integer) As String
        Dim StrSQLCodigoIdioma As String
        ' This overload has no Try, and every path assigns the variable, so the result is never
        ' Nothing.
        If Idioma = 0 Then
            ' TxtPlnMan is listed first and included for every code, so the reading overload
            ' always has its fallback column available.
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManEN" ' INVL = 0
        ElseIf Idioma = 1 Then '1:ESPL
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManES" ' ESPL = 1
        ElseIf Idioma = 2 Then '2:PRTG
            ' Code 2 selects only the base column, matching the reading overload, which never
            ' looks for a suffixed column for this code.
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan" ' PRTG = 2
        ElseIf Idioma = 3 Then '3:ROMN
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManRO" ' ROMN = 3
        ElseIf Idioma = 4 Then '4:FRNC
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManFR" ' FRNC = 4
        ElseIf Idioma = 5 Then '5:PRBR
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManBR" ' PRBR = 5
        ElseIf Idioma = 6 Then '6:RUSS
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManRU" ' RUSS = 6
        ElseIf Idioma = 7 Then '7:VITN
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManVN" ' VITN = 7
        ElseIf Idioma = 8 Then '8:ITAL
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManIT" ' ITAL = 8
        ElseIf Idioma = 9 Then '9:CZCH
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManCZ" ' CZCH = 9
        ElseIf Idioma = 10 Then '10:POLN
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManPL" ' POLN = 10
        ElseIf Idioma = 11 Then '11:NRWG
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManNO" '  NRWG , NO = 11
        ElseIf Idioma = 12 Then '12:THAI
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManTH" '  THAI = 12
        ElseIf Idioma = 13 Then '13:DTCH
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManDE" ' DTCH = 13
        ElseIf Idioma = 14 Then '14:CHNS
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManCN" ' CHNS = 14
        ElseIf Idioma = 15 Then '15:SAUA
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManSA" ' SAUA = 15
        ElseIf Idioma = 16 Then '16:NTHL
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManNL" ' NTHL = 16
        ElseIf Idioma = 17 Then '17:HUNG
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManHU" ' HUNG = 17 - Hungria
        ElseIf Idioma = 18 Then '18:CROT
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManHR" ' CROT = 18 - Croácia
        ElseIf Idioma = 19 Then '19:BOSN
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManBA" ' BOSN = 19 - Bosnia e Herzegovina
        ElseIf Idioma = 20 Then '20:SRBN
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManSR" ' SRBN = 20 - Servia
        Else
            ' Codes outside 0 to 20 get only the base column, and the reading overload sends them
            ' to its final Else, which reads only TxtPlnMan, so the pair stays consistent.
            StrSQLCodigoIdioma = "TarefasOts.TxtPlnMan"
        End If

        Return StrSQLCodigoIdioma
    End Function
End Class
