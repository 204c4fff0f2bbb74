' Resolves a cost-center description in the language chosen by an integer code, and supplies the
' matching column list for queries. The column-list overload returns Cencusto.DscCenCst plus one
' suffixed column for codes 0, 1 and 3 through 20. The row overload reads that same suffixed
' column first and falls back to the base DscCenCst column. A row given to the row overload should
' come from a query built with the column-list overload for the same code, so both columns exist.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class DscParametros

#Region "Centro de Custo"

    ''' <summary>
    ''' Returns the cost-center description from DRow for the given Idioma code, optionally prefixed
    ''' with " - ". For each code, the suffixed column wins only when it is neither DBNull nor an
    ''' empty string. Otherwise DscCenCst is used under the same test, and if both fail the result
    ''' stays empty. For example, with Idioma 4, an empty DscCenCstFR and a DscCenCst of "Montagem",
    ''' the result is "Montagem".
    ''' </summary>
    Public Function DscCentroCusto(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' Starts empty so that any path that matches no column, or that throws, ends with no text
        ' and no separator.
        Dim Resultado As String = String.Empty

        ' A missing column makes IsNull throw ArgumentException, and the empty Catch below
        ' discards it along with any other error. The caller then gets whatever Resultado held at
        ' that point, normally an empty string, instead of an exception.
        Try
            If Idioma = 0 Then
                ' AndAlso skips the string comparison when the cell is DBNull, so null cells and
                ' empty cells are both treated as absent and the fallback is tried.
                If Not DRow.IsNull("DscCenCstEN") AndAlso DRow("DscCenCstEN") <> "" Then
                    Resultado = DRow("DscCenCstEN")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 1 Then
                If Not DRow.IsNull("DscCenCstES") AndAlso DRow("DscCenCstES") <> "" Then
                    Resultado = DRow("DscCenCstES")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 2 Then
                ' Code 2 has no suffixed column of its own, so only the base column is read,
                ' matching what the column-list overload selects for this code.
                If Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("DscCenCstRO") AndAlso DRow("DscCenCstRO") <> "" Then
                    Resultado = DRow("DscCenCstRO")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("DscCenCstFR") AndAlso DRow("DscCenCstFR") <> "" Then
                    Resultado = DRow("DscCenCstFR")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("DscCenCstBR") AndAlso DRow("DscCenCstBR") <> "" Then
                    Resultado = DRow("DscCenCstBR")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("DscCenCstRU") AndAlso DRow("DscCenCstRU") <> "" Then
                    Resultado = DRow("DscCenCstRU")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("DscCenCstVN") AndAlso DRow("DscCenCstVN") <> "" Then
                    Resultado = DRow("DscCenCstVN")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("DscCenCstIT") AndAlso DRow("DscCenCstIT") <> "" Then
                    Resultado = DRow("DscCenCstIT")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("DscCenCstCZ") AndAlso DRow("DscCenCstCZ") <> "" Then
                    Resultado = DRow("DscCenCstCZ")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("DscCenCstPL") AndAlso DRow("DscCenCstPL") <> "" Then
                    Resultado = DRow("DscCenCstPL")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("DscCenCstNO") AndAlso DRow("DscCenCstNO") <> "" Then
                    Resultado = DRow("DscCenCstNO")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("DscCenCstTH") AndAlso DRow("DscCenCstTH") <> "" Then
                    Resultado = DRow("DscCenCstTH")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("DscCenCstDE") AndAlso DRow("DscCenCstDE") <> "" Then
                    Resultado = DRow("DscCenCstDE")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("DscCenCstCN") AndAlso DRow("DscCenCstCN") <> "" Then
                    Resultado = DRow("DscCenCstCN")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("DscCenCstSA") AndAlso DRow("DscCenCstSA") <> "" Then
                    Resultado = DRow("DscCenCstSA")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("DscCenCstNL") AndAlso DRow("DscCenCstNL") <> "" Then
                    Resultado = DRow("DscCenCstNL")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("DscCenCstHU") AndAlso DRow("DscCenCstHU") <> "" Then
                    Resultado = DRow("DscCenCstHU")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("DscCenCstHR") AndAlso DRow("DscCenCstHR") <> "" Then
                    Resultado = DRow("DscCenCstHR")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("DscCenCstBA") AndAlso DRow("DscCenCstBA") <> "" Then
                    Resultado = DRow("DscCenCstBA")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            ElseIf Idioma = 20 Then
                If Not DRow.IsNull("DscCenCstSR") AndAlso DRow("DscCenCstSR") <> "" Then
                    Resultado = DRow("DscCenCstSR")
                ElseIf Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then
                    Resultado = DRow("DscCenCst")
                End If
            Else
                ' Any code outside 0 to 20, including negative values, reads only the base column,
                ' the same as code 2.
                If Not DRow.IsNull("DscCenCst") AndAlso DRow("DscCenCst") <> "" Then Resultado = DRow("DscCenCst")
            End If
        Catch ex As Exception
        End Try

        ' The separator is added only when a description was found, so an empty result never
        ' becomes a bare " - ". With Separador True and Resultado "Montagem" the return is " -
        ' Montagem", and with Separador False it is "Montagem". Both operands of And are Boolean,
        ' so the non-short-circuit operator gives the same result as AndAlso here.
        Return (If(Resultado <> "" And Separador, " - ", "")) & Resultado
    End Function

    ''' <summary>
    ''' Returns the comma-separated column list for a SELECT over the Cencusto table for the given
    ''' code. The list always starts with the base column and adds at most one suffixed column,
    ''' which is exactly the pair the DataRow overload reads.
    ''' </summary>
    Public Function DscCentroCusto(ByVal Idioma As Integer) As String
        If Idioma = 0 Then
            ' No aliases are given, so the result columns keep the names DscCenCst and
            ' DscCenCstEN, which the DataRow overload looks up by name.
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstEN"
        ElseIf Idioma = 1 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstES"
        ElseIf Idioma = 2 Then
            ' Code 2 selects only the base column. If a row from this query is read with any code
            ' other than 2 or an unknown code, IsNull on the absent suffixed column throws, and
            ' the DataRow overload returns an empty description even though DscCenCst holds text.
            Return "Cencusto.DscCenCst"
        ElseIf Idioma = 3 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstRO"
        ElseIf Idioma = 4 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstFR"
        ElseIf Idioma = 5 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstBR"
        ElseIf Idioma = 6 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstRU"
        ElseIf Idioma = 7 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstVN"
        ElseIf Idioma = 8 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstIT"
        ElseIf Idioma = 9 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstCZ"
        ElseIf Idioma = 10 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstPL"
        ElseIf Idioma = 11 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstNO"
        ElseIf Idioma = 12 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstTH"
        ElseIf Idioma = 13 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstDE"
        ElseIf Idioma = 14 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstCN"
        ElseIf Idioma = 15 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstSA"
        ElseIf Idioma = 16 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstNL"
        ElseIf Idioma = 17 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstHU"
        ElseIf Idioma = 18 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstHR"
        ElseIf Idioma = 19 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstBA"
        ElseIf Idioma = 20 Then
            Return "Cencusto.DscCenCst, Cencusto.DscCenCstSR"
        Else
            ' Unknown codes fall back to the base column alone, mirroring the final Else of the
            ' DataRow overload.
            Return "Cencusto.DscCenCst"
        End If
    End Function
#End Region

End Class
