' Turns a numeric language code into the text of a material class, in two steps that must agree.
' The one-argument overload builds the select-list fragment naming the base DscClasse column and,
' for most codes, one language-suffixed column, both qualified by the ARQ01 alias. The query that
' uses this fragment produces the DataRow. That row is then passed with the same code to the
' three-argument overload. That overload prefers the suffixed text, falls back to the base text,
' and can prefix a separator for joining into a longer description.
Imports System.Data.SqlClient
Partial Public Class DscParametros

#Region "Normas Material Classes"

    ''' <summary>
    ''' Picks the class description for code Idioma from a row selected with the column list of the
    ''' one-argument overload given the same code. It returns an empty string when no usable text
    ''' exists, never Nothing. Separador asks for a leading " - " on non-empty results.
    ''' </summary>
    Public Function DscNormaMatClasse(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Stays empty unless a branch finds text. An empty value here produces an empty result,
        ' and the separator is then dropped as well.
        Dim RetVal As String = String.Empty
        ' If a column named in the chosen branch is missing from the row's table, the DataRow
        ' lookup throws. The empty Catch then returns an empty result without trying the DscClasse
        ' fallback. A row built from a query that did not include the matching column list
        ' therefore yields no text at all.
        Try
            ' Codes 0 to 20 each have their own branch. All except 2 first try a column named
            ' DscClasse plus a two-letter suffix and then fall back to DscClasse. Code 2 and every
            ' code outside 0 to 20 read DscClasse alone.
            If Idioma = 0 Then
                'Ingles
                If Not DRow.IsNull("DscClasseEN") AndAlso DRow("DscClasseEN") <> "" Then
                    ' Both DBNull and an empty string count as missing, so neither is returned.
                    ' For example, DscClasseEN = "" with DscClasse = "Steel" falls to the next
                    ' test and returns "Steel". AndAlso keeps the comparison from running on a
                    ' DBNull value.
                    RetVal = DRow("DscClasseEN")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    ' The fallback uses the same null-and-empty test on the base column. If both
                    ' columns are missing or empty, RetVal stays empty.
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 1 Then
                'Spanish
                If Not DRow.IsNull("DscClasseES") AndAlso DRow("DscClasseES") <> "" Then
                    RetVal = DRow("DscClasseES")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 2 Then
                'Portuguese
                If Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    ' Code 2 has no suffixed column, so the base column is the only source. This
                    ' matches the one-argument overload, which selects only ARQ01.DscClasse for
                    ' this code.
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 3 Then
                'Romanian
                If Not DRow.IsNull("DscClasseRO") AndAlso DRow("DscClasseRO") <> "" Then
                    RetVal = DRow("DscClasseRO")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 4 Then
                'French
                If Not DRow.IsNull("DscClasseFR") AndAlso DRow("DscClasseFR") <> "" Then
                    RetVal = DRow("DscClasseFR")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 5 Then
                'DscClasseBR
                If Not DRow.IsNull("DscClasseBR") AndAlso DRow("DscClasseBR") <> "" Then
                    RetVal = DRow("DscClasseBR")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 6 Then
                'DscClasseRU
                If Not DRow.IsNull("DscClasseRU") AndAlso DRow("DscClasseRU") <> "" Then
                    RetVal = DRow("DscClasseRU")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 7 Then
                'DscClasseVN
                If Not DRow.IsNull("DscClasseVN") AndAlso DRow("DscClasseVN") <> "" Then
                    RetVal = DRow("DscClasseVN")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 8 Then
                'DscClasseIT
                If Not DRow.IsNull("DscClasseIT") AndAlso DRow("DscClasseIT") <> "" Then
                    RetVal = DRow("DscClasseIT")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 9 Then
                'DscClasseCZ
                If Not DRow.IsNull("DscClasseCZ") AndAlso DRow("DscClasseCZ") <> "" Then
                    RetVal = DRow("DscClasseCZ")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 10 Then
                'DscClassePL
                If Not DRow.IsNull("DscClassePL") AndAlso DRow("DscClassePL") <> "" Then
                    RetVal = DRow("DscClassePL")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 11 Then
                'DscClasseNO
                If Not DRow.IsNull("DscClasseNO") AndAlso DRow("DscClasseNO") <> "" Then
                    RetVal = DRow("DscClasseNO")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 12 Then
                'DscClasseTH
                If Not DRow.IsNull("DscClasseTH") AndAlso DRow("DscClasseTH") <> "" Then
                    RetVal = DRow("DscClasseTH")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 13 Then
                'DscClasseDE
                If Not DRow.IsNull("DscClasseDE") AndAlso DRow("DscClasseDE") <> "" Then
                    RetVal = DRow("DscClasseDE")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 14 Then
                'DscClasseCN
                If Not DRow.IsNull("DscClasseCN") AndAlso DRow("DscClasseCN") <> "" Then
                    RetVal = DRow("DscClasseCN")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 15 Then
                'DscClasseSA
                If Not DRow.IsNull("DscClasseSA") AndAlso DRow("DscClasseSA") <> "" Then
                    RetVal = DRow("DscClasseSA")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 16 Then
                'DscClasseNL
                If Not DRow.IsNull("DscClasseNL") AndAlso DRow("DscClasseNL") <> "" Then
                    RetVal = DRow("DscClasseNL")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 17 Then
                'DscClasseHU
                If Not DRow.IsNull("DscClasseHU") AndAlso DRow("DscClasseHU") <> "" Then
                    RetVal = DRow("DscClasseHU")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 18 Then
                'DscClasseHR
                If Not DRow.IsNull("DscClasseHR") AndAlso DRow("DscClasseHR") <> "" Then
                    RetVal = DRow("DscClasseHR")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 19 Then
                'DscClasseBA
                If Not DRow.IsNull("DscClasseBA") AndAlso DRow("DscClasseBA") <> "" Then
                    RetVal = DRow("DscClasseBA")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            ElseIf Idioma = 20 Then
                'DscClasseSR
                If Not DRow.IsNull("DscClasseSR") AndAlso DRow("DscClasseSR") <> "" Then
                    RetVal = DRow("DscClasseSR")
                ElseIf Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            Else
                ' Reached for any code not listed above, including negative values. This mirrors
                ' the Else of the column-list overload, so the row still holds the one column read
                ' here.
                If Not DRow.IsNull("DscClasse") AndAlso DRow("DscClasse") <> "" Then
                    RetVal = DRow("DscClasse")
                End If
            End If
        Catch ex As Exception

        End Try
        ' The prefix is added only when text was found and Separador is True. "Steel" with
        ' Separador True gives " - Steel". "Steel" with False gives "Steel". An empty RetVal gives
        ' "" either way, so callers can append the result without leaving a dangling dash.
        Return If(RetVal <> "" And Separador, " - ", "") & RetVal
    End Function

    ''' <summary>
    ''' Returns a comma-separated column fragment to place in a SELECT against a source aliased
    ''' ARQ01. Its branches must stay in step with the row-reading overload: a column read there but
    ''' not selected here makes that overload return an empty string.
    ''' </summary>
    Public Function DscNormaMatClasse(ByVal Idioma As Integer) As String
        ' Each known code except 2 pairs the base column with its suffixed column, so the
        ' row-reading overload can fall back to the base text. When a language is added, a branch
        ' is needed here and in the other overload.
        If Idioma = 0 Then
            'Ingles
            Return "ARQ01.DscClasse, ARQ01.DscClasseEN"
        ElseIf Idioma = 1 Then
            'Spanish
            Return "ARQ01.DscClasse, ARQ01.DscClasseES"
        ElseIf Idioma = 2 Then
            'Portuguese
            Return "ARQ01.DscClasse"
        ElseIf Idioma = 3 Then
            'Romanian
            Return "ARQ01.DscClasse, ARQ01.DscClasseRO"
        ElseIf Idioma = 4 Then
            'French
            Return "ARQ01.DscClasse, ARQ01.DscClasseFR"
        ElseIf Idioma = 5 Then
            'DscClasseBR
            Return "ARQ01.DscClasse, ARQ01.DscClasseBR"
        ElseIf Idioma = 6 Then
            'DscClasseRU
            Return "ARQ01.DscClasse, ARQ01.DscClasseRU"
        ElseIf Idioma = 7 Then
            'DscClasseVN
            Return "ARQ01.DscClasse, ARQ01.DscClasseVN"
        ElseIf Idioma = 8 Then
            'DscClasseIT
            Return "ARQ01.DscClasse, ARQ01.DscClasseIT"
        ElseIf Idioma = 9 Then
            'DscClasseCZ
            Return "ARQ01.DscClasse, ARQ01.DscClasseCZ"
        ElseIf Idioma = 10 Then
            'DscClassePL
            Return "ARQ01.DscClasse, ARQ01.DscClassePL"
        ElseIf Idioma = 11 Then
            'DscClasseNO
            Return "ARQ01.DscClasse, ARQ01.DscClasseNO"
        ElseIf Idioma = 12 Then
            'DscClasseTH
            Return "ARQ01.DscClasse, ARQ01.DscClasseTH"
        ElseIf Idioma = 13 Then
            'DscClasseDE
            Return "ARQ01.DscClasse, ARQ01.DscClasseDE"
        ElseIf Idioma = 14 Then
            'DscClasseCN
            Return "ARQ01.DscClasse, ARQ01.DscClasseCN"
        ElseIf Idioma = 15 Then
            'DscClasseSA
            Return "ARQ01.DscClasse, ARQ01.DscClasseSA"
        ElseIf Idioma = 16 Then
            'DscClasseNL
            Return "ARQ01.DscClasse, ARQ01.DscClasseNL"
        ElseIf Idioma = 17 Then
            'DscClasseHU
            Return "ARQ01.DscClasse, ARQ01.DscClasseHU"
        ElseIf Idioma = 18 Then
            'DscClasseHR
            Return "ARQ01.DscClasse, ARQ01.DscClasseHR"
        ElseIf Idioma = 19 Then
            'DscClasseBA
            Return "ARQ01.DscClasse, ARQ01.DscClasseBA"
        ElseIf Idioma = 20 Then
            'DscClasseSR
            Return "ARQ01.DscClasse, ARQ01.DscClasseSR"
        Else
            ' Unknown codes, like code 2, select only the base column. This matches the other
            ' overload, which reads just DscClasse for them.
            Return "ARQ01.DscClasse"
        End If
    End Function

#End Region

End Class
