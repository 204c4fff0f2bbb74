' Resolves the display text of an object type in one of twenty-one numbered languages. The row
' overload reads a language-suffixed description column from a DataRow. When that value is null or
' empty, it falls back to the base DscTipObj column. The integer-only overload returns the
' table-qualified TipObjeto column list holding those same columns for the same index. Both
' overloads share one index-to-suffix table (0 EN, 1 ES, 2 base only, 3 RO through 20 SR), so a
' row selected with the second overload's list carries every column the first overload reads for
' that Idioma.
Partial Public Class DscParametros
    ''' <summary>
    ''' Returns the chosen description, or an empty string when neither the localized nor the base
    ''' column holds text. The result gets a " - " prefix only when Separador is True and text was
    ''' found. Example: Idioma 4, DscTipObjFR null, DscTipObj "Mesa", Separador True gives " -
    ''' Mesa"; the same row with Separador False gives "Mesa".
    ''' </summary>
    Public Function DscTipObjecto(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Starts empty so that every path that finds no text ends at the separator test with
        ' nothing to prefix.
        Dim WDesc As String = String.Empty
        ' Any exception raised while reading the row is caught and dropped, for example asking
        ' IsNull about a column the row does not have. WDesc is assigned only as the last step of
        ' a branch, so a failure leaves it empty and the method returns "" instead of throwing.
        Try
            ' Index 0 prefers the EN column; each deeper level of the nested If handles the next
            ' index the same way, with only the column suffix changing.
            If Idioma = 0 Then
                ' AndAlso short-circuits, so the comparison with "" runs only on a non-null value.
                ' An empty string counts as no translation and falls through to the base column.
                If DRow.IsNull("DscTipObjEN") = False AndAlso DRow("DscTipObjEN") <> "" Then
                    ' The Object value from the row is converted to String on assignment.
                    WDesc = DRow("DscTipObjEN")
                ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                    WDesc = DRow("DscTipObj")
                End If
            Else
                If Idioma = 1 Then
                    ' The comparison with "" is made on an Object taken from the row, a late-bound
                    ' comparison that relies on Option Strict being off and converts the value
                    ' before comparing.
                    If DRow.IsNull("DscTipObjES") = False AndAlso DRow("DscTipObjES") <> "" Then
                        WDesc = DRow("DscTipObjES")
                    ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                        WDesc = DRow("DscTipObj")
                    End If
                Else
                    ' Index 2 has no suffixed column of its own and reads the base description
                    ' directly, matching the single-column list the second overload returns for 2.
                    If Idioma = 2 Then
                        If DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                            WDesc = DRow("DscTipObj")
                        End If
                    Else
                        ' Indices 3 to 20 repeat the pattern of index 0 with their own suffix. The
                        ' suffix used at each level must match the one the column-list overload
                        ' returns for that index. Otherwise the selected row lacks the column and
                        ' the Catch turns the result into an empty string.
                        If Idioma = 3 Then
                            If DRow.IsNull("DscTipObjRO") = False AndAlso DRow("DscTipObjRO") <> "" Then
                                WDesc = DRow("DscTipObjRO")
                            ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                WDesc = DRow("DscTipObj")
                            End If
                        Else
                            If Idioma = 4 Then
                                If DRow.IsNull("DscTipObjFR") = False AndAlso DRow("DscTipObjFR") <> "" Then
                                    WDesc = DRow("DscTipObjFR")
                                ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                    WDesc = DRow("DscTipObj")
                                End If
                            Else
                                If Idioma = 5 Then
                                    If DRow.IsNull("DscTipObjBR") = False AndAlso DRow("DscTipObjBR") <> "" Then
                                        WDesc = DRow("DscTipObjBR")
                                    ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                        WDesc = DRow("DscTipObj")
                                    End If
                                Else
                                    If Idioma = 6 Then
                                        If DRow.IsNull("DscTipObjRU") = False AndAlso DRow("DscTipObjRU") <> "" Then
                                            WDesc = DRow("DscTipObjRU")
                                        ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                            WDesc = DRow("DscTipObj")
                                        End If
                                    Else
                                        ' Example: Idioma 7 with DscTipObjVN "" and DscTipObj
                                        ' "Box" skips the empty translation and yields "Box".
                                        If Idioma = 7 Then
                                            If DRow.IsNull("DscTipObjVN") = False AndAlso DRow("DscTipObjVN") <> "" Then
                                                WDesc = DRow("DscTipObjVN")
                                            ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                WDesc = DRow("DscTipObj")
                                            End If
                                        Else
                                            If Idioma = 8 Then
                                                If DRow.IsNull("DscTipObjIT") = False AndAlso DRow("DscTipObjIT") <> "" Then
                                                    WDesc = DRow("DscTipObjIT")
                                                ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                    WDesc = DRow("DscTipObj")
                                                End If
                                            Else
                                                If Idioma = 9 Then
                                                    If DRow.IsNull("DscTipObjCZ") = False AndAlso DRow("DscTipObjCZ") <> "" Then
                                                        WDesc = DRow("DscTipObjCZ")
                                                    ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                        WDesc = DRow("DscTipObj")
                                                    End If
                                                Else
                                                    If Idioma = 10 Then
                                                        If DRow.IsNull("DscTipObjPL") = False AndAlso DRow("DscTipObjPL") <> "" Then
                                                            WDesc = DRow("DscTipObjPL")
                                                        ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                            WDesc = DRow("DscTipObj")
                                                        End If
                                                    Else
                                                        If Idioma = 11 Then
                                                            If DRow.IsNull("DscTipObjNO") = False AndAlso DRow("DscTipObjNO") <> "" Then
                                                                WDesc = DRow("DscTipObjNO")
                                                            ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                WDesc = DRow("DscTipObj")
                                                            End If
                                                        Else
                                                            If Idioma = 12 Then
                                                                If DRow.IsNull("DscTipObjTH") = False AndAlso DRow("DscTipObjTH") <> "" Then
                                                                    WDesc = DRow("DscTipObjTH")
                                                                ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                    WDesc = DRow("DscTipObj")
                                                                End If
                                                            Else
                                                                If Idioma = 13 Then
                                                                    If DRow.IsNull("DscTipObjDE") = False AndAlso DRow("DscTipObjDE") <> "" Then
                                                                        WDesc = DRow("DscTipObjDE")
                                                                    ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                        WDesc = DRow("DscTipObj")
                                                                    End If
                                                                Else
                                                                    If Idioma = 14 Then
                                                                        If DRow.IsNull("DscTipObjCN") = False AndAlso DRow("DscTipObjCN") <> "" Then
                                                                            WDesc = DRow("DscTipObjCN")
                                                                        ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                            WDesc = DRow("DscTipObj")
                                                                        End If
                                                                    Else
                                                                        If Idioma = 15 Then
                                                                            If DRow.IsNull("DscTipObjSA") = False AndAlso DRow("DscTipObjSA") <> "" Then
                                                                                WDesc = DRow("DscTipObjSA")
                                                                            ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                WDesc = DRow("DscTipObj")
                                                                            End If
                                                                        Else
                                                                            If Idioma = 16 Then
                                                                                If DRow.IsNull("DscTipObjNL") = False AndAlso DRow("DscTipObjNL") <> "" Then
                                                                                    WDesc = DRow("DscTipObjNL")
                                                                                ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                    WDesc = DRow("DscTipObj")
                                                                                End If
                                                                            Else
                                                                                If Idioma = 17 Then
                                                                                    If DRow.IsNull("DscTipObjHU") = False AndAlso DRow("DscTipObjHU") <> "" Then
                                                                                        WDesc = DRow("DscTipObjHU")
                                                                                    ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                        WDesc = DRow("DscTipObj")
                                                                                    End If
                                                                                Else
                                                                                    If Idioma = 18 Then
                                                                                        If DRow.IsNull("DscTipObjHR") = False AndAlso DRow("DscTipObjHR") <> "" Then
                                                                                            WDesc = DRow("DscTipObjHR")
                                                                                        ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                            WDesc = DRow("DscTipObj")
                                                                                        End If
                                                                                    Else
                                                                                        If Idioma = 19 Then
                                                                                            If DRow.IsNull("DscTipObjBA") = False AndAlso DRow("DscTipObjBA") <> "" Then
                                                                                                WDesc = DRow("DscTipObjBA")
                                                                                            ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                                WDesc = DRow("DscTipObj")
                                                                                            End If
                                                                                        Else
                                                                                            ' Index 20 is the last suffixed language. Adding
                                                                                            ' another means a new nested level here and a
                                                                                            ' matching ElseIf in the column-list overload.
                                                                                            If Idioma = 20 Then
                                                                                                If DRow.IsNull("DscTipObjSR") = False AndAlso DRow("DscTipObjSR") <> "" Then
                                                                                                    WDesc = DRow("DscTipObjSR")
                                                                                                ElseIf DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                                    WDesc = DRow("DscTipObj")
                                                                                                End If
                                                                                            Else
                                                                                                ' Any other value, including negative numbers and
                                                                                                ' indices above 20, reads only the base description,
                                                                                                ' the same as index 2.
                                                                                                If DRow.IsNull("DscTipObj") = False AndAlso DRow("DscTipObj") <> "" Then
                                                                                                    WDesc = DRow("DscTipObj")
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' When nothing was found the prefix is skipped, so a missing description never produces a
        ' dangling " - ". Here And does not short-circuit, but both operands are plain Booleans,
        ' so the outcome is the same. IIf returns Object, and the concatenation turns it back into
        ' a String.
        Return IIf(WDesc <> "" And Separador, " - ", "") & WDesc
    End Function
    ''' <summary>
    ''' Builds a comma-separated, table-qualified column list suited to a SELECT clause. It names
    ''' the base description first and, for indices with a translation, the localized column as
    ''' well. Example: Idioma 13 gives "TipObjeto.DscTipObj, TipObjeto.DscTipObjDE", the two columns
    ''' the row overload reads for 13.
    ''' </summary>
    Public Function DscTipObjecto(ByVal Idioma As Integer) As String
        ' Every branch below assigns a value, so this initial empty string is never returned.
        Dim WParam As String = ""
        ' The branch order and suffixes mirror the row overload exactly, so the list for an index
        ' always contains the columns that overload looks up.
        If Idioma = 0 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjEN"
        ElseIf Idioma = 1 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjES"
        ElseIf Idioma = 2 Then
            ' Index 2 needs only the base column, because the row overload reads nothing else for
            ' it.
            WParam = "TipObjeto.DscTipObj"
        ElseIf Idioma = 3 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjRO"
        ElseIf Idioma = 4 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjFR"
        ElseIf Idioma = 5 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjBR"
        ElseIf Idioma = 6 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjRU"
        ElseIf Idioma = 7 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjVN"
        ElseIf Idioma = 8 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjIT"
        ElseIf Idioma = 9 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjCZ"
        ElseIf Idioma = 10 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjPL"
        ElseIf Idioma = 11 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjNO"
        ElseIf Idioma = 12 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjTH"
        ElseIf Idioma = 13 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjDE"
        ElseIf Idioma = 14 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjCN"
        ElseIf Idioma = 15 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjSA"
        ElseIf Idioma = 16 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjNL"
        ElseIf Idioma = 17 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjHU"
        ElseIf Idioma = 18 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjHR"
        ElseIf Idioma = 19 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjBA"
        ElseIf Idioma = 20 Then
            WParam = "TipObjeto.DscTipObj, TipObjeto.DscTipObjSR"
        Else
            ' Unknown indices select just the base column, which is all the row overload's final
            ' Else reads, so the pair stays consistent for out-of-range values too.
            WParam = "TipObjeto.DscTipObj"
        End If
        ' The list has no leading or trailing comma, so a caller that places it among other
        ' columns must supply the separating commas itself.
        Return WParam
    End Function
End Class
