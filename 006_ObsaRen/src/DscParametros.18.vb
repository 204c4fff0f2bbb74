' Picks the text to show for a work type in the user's language. One DscTipTrabalho overload
' builds the comma-separated column list for a query. The other reads a DataRow from that query
' and returns the localized description. For every language except Portugues and unknown codes, it
' tries the localized column and falls back to the base DscTipTrb column. Both overloads must use
' the same Idioma and the same column suffixes, because the row reader only finds a localized
' column that the list put into the SELECT.
Option Strict Off
Option Explicit On

Partial Public Class DscParametros
    ''' <summary>
    ''' Returns the description for one row, or an empty string if no usable column holds text.
    ''' Tests run in order, so a localized value wins over DscTipTrb, and DscTipTrb is used only
    ''' when the localized column is DBNull or "". Any exception is swallowed and leaves whatever
    ''' Dsc held at that point. For example, IsNull on a column missing from the row throws, and the
    ''' base column is then never tried, giving "".
    ''' </summary>
    Public Function DscTipTrabalho(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Starting empty makes "no text found" and "error" both end as an empty result, which the
        ' separator logic below relies on.
        Dim Dsc As String = String.Empty
        Try
            ' Each branch compares Idioma with a TpIdioma member, so an Idioma matching none of
            ' them reaches the final Else.
            If Idioma = TpIdioma.Ingles Then
                ' IsNull is checked first and AndAlso short-circuits, so the comparison with ""
                ' only runs on a non-null value. With Option Strict Off, DRow(...) <> "" is
                ' late-bound on the object the row returns.
                If Not DRow.IsNull("DscTipTrbEN") AndAlso DRow("DscTipTrbEN") <> "" Then
                    Dsc = DRow("DscTipTrbEN")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Espanhol Then
                If Not DRow.IsNull("DscTipTrbES") AndAlso DRow("DscTipTrbES") <> "" Then
                    Dsc = DRow("DscTipTrbES")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Portugues Then
                ' Portugues has no suffixed column of its own. Only the base column is read, so
                ' there is no fallback step.
                If Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Romeno Then
                If Not DRow.IsNull("DscTipTrbRO") AndAlso DRow("DscTipTrbRO") <> "" Then
                    Dsc = DRow("DscTipTrbRO")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Frances Then
                If Not DRow.IsNull("DscTipTrbFR") AndAlso DRow("DscTipTrbFR") <> "" Then
                    Dsc = DRow("DscTipTrbFR")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.BrPortugues Then
                ' BrPortugues has its own BR column and falls back to the base text, unlike
                ' Portugues above.
                If Not DRow.IsNull("DscTipTrbBR") AndAlso DRow("DscTipTrbBR") <> "" Then
                    Dsc = DRow("DscTipTrbBR")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Russo Then
                If Not DRow.IsNull("DscTipTrbRU") AndAlso DRow("DscTipTrbRU") <> "" Then
                    Dsc = DRow("DscTipTrbRU")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Vietnami Then
                If Not DRow.IsNull("DscTipTrbVN") AndAlso DRow("DscTipTrbVN") <> "" Then
                    Dsc = DRow("DscTipTrbVN")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Italiano Then
                If Not DRow.IsNull("DscTipTrbIT") AndAlso DRow("DscTipTrbIT") <> "" Then
                    Dsc = DRow("DscTipTrbIT")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Checo Then
                If Not DRow.IsNull("DscTipTrbCZ") AndAlso DRow("DscTipTrbCZ") <> "" Then
                    Dsc = DRow("DscTipTrbCZ")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Polaco Then
                If Not DRow.IsNull("DscTipTrbPL") AndAlso DRow("DscTipTrbPL") <> "" Then
                    Dsc = DRow("DscTipTrbPL")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Norueguês Then
                If Not DRow.IsNull("DscTipTrbNO") AndAlso DRow("DscTipTrbNO") <> "" Then
                    Dsc = DRow("DscTipTrbNO")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Thai Then
                If Not DRow.IsNull("DscTipTrbTH") AndAlso DRow("DscTipTrbTH") <> "" Then
                    Dsc = DRow("DscTipTrbTH")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Alemao Then
                If Not DRow.IsNull("DscTipTrbDE") AndAlso DRow("DscTipTrbDE") <> "" Then
                    Dsc = DRow("DscTipTrbDE")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.ChinêsSimplificado Then
                If Not DRow.IsNull("DscTipTrbCN") AndAlso DRow("DscTipTrbCN") <> "" Then
                    Dsc = DRow("DscTipTrbCN")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Sueco Then
                ' Sueco reads the SA suffix. The field-list overload must keep the same suffix or
                ' this column will be missing from the row.
                If Not DRow.IsNull("DscTipTrbSA") AndAlso DRow("DscTipTrbSA") <> "" Then
                    Dsc = DRow("DscTipTrbSA")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Holandês Then
                If Not DRow.IsNull("DscTipTrbNL") AndAlso DRow("DscTipTrbNL") <> "" Then
                    Dsc = DRow("DscTipTrbNL")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Húngaro Then
                If Not DRow.IsNull("DscTipTrbHU") AndAlso DRow("DscTipTrbHU") <> "" Then
                    Dsc = DRow("DscTipTrbHU")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Croata Then
                If Not DRow.IsNull("DscTipTrbHR") AndAlso DRow("DscTipTrbHR") <> "" Then
                    Dsc = DRow("DscTipTrbHR")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Bangles Then
                If Not DRow.IsNull("DscTipTrbBA") AndAlso DRow("DscTipTrbBA") <> "" Then
                    Dsc = DRow("DscTipTrbBA")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            ElseIf Idioma = TpIdioma.Sérvio Then
                If Not DRow.IsNull("DscTipTrbSR") AndAlso DRow("DscTipTrbSR") <> "" Then
                    Dsc = DRow("DscTipTrbSR")
                ElseIf Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            Else
                If Not DRow.IsNull("DscTipTrb") AndAlso DRow("DscTipTrb") <> "" Then
                    Dsc = DRow("DscTipTrb")
                End If
            End If
        Catch ex As Exception
        End Try

        ' The separator is prefixed only when there is text and Separador is True. For example,
        ' Dsc = "X" with Separador True gives " - X". Dsc = "X" with False gives "X". An empty Dsc
        ' gives "" either way, so callers can append the result without leaving a dangling dash.
        ' `And` here combines two Booleans, so both sides are evaluated, with no side effects.
        Return If(Dsc <> "" And Separador, " - ", "") & Dsc
    End Function

    ''' <summary>
    ''' Returns the column list to place in a SELECT for the given language. The columns are
    ''' qualified with TipTrabalho, so the query must reference that table under that name.
    ''' DscTipTrb is always included so the row overload's fallback can read it. The localized
    ''' column is added alongside it, matching the suffix the row overload tests.
    ''' </summary>
    Public Function DscTipTrabalho(ByVal Idioma As Integer) As String
        Dim Campo As String = ""
        If Idioma = TpIdioma.Ingles Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbEN"
        ElseIf Idioma = TpIdioma.Espanhol Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbES"
        ElseIf Idioma = TpIdioma.Portugues Then
            ' Portugues needs only the base column, matching the row overload, which reads nothing
            ' else for it.
            Campo = "TipTrabalho.DscTipTrb"
        ElseIf Idioma = TpIdioma.Romeno Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbRO"
        ElseIf Idioma = TpIdioma.Frances Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbFR"
        ElseIf Idioma = TpIdioma.BrPortugues Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbBR"
        ElseIf Idioma = TpIdioma.Russo Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbRU"
        ElseIf Idioma = TpIdioma.Vietnami Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbVN"
        ElseIf Idioma = TpIdioma.Italiano Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbIT"
        ElseIf Idioma = TpIdioma.Checo Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbCZ"
        ElseIf Idioma = TpIdioma.Polaco Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbPL"
        ElseIf Idioma = TpIdioma.Norueguês Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbNO"
        ElseIf Idioma = TpIdioma.Thai Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbTH"
        ElseIf Idioma = TpIdioma.Alemao Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbDE"
        ElseIf Idioma = TpIdioma.ChinêsSimplificado Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbCN"
        ElseIf Idioma = TpIdioma.Sueco Then
            ' The SA suffix must stay identical to the one the row overload reads for Sueco.
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbSA"
        ElseIf Idioma = TpIdioma.Holandês Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbNL"
        ElseIf Idioma = TpIdioma.Húngaro Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbHU"
        ElseIf Idioma = TpIdioma.Croata Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbHR"
        ElseIf Idioma = TpIdioma.Bangles Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbBA"
        ElseIf Idioma = TpIdioma.Sérvio Then
            Campo = "TipTrabalho.DscTipTrb, TipTrabalho.DscTipTrbSR"
        Else
            ' Codes that match no TpIdioma branch get only the base column. This mirrors the row
            ' overload's final Else, so the two stay in step for unknown languages.
            Campo = "TipTrabalho.DscTipTrb"
        End If
        ' The string is returned without a leading or trailing comma, so callers add their own
        ' separators when combining it with other columns.
        Return Campo
    End Function

End Class
