' Builds the material family description in the user's language for the Normas/Cálculos/Materiales
' parameters, and supplies the matching SQL column list. The string overload returns a
' comma-separated list of ARQ02 columns for an Idioma code, always starting with the base
' DscFamLia column and adding one suffixed column for codes 0, 1 and 3 to 20. The DataRow overload
' reads those same columns for the same code, so a query built from the column list gives it
' everything it needs. Code 2 and any code outside 0 to 20 use only DscFamLia in both overloads.
Imports System.Data.SqlClient
Imports WinCtrl.FuncionesMsg

Partial Public Class DscParametros

#Region " Parametros: Normas, Cálculos... Materiales "

    ''' <summary>
    ''' Picks the localized family text from DRow: the column with the suffix for Idioma (EN, ES,
    ''' RO, FR and so on) wins when it is neither DBNull nor empty; otherwise it falls back to
    ''' DscFamLia. If both are null or empty, the result is an empty string. Separador only adds the
    ''' " - " prefix when some text was found, so callers can append the result to a description
    ''' they have already built.
    ''' </summary>
    Public Function DscNormaMatFamilia(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' Starts empty, so any branch that finds nothing, or an exception, yields an empty
        ' description and no separator.
        Dim Str As String = String.Empty
        ' A row without the requested column makes IsNull throw. The exception is swallowed and
        ' Str stays empty. The base-column fallback is then not reached either, because it sits in
        ' the same ElseIf chain. This is why the row must come from a query built with the column
        ' list of the other overload for the same Idioma.
        Try

            If Idioma = 0 Then '@@ Inglés
                ' The IsNull test runs first and AndAlso short-circuits, so the late-bound
                ' comparison with "" is never made against DBNull. Example: DscFamLiaEN = "" and
                ' DscFamLia = "Aceros" gives "Aceros".
                If Not DRow.IsNull("DscFamLiaEN") AndAlso DRow("DscFamLiaEN") <> "" Then
                    Str = DRow("DscFamLiaEN")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 1 Then '@@ Español
                If Not DRow.IsNull("DscFamLiaES") AndAlso DRow("DscFamLiaES") <> "" Then
                    Str = DRow("DscFamLiaES")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 2 Then '@@ Francés
                ' Idioma 2 has no column of its own here, so only the base DscFamLia text is used.
                ' This matches the column list returned for 2. Idioma 4 is the code that reads the
                ' FR-suffixed column.
                If Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 3 Then '@@ Rumano
                If Not DRow.IsNull("DscFamLiaRO") AndAlso DRow("DscFamLiaRO") <> "" Then
                    Str = DRow("DscFamLiaRO")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 4 Then '@@ Francés EE.UU.
                If Not DRow.IsNull("DscFamLiaFR") AndAlso DRow("DscFamLiaFR") <> "" Then
                    Str = DRow("DscFamLiaFR")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 5 Then '@@ Brasil
                If Not DRow.IsNull("DscFamLiaBR") AndAlso DRow("DscFamLiaBR") <> "" Then
                    Str = DRow("DscFamLiaBR")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 6 Then '@@ Ruso
                If Not DRow.IsNull("DscFamLiaRU") AndAlso DRow("DscFamLiaRU") <> "" Then
                    Str = DRow("DscFamLiaRU")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 7 Then '@@ Vietnam
                If Not DRow.IsNull("DscFamLiaVN") AndAlso DRow("DscFamLiaVN") <> "" Then
                    Str = DRow("DscFamLiaVN")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 8 Then '@@ Italiano
                If Not DRow.IsNull("DscFamLiaIT") AndAlso DRow("DscFamLiaIT") <> "" Then
                    Str = DRow("DscFamLiaIT")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 9 Then '@@ Checo
                If Not DRow.IsNull("DscFamLiaCZ") AndAlso DRow("DscFamLiaCZ") <> "" Then
                    Str = DRow("DscFamLiaCZ")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 10 Then '@@ Polaco
                If Not DRow.IsNull("DscFamLiaPL") AndAlso DRow("DscFamLiaPL") <> "" Then
                    Str = DRow("DscFamLiaPL")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 11 Then '@@ Noruego
                If Not DRow.IsNull("DscFamLiaNO") AndAlso DRow("DscFamLiaNO") <> "" Then
                    Str = DRow("DscFamLiaNO")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 12 Then '@@ Tailandés
                If Not DRow.IsNull("DscFamLiaTH") AndAlso DRow("DscFamLiaTH") <> "" Then
                    Str = DRow("DscFamLiaTH")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 13 Then '@@ Aleman
                If Not DRow.IsNull("DscFamLiaDE") AndAlso DRow("DscFamLiaDE") <> "" Then
                    Str = DRow("DscFamLiaDE")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 14 Then '@@ China
                If Not DRow.IsNull("DscFamLiaCN") AndAlso DRow("DscFamLiaCN") <> "" Then
                    Str = DRow("DscFamLiaCN")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 15 Then '@@ Arabe
                If Not DRow.IsNull("DscFamLiaSA") AndAlso DRow("DscFamLiaSA") <> "" Then
                    Str = DRow("DscFamLiaSA")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 16 Then '@@ Holandés
                If Not DRow.IsNull("DscFamLiaNL") AndAlso DRow("DscFamLiaNL") <> "" Then
                    Str = DRow("DscFamLiaNL")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 17 Then '@@ Hungaro
                If Not DRow.IsNull("DscFamLiaHU") AndAlso DRow("DscFamLiaHU") <> "" Then
                    Str = DRow("DscFamLiaHU")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 18 Then '@@ Croata
                If Not DRow.IsNull("DscFamLiaHR") AndAlso DRow("DscFamLiaHR") <> "" Then
                    Str = DRow("DscFamLiaHR")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 19 Then '@@ Bosnio
                If Not DRow.IsNull("DscFamLiaBA") AndAlso DRow("DscFamLiaBA") <> "" Then
                    Str = DRow("DscFamLiaBA")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            ElseIf Idioma = 20 Then '@@ Serbio
                If Not DRow.IsNull("DscFamLiaSR") AndAlso DRow("DscFamLiaSR") <> "" Then
                    Str = DRow("DscFamLiaSR")
                ElseIf Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            Else
                ' Any code outside 0 to 20 (negative values included) uses only the base column,
                ' as the column-list overload does.
                If Not DRow.IsNull("DscFamLia") AndAlso DRow("DscFamLia") <> "" Then 'Siempre comprobación
                    Str = DRow("DscFamLia")
                End If
            End If

        Catch ex As Exception
        End Try

        ' The separator depends only on whether Str is empty. Example: Separador = True and Str =
        ' "Aceros" gives " - Aceros"; Separador = False gives "Aceros"; an empty Str gives ""
        ' whatever Separador is.
        Return (If(Str <> "", If(Separador, " - ", ""), "")) & Str 'Separamos con guion si tiene algo anterior

    End Function

    ''' <summary>
    ''' Returns the ARQ02 columns to place in a SELECT, so the DataRow overload can later read them
    ''' with the same Idioma. The base DscFamLia column is always included because it is the
    ''' fallback for every language. Adding a language means adding a branch here and the matching
    ''' branch in the DataRow overload with the same suffix. Otherwise the reader looks up a column
    ''' the query never selected, and the description comes back empty.
    ''' </summary>
    Public Function DscNormaMatFamilia(ByVal Idioma As Integer) As String

        If Idioma = 0 Then '@@ Inglés
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaEN"

        ElseIf Idioma = 1 Then '@@ Español
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaES"

        ElseIf Idioma = 2 Then '@@ Francés
            ' Only the base column for Idioma 2, because the DataRow overload reads nothing else
            ' for this code.
            Return "ARQ02.DscFamLia"

        ElseIf Idioma = 3 Then '@@ Rumano
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaRO"

        ElseIf Idioma = 4 Then '@@ Francés EE.UU.
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaFR"

        ElseIf Idioma = 5 Then '@@ Brasil
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaBR"

        ElseIf Idioma = 6 Then '@@ Ruso
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaRU"

        ElseIf Idioma = 7 Then '@@ Vietnam
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaVN"

        ElseIf Idioma = 8 Then '@@ Italiano
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaIT"

        ElseIf Idioma = 9 Then '@@ Checo
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaCZ"

        ElseIf Idioma = 10 Then '@@ Polaco
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaPL"

        ElseIf Idioma = 11 Then '@@ Noruego
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaNO"

        ElseIf Idioma = 12 Then '@@ Tailandés
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaTH"

        ElseIf Idioma = 13 Then '@@ Aleman
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaDE"

        ElseIf Idioma = 14 Then '@@ China
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaCN"

        ElseIf Idioma = 15 Then '@@ Arabe
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaSA"

        ElseIf Idioma = 16 Then '@@ Holandés
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaNL"

        ElseIf Idioma = 17 Then '@@ Hungaro
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaHU"

        ElseIf Idioma = 18 Then '@@ Croata
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaHR"

        ElseIf Idioma = 19 Then '@@ Bosnio
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaBA"

        ElseIf Idioma = 20 Then '@@ Serbio
            Return "ARQ02.DscFamLia, ARQ02.DscFamLiaSR"

        Else
            ' Unknown codes select the base column alone, which is exactly what the DataRow
            ' overload falls back to in its final Else.
            Return "ARQ02.DscFamLia"
        End If

    End Function

#End Region

End Class
