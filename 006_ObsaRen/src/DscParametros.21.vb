' Adds two TrfFMP overloads that choose a task text by a numeric language index. The first reads a
' DataRow and returns the text from the column for that index, falling back to the base TxtTarefa
' column, optionally with a " - " prefix. The second returns a comma-separated list of
' Fichas-qualified column names that includes exactly the columns the first overload reads for the
' same index. Indexes 0, 1 and 3 to 20 each map to one suffixed column; index 2 and any other
' value use only TxtTarefa.
Partial Public Class DscParametros

    ''' <summary>
    ''' Looks up the language-specific column for Idioma first; if it is DBNull or an empty string,
    ''' it uses TxtTarefa; if that is also null or empty, the result is empty. For example, Idioma 4
    ''' with TxtTarefaFR null and TxtTarefa "Limpar" gives "Limpar", or " - Limpar" when Separador
    ''' is True.
    ''' </summary>
    Public Function TrfFMP(ByVal DRow As DataRow, ByVal Idioma As Int32, ByVal Separador As Boolean) As String
        Dim Sentencia As String = String.Empty
        ' The empty Catch swallows every exception, so the method returns whatever Sentencia held
        ' at that moment, usually the empty string. DataRow raises an exception for an unknown
        ' column name, so a row that lacks the suffixed column returns "" rather than falling back
        ' to TxtTarefa.
        Try
            If Idioma = 0 Then
                ' IsNull is checked first, and AndAlso skips the string comparison whenever the
                ' field is DBNull. The comparison of the Object field with "" relies on late
                ' binding, so Option Strict must stay off for these lines to compile.
                If Not DRow.IsNull("TxtTarefaEN") AndAlso DRow("TxtTarefaEN") <> "" Then
                    Sentencia = DRow("TxtTarefaEN")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 1 Then
                ' Each index from 1 to 20, except 2, repeats this two-step pattern with its own
                ' suffix. A new language needs a branch here and a matching branch in the
                ' column-list overload.
                If Not DRow.IsNull("TxtTarefaES") AndAlso DRow("TxtTarefaES") <> "" Then
                    Sentencia = DRow("TxtTarefaES")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 2 Then
                ' Index 2 has no suffixed column and reads the base column directly, so the result
                ' is the same as for an unknown index.
                If Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("TxtTarefaRO") AndAlso DRow("TxtTarefaRO") <> "" Then
                    Sentencia = DRow("TxtTarefaRO")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("TxtTarefaFR") AndAlso DRow("TxtTarefaFR") <> "" Then
                    Sentencia = DRow("TxtTarefaFR")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("TxtTarefaBR") AndAlso DRow("TxtTarefaBR") <> "" Then
                    Sentencia = DRow("TxtTarefaBR")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("TxtTarefaRU") AndAlso DRow("TxtTarefaRU") <> "" Then
                    Sentencia = DRow("TxtTarefaRU")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("TxtTarefaVN") AndAlso DRow("TxtTarefaVN") <> "" Then
                    Sentencia = DRow("TxtTarefaVN")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("TxtTarefaIT") AndAlso DRow("TxtTarefaIT") <> "" Then
                    Sentencia = DRow("TxtTarefaIT")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("TxtTarefaCZ") AndAlso DRow("TxtTarefaCZ") <> "" Then
                    Sentencia = DRow("TxtTarefaCZ")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("TxtTarefaPL") AndAlso DRow("TxtTarefaPL") <> "" Then
                    Sentencia = DRow("TxtTarefaPL")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("TxtTarefaNO") AndAlso DRow("TxtTarefaNO") <> "" Then
                    Sentencia = DRow("TxtTarefaNO")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("TxtTarefaTH") AndAlso DRow("TxtTarefaTH") <> "" Then
                    Sentencia = DRow("TxtTarefaTH")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("TxtTarefaDE") AndAlso DRow("TxtTarefaDE") <> "" Then
                    Sentencia = DRow("TxtTarefaDE")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("TxtTarefaCN") AndAlso DRow("TxtTarefaCN") <> "" Then
                    Sentencia = DRow("TxtTarefaCN")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("TxtTarefaSA") AndAlso DRow("TxtTarefaSA") <> "" Then
                    Sentencia = DRow("TxtTarefaSA")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("TxtTarefaNL") AndAlso DRow("TxtTarefaNL") <> "" Then
                    Sentencia = DRow("TxtTarefaNL")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("TxtTarefaHU") AndAlso DRow("TxtTarefaHU") <> "" Then
                    Sentencia = DRow("TxtTarefaHU")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("TxtTarefaHR") AndAlso DRow("TxtTarefaHR") <> "" Then
                    Sentencia = DRow("TxtTarefaHR")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("TxtTarefaBA") AndAlso DRow("TxtTarefaBA") <> "" Then
                    Sentencia = DRow("TxtTarefaBA")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            ElseIf Idioma = 20 Then
                If Not DRow.IsNull("TxtTarefaSR") AndAlso DRow("TxtTarefaSR") <> "" Then
                    Sentencia = DRow("TxtTarefaSR")
                ElseIf Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            Else
                ' Any Idioma outside 0 to 20, negative values included, uses only the base column.
                If Not DRow.IsNull("TxtTarefa") AndAlso DRow("TxtTarefa") <> "" Then
                    Sentencia = DRow("TxtTarefa")
                End If
            End If
        Catch ex As Exception
        End Try
        ' The separator is added only when a text was found, so an empty result stays "" even when
        ' Separador is True. For example, Sentencia "Pintar" with Separador True returns " -
        ' Pintar", and with False returns "Pintar".
        Return If(Sentencia <> "" And Separador, " - ", "") & Sentencia
    End Function

    ''' <summary>
    ''' Builds the select-list fragment for a query. The names are qualified with Fichas, so the
    ''' surrounding SQL must expose a table or alias with that name. Rows from such a query carry
    ''' the columns the DataRow overload reads for the same Idioma. If a suffixed column is left out
    ''' here, that overload hits its Catch and returns "" instead of the base text.
    ''' </summary>
    Public Function TrfFMP(ByVal Idioma As Int32) As String
        Dim Sentencia As String
        If Idioma = 0 Then
            ' TxtTarefa is always listed first and the language column second. Both are needed
            ' because the row overload falls back to TxtTarefa whenever the language column is
            ' null or empty.
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaEN"
        ElseIf Idioma = 1 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaES"
        ElseIf Idioma = 2 Then
            ' Index 2 returns only the base column, matching the row overload, which never reads a
            ' suffixed column for this index.
            Sentencia = "Fichas.TxtTarefa"
        ElseIf Idioma = 3 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaRO"
        ElseIf Idioma = 4 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaFR"
        ElseIf Idioma = 5 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaBR"
        ElseIf Idioma = 6 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaRU"
        ElseIf Idioma = 7 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaVN"
        ElseIf Idioma = 8 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaIT"
        ElseIf Idioma = 9 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaCZ"
        ElseIf Idioma = 10 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaPL"
        ElseIf Idioma = 11 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaNO"
        ElseIf Idioma = 12 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaTH"
        ElseIf Idioma = 13 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaDE"
        ElseIf Idioma = 14 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaCN"
        ElseIf Idioma = 15 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaSA"
        ElseIf Idioma = 16 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaNL"
        ElseIf Idioma = 17 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaHU"
        ElseIf Idioma = 18 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaHR"
        ElseIf Idioma = 19 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaBA"
        ElseIf Idioma = 20 Then
            Sentencia = "Fichas.TxtTarefa, Fichas.TxtTarefaSR"
        Else
            ' Unknown indexes get only TxtTarefa, which is all the row overload's final branch
            ' reads.
            Sentencia = "Fichas.TxtTarefa"
        End If
        Return Sentencia
    End Function

End Class
