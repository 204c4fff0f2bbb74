' Builds a family description for one of 21 language codes: the DataRow overload reads a localized
' column, falling back to the base column DscFmlObj, while the integer overload returns the SQL
' column list naming those same columns. For any given Idioma, the list from the second overload
' names exactly the columns the first one reads. A query built from that list therefore yields
' rows the first overload can read. Option Strict Off lets the Object cell values be compared with
' "" and assigned to a String without explicit casts.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data

Partial Public Class DscParametros

    ''' <summary>
    ''' Returns the localized description, or the base description when the localized cell is DBNull
    ''' or "", or "" when both are empty. When Separador is True and the result is not empty, " - "
    ''' is put in front. For example, Idioma 4 with DscFmlObjFR empty and DscFmlObj "X" gives "X",
    ''' or " - X" with Separador True.
    ''' </summary>
    Public Function DscFamilia(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' Starts empty so that a row with no usable text, or a failure inside the Try, still
        ' returns "" rather than Nothing.
        Dim StTextoSalida As String = String.Empty

        ' If DRow lacks a column the chosen branch reads, IsNull raises an exception, which is
        ' caught below. StTextoSalida then keeps its prior value, which is "" in every branch
        ' because each assignment is the last step of its branch.
        Try

            If Idioma = 0 Then  'English
                ' AndAlso tests IsNull first, so the late-bound comparison with "" runs only on
                ' non-null cells. A cell holding "" counts as missing and falls through to the
                ' base column. Every numbered language below repeats this two-step pattern with
                ' its own suffix.
                If Not DRow.IsNull("DscFmlObjEN") AndAlso DRow("DscFmlObjEN") <> "" Then
                    StTextoSalida = DRow("DscFmlObjEN")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 1 Then 'Spanish
                ' Spanish reads the ES column before the base column, unlike Catalan, which has no
                ' column of its own.
                If Not DRow.IsNull("DscFmlObjES") AndAlso DRow("DscFmlObjES") <> "" Then
                    StTextoSalida = DRow("DscFmlObjES")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 2 Then  'Catalán
                ' Catalan has no suffixed column; it reads only the base column, the same as the
                ' Else branch.
                If Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 3 Then  'Rumano
                If Not DRow.IsNull("DscFmlObjRO") AndAlso DRow("DscFmlObjRO") <> "" Then
                    StTextoSalida = DRow("DscFmlObjRO")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 4 Then  'Francés
                If Not DRow.IsNull("DscFmlObjFR") AndAlso DRow("DscFmlObjFR") <> "" Then
                    StTextoSalida = DRow("DscFmlObjFR")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 5 Then  'Portugués
                If Not DRow.IsNull("DscFmlObjBR") AndAlso DRow("DscFmlObjBR") <> "" Then
                    StTextoSalida = DRow("DscFmlObjBR")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 6 Then  'Ruso
                If Not DRow.IsNull("DscFmlObjRU") AndAlso DRow("DscFmlObjRU") <> "" Then
                    StTextoSalida = DRow("DscFmlObjRU")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 7 Then  'Vietnamita
                If Not DRow.IsNull("DscFmlObjVN") AndAlso DRow("DscFmlObjVN") <> "" Then
                    StTextoSalida = DRow("DscFmlObjVN")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 8 Then  'Italiano
                If Not DRow.IsNull("DscFmlObjIT") AndAlso DRow("DscFmlObjIT") <> "" Then
                    StTextoSalida = DRow("DscFmlObjIT")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 9 Then  'Checo
                If Not DRow.IsNull("DscFmlObjCZ") AndAlso DRow("DscFmlObjCZ") <> "" Then
                    StTextoSalida = DRow("DscFmlObjCZ")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 10 Then  'Polaco
                If Not DRow.IsNull("DscFmlObjPL") AndAlso DRow("DscFmlObjPL") <> "" Then
                    StTextoSalida = DRow("DscFmlObjPL")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 11 Then  'Noruego
                If Not DRow.IsNull("DscFmlObjNO") AndAlso DRow("DscFmlObjNO") <> "" Then
                    StTextoSalida = DRow("DscFmlObjNO")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 12 Then  'Tailandés
                If Not DRow.IsNull("DscFmlObjTH") AndAlso DRow("DscFmlObjTH") <> "" Then
                    StTextoSalida = DRow("DscFmlObjTH")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 13 Then  'Alemán
                If Not DRow.IsNull("DscFmlObjDE") AndAlso DRow("DscFmlObjDE") <> "" Then
                    StTextoSalida = DRow("DscFmlObjDE")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 14 Then  'Chino
                If Not DRow.IsNull("DscFmlObjCN") AndAlso DRow("DscFmlObjCN") <> "" Then
                    StTextoSalida = DRow("DscFmlObjCN")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 15 Then  'Sudafricano
                If Not DRow.IsNull("DscFmlObjSA") AndAlso DRow("DscFmlObjSA") <> "" Then
                    StTextoSalida = DRow("DscFmlObjSA")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 16 Then  'Holandés
                If Not DRow.IsNull("DscFmlObjNL") AndAlso DRow("DscFmlObjNL") <> "" Then
                    StTextoSalida = DRow("DscFmlObjNL")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 17 Then  'Húngaro
                If Not DRow.IsNull("DscFmlObjHU") AndAlso DRow("DscFmlObjHU") <> "" Then
                    StTextoSalida = DRow("DscFmlObjHU")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 18 Then  'Croata
                If Not DRow.IsNull("DscFmlObjHR") AndAlso DRow("DscFmlObjHR") <> "" Then
                    StTextoSalida = DRow("DscFmlObjHR")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 19 Then  'Bosnio
                If Not DRow.IsNull("DscFmlObjBA") AndAlso DRow("DscFmlObjBA") <> "" Then
                    StTextoSalida = DRow("DscFmlObjBA")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            ElseIf Idioma = 20 Then  'Serbio
                If Not DRow.IsNull("DscFmlObjSR") AndAlso DRow("DscFmlObjSR") <> "" Then
                    StTextoSalida = DRow("DscFmlObjSR")
                ElseIf Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            Else
                ' Any Idioma outside 0 to 20, including negative values, uses the base column
                ' alone. The integer overload returns the matching single-column list for those
                ' codes.
                If Not DRow.IsNull("DscFmlObj") AndAlso DRow("DscFmlObj") <> "" Then
                    StTextoSalida = DRow("DscFmlObj")
                End If

            End If

        Catch ex As Exception
        End Try

        ' The separator is added only when text was found, so an empty result stays "" instead of
        ' " - ". And evaluates both operands, but both are plain values, so nothing extra happens.
        Return If(StTextoSalida <> "" And Separador, " - ", "") & StTextoSalida

    End Function

    ''' <summary>
    ''' Returns a comma-separated column list qualified with the table alias Familia, meant for a
    ''' SELECT clause. It holds the base column plus the suffixed column for Idioma, the pair the
    ''' DataRow overload checks. For example, Idioma 13 gives "Familia.DscFmlObj,
    ''' Familia.DscFmlObjDE".
    ''' </summary>
    Public Function DscFamilia(ByVal Idioma As Integer) As String

        ' Every branch of the If chain below, including Else, assigns a value, so this variable is
        ' always set before it is returned.
        Dim StTextoSalida As String

        ' The code-to-suffix mapping here must stay in step with the DataRow overload. If a code
        ' maps to a column there but not here, rows from the query will lack that column. The
        ' DataRow overload then catches the resulting exception and returns "".
        If Idioma = 0 Then  'English
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjEN"

        ElseIf Idioma = 1 Then 'Spanish
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjES"

        ElseIf Idioma = 2 Then  'Catalán
            ' Catalan returns only the base column, matching the DataRow branch, which reads
            ' nothing else for Idioma 2.
            StTextoSalida = "Familia.DscFmlObj"

        ElseIf Idioma = 3 Then  'Rumano
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjRO"

        ElseIf Idioma = 4 Then  'Francés
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjFR"

        ElseIf Idioma = 5 Then  'Portugués
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjBR"

        ElseIf Idioma = 6 Then  'Ruso
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjRU"

        ElseIf Idioma = 7 Then  'Vietnamita
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjVN"

        ElseIf Idioma = 8 Then  'Italiano
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjIT"

        ElseIf Idioma = 9 Then  'Checo
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjCZ"

        ElseIf Idioma = 10 Then  'Polaco
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjPL"

        ElseIf Idioma = 11 Then  'Noruego
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjNO"

        ElseIf Idioma = 12 Then  'Tailandés
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjTH"

        ElseIf Idioma = 13 Then  'Alemán
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjDE"

        ElseIf Idioma = 14 Then  'Chino
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjCN"

        ElseIf Idioma = 15 Then  'Sudafricano
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjSA"

        ElseIf Idioma = 16 Then  'Holandés
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjNL"

        ElseIf Idioma = 17 Then  'Húngaro
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjHU"

        ElseIf Idioma = 18 Then  'Croata
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjHR"

        ElseIf Idioma = 19 Then  'Bosnio
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjBA"

        ElseIf Idioma = 20 Then  'Serbio
            StTextoSalida = "Familia.DscFmlObj, Familia.DscFmlObjSR"

        Else
            ' Unknown codes select only the base column, matching the DataRow overload's Else
            ' branch.
            StTextoSalida = "Familia.DscFmlObj"

        End If

        ' The text is a fixed fragment built only from literals, so it can be joined into a query
        ' without any escaping.
        Return StTextoSalida

    End Function

End Class
