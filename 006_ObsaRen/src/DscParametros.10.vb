' Two overloads of DscNormaMatSubFamilia cooperate on a per-language subfamily description. The
' Integer overload returns the ARQ03 column list to select for a language code. The DataRow
' overload reads a row fetched with those columns and prefers the language-specific column,
' falling back to the base DscSubfml column. Both overloads map the same codes to the same
' columns: code 2 and any code outside 0–20 use only DscSubfml. Because of this, a row selected
' with the column list for a given Idioma always contains every column the reader looks up for
' that same Idioma. Option Strict Off lets the Object values from the row be compared with "" and
' assigned to a String without explicit casts.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class DscParametros

    ''' <summary>
    ''' Picks the description for one row. For codes 0, 1 and 3–20, the suffixed column wins when it
    ''' is non-null and non-empty; otherwise DscSubfml is used. Example: Idioma 4 with DscSubfmlFR
    ''' null and DscSubfml "Tubo" yields "Tubo", or " - Tubo" when Separador is True.
    ''' </summary>
    Public Function DscNormaMatSubFamilia(ByVal DRow As System.Data.DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' Stays empty when both candidate columns are null or empty, or when the lookup below
        ' fails.
        Dim sValor As String = String.Empty

        ' Any exception, such as a column name the row's table does not have or a Nothing row, is
        ' swallowed, and the method returns the empty string with no separator.
        Try

            If Idioma = 0 Then

                ' IsNull is tested first, and AndAlso skips the string comparison for DBNull
                ' values. An empty string counts as missing, so the lookup falls through to the
                ' base column.
                If Not DRow.IsNull("DscSubfmlEN") AndAlso DRow("DscSubfmlEN") <> "" Then
                    sValor = DRow("DscSubfmlEN")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 1 Then

                ' Same two-step fallback as code 0; only the suffix differs. The remaining
                ' branches follow this pattern with their own suffixes.
                If Not DRow.IsNull("DscSubfmlES") AndAlso DRow("DscSubfmlES") <> "" Then

                    sValor = DRow("DscSubfmlES")

                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then

                    sValor = DRow("DscSubfml")

                End If

            ElseIf Idioma = 2 Then

                ' Code 2 has no suffixed column and reads the base column directly, matching the
                ' column list returned for code 2 below.
                If Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 3 Then

                If Not DRow.IsNull("DscSubfmlRO") AndAlso DRow("DscSubfmlRO") <> "" Then
                    sValor = DRow("DscSubfmlRO")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 4 Then

                If Not DRow.IsNull("DscSubfmlFR") AndAlso DRow("DscSubfmlFR") <> "" Then
                    sValor = DRow("DscSubfmlFR")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 5 Then

                If Not DRow.IsNull("DscSubfmlBR") AndAlso DRow("DscSubfmlBR") <> "" Then
                    sValor = DRow("DscSubfmlBR")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 6 Then

                If Not DRow.IsNull("DscSubfmlRU") AndAlso DRow("DscSubfmlRU") <> "" Then
                    sValor = DRow("DscSubfmlRU")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 7 Then

                If Not DRow.IsNull("DscSubfmlVN") AndAlso DRow("DscSubfmlVN") <> "" Then
                    sValor = DRow("DscSubfmlVN")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 8 Then

                If Not DRow.IsNull("DscSubfmlIT") AndAlso DRow("DscSubfmlIT") <> "" Then
                    sValor = DRow("DscSubfmlIT")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 9 Then

                ' Code 9 keeps the same order: the suffixed column is tried first, then DscSubfml.
                If Not DRow.IsNull("DscSubfmlCZ") AndAlso DRow("DscSubfmlCZ") <> "" Then
                    sValor = DRow("DscSubfmlCZ")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 10 Then

                If Not DRow.IsNull("DscSubfmlPL") AndAlso DRow("DscSubfmlPL") <> "" Then
                    sValor = DRow("DscSubfmlPL")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 11 Then

                If Not DRow.IsNull("DscSubfmlNO") AndAlso DRow("DscSubfmlNO") <> "" Then
                    sValor = DRow("DscSubfmlNO")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 12 Then

                If Not DRow.IsNull("DscSubfmlTH") AndAlso DRow("DscSubfmlTH") <> "" Then
                    sValor = DRow("DscSubfmlTH")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 13 Then

                If Not DRow.IsNull("DscSubfmlDE") AndAlso DRow("DscSubfmlDE") <> "" Then
                    sValor = DRow("DscSubfmlDE")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 14 Then

                If Not DRow.IsNull("DscSubfmlCN") AndAlso DRow("DscSubfmlCN") <> "" Then
                    sValor = DRow("DscSubfmlCN")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 15 Then

                If Not DRow.IsNull("DscSubfmlSA") AndAlso DRow("DscSubfmlSA") <> "" Then
                    sValor = DRow("DscSubfmlSA")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 16 Then

                If Not DRow.IsNull("DscSubfmlNL") AndAlso DRow("DscSubfmlNL") <> "" Then
                    sValor = DRow("DscSubfmlNL")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 17 Then

                ' The branches run up to code 20; any higher code reaches the Else below.
                If Not DRow.IsNull("DscSubfmlHU") AndAlso DRow("DscSubfmlHU") <> "" Then
                    sValor = DRow("DscSubfmlHU")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 18 Then

                If Not DRow.IsNull("DscSubfmlHR") AndAlso DRow("DscSubfmlHR") <> "" Then
                    sValor = DRow("DscSubfmlHR")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 19 Then

                If Not DRow.IsNull("DscSubfmlBA") AndAlso DRow("DscSubfmlBA") <> "" Then
                    sValor = DRow("DscSubfmlBA")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            ElseIf Idioma = 20 Then

                If Not DRow.IsNull("DscSubfmlSR") AndAlso DRow("DscSubfmlSR") <> "" Then
                    sValor = DRow("DscSubfmlSR")
                ElseIf Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            Else

                ' Negative codes and codes above 20 fall back to the base column only.
                If Not DRow.IsNull("DscSubfml") AndAlso DRow("DscSubfml") <> "" Then
                    sValor = DRow("DscSubfml")
                End If

            End If

        Catch ex As Exception

        End Try

        ' The separator is prefixed only when a value was found. Example: Separador True with
        ' "Acero" gives " - Acero", while an empty sValor gives "" even with Separador True. And
        ' does not short-circuit, but both operands are plain Booleans, so nothing is skipped.
        Return If(sValor <> "" And Separador = True, " - ", "") & sValor

    End Function
    ''' <summary>
    ''' Returns a comma-separated fragment of qualified column names to splice into a SELECT list.
    ''' The calling query must expose the source table under the alias ARQ03. DscSubfml always comes
    ''' first, so the reader overload has its fallback column for every code.
    ''' </summary>
    Public Function DscNormaMatSubFamilia(ByVal Idioma As Integer) As String

        Dim sSQL As String

        ' The code-to-suffix mapping here must match the branches of the DataRow overload. If a
        ' suffix is added or changed in only one place, the reader looks up a column the query
        ' never selected, and the call returns an empty string.
        If Idioma = 0 Then

            ' Selecting both columns lets the reader fall back to DscSubfml when DscSubfmlEN is
            ' null or blank.
            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlEN"

        ElseIf Idioma = 1 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlES"

        ElseIf Idioma = 2 Then

            ' Code 2 selects only the base column, so the reader's code 2 branch never looks for a
            ' suffixed one.
            sSQL = "ARQ03.DscSubfml"


        ElseIf Idioma = 3 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlRO"

        ElseIf Idioma = 4 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlFR"

        ElseIf Idioma = 5 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlBR"

        ElseIf Idioma = 6 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlRU"

        ElseIf Idioma = 7 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlVN"

        ElseIf Idioma = 8 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlIT"

        ElseIf Idioma = 9 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlCZ"

        ElseIf Idioma = 10 Then

            ' Code 10 pairs the base column with DscSubfmlPL, the same column the reader tries
            ' first for code 10.
            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlPL"

        ElseIf Idioma = 11 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlNO"

        ElseIf Idioma = 12 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlTH"

        ElseIf Idioma = 13 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlDE"

        ElseIf Idioma = 14 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlCN"

        ElseIf Idioma = 15 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlSA"

        ElseIf Idioma = 16 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlNL"

        ElseIf Idioma = 17 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlHU"

        ElseIf Idioma = 18 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlHR"

        ElseIf Idioma = 19 Then

            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlBA"

        ElseIf Idioma = 20 Then

            ' Code 20 is the highest code with its own column; it pairs with the reader's last
            ' ElseIf.
            sSQL = "ARQ03.DscSubfml, ARQ03.DscSubfmlSR"

        Else

            ' Any unmatched code selects only DscSubfml, consistent with the reader's Else branch.
            sSQL = "ARQ03.DscSubfml"

        End If

        ' The fragment has no SELECT keyword and no leading or trailing comma, so the caller must
        ' supply the separators around it.
        Return sSQL

    End Function

End Class
