' Resolves a cost-center code text for a chosen language index. It also builds the SQL column list
' needed to read that text. The DataRow overload picks the language-specific column when it holds
' text and otherwise falls back to the base CodCarCen column. The string overload returns, for the
' same Idioma, exactly the base and suffixed columns the row overload reads. A row selected with
' that list therefore carries every column the first overload looks up. Idioma 2 and any value
' outside 0–20 use only the base column in both overloads.
Imports System.Data
Imports System.Data.SqlClient

Imports Plugin.Api
Imports Plugin.Builder
Imports Plugin.Combos
Imports Plugin.DataBase
Imports Plugin.Expressions
Imports Plugin.Filters
Imports Plugin.TableDb

Partial Public Class DscParametros


    ''' <summary>
    ''' Retorna do Custo do cargo.
    ''' </summary>
    Public Function DscCentroCustoCaract(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' Starts empty and stays empty when neither column holds text, when Idioma has no match,
        ' or when an exception is swallowed below; callers therefore always receive a non-null
        ' string.
        Dim DscCentroCusto As String = String.Empty

        ' The empty Catch swallows every exception, such as a column absent from the row's table
        ' or a null DRow. If the suffixed column is missing, the failure happens before the
        ' base-column fallback is tried, so the result is empty even when CodCarCen has a value.
        Try


            ' Each branch follows the same rule: take the suffixed column if it is neither DBNull
            ' nor "", else take CodCarCen under the same test. For example, Idioma 0 with
            ' CodCarCenEN = DBNull and CodCarCen = "ADM" yields "ADM".
            If Idioma = 0 Then

                ' AndAlso makes the string comparison run only when the value is not DBNull, and
                ' the Object value is converted to String on assignment.
                If (Not DRow.IsNull("CodCarCenEN")) AndAlso DRow("CodCarCenEN") <> "" Then
                    DscCentroCusto = DRow("CodCarCenEN")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If

                End If

            ElseIf Idioma = 1 Then

                ' Idioma 1 reads the ES column; an empty string there counts as missing, just like
                ' DBNull, so the base value is used instead.
                If (Not DRow.IsNull("CodCarCenES")) AndAlso DRow("CodCarCenES") <> "" Then
                    DscCentroCusto = DRow("CodCarCenES")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If

                End If

            ElseIf Idioma = 2 Then

                ' Idioma 2 has no suffixed column: only the base column is read, matching the
                ' single-column list the other overload returns for 2.
                If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                    DscCentroCusto = DRow("CodCarCen")
                End If

            ElseIf Idioma = 3 Then

                ' Idioma 3 through 20 repeat the pattern with their own suffix; a new language
                ' needs a branch here and a matching column in the overload below.
                If (Not DRow.IsNull("CodCarCenRO")) AndAlso DRow("CodCarCenRO") <> "" Then
                    DscCentroCusto = DRow("CodCarCenRO")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 4 Then

                If (Not DRow.IsNull("CodCarCenFR")) AndAlso DRow("CodCarCenFR") <> "" Then
                    DscCentroCusto = DRow("CodCarCenFR")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 5 Then

                If (Not DRow.IsNull("CodCarCenBR")) AndAlso DRow("CodCarCenBR") <> "" Then
                    DscCentroCusto = DRow("CodCarCenBR")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 6 Then

                If (Not DRow.IsNull("CodCarCenRU")) AndAlso DRow("CodCarCenRU") <> "" Then
                    DscCentroCusto = DRow("CodCarCenRU")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 7 Then

                If (Not DRow.IsNull("CodCarCenVN")) AndAlso DRow("CodCarCenVN") <> "" Then
                    DscCentroCusto = DRow("CodCarCenVN")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 8 Then 'Idioma Italiano 

                ' Idioma 8 reads CodCarCenIT, with CodCarCen as the fallback.
                If (Not DRow.IsNull("CodCarCenIT")) AndAlso DRow("CodCarCenIT") <> "" Then
                    DscCentroCusto = DRow("CodCarCenIT")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 9 Then 'Idioma Checo 

                If (Not DRow.IsNull("CodCarCenCZ")) AndAlso DRow("CodCarCenCZ") <> "" Then
                    DscCentroCusto = DRow("CodCarCenCZ")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 10 Then 'Idioma Polonês 

                If (Not DRow.IsNull("CodCarCenPL")) AndAlso DRow("CodCarCenPL") <> "" Then
                    DscCentroCusto = DRow("CodCarCenPL")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 11 Then 'Idioma Norueguês 

                If (Not DRow.IsNull("CodCarCenNO")) AndAlso DRow("CodCarCenNO") <> "" Then
                    DscCentroCusto = DRow("CodCarCenNO")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 12 Then 'thai

                If (Not DRow.IsNull("CodCarCenTH")) AndAlso DRow("CodCarCenTH") <> "" Then
                    DscCentroCusto = DRow("CodCarCenTH")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 13 Then 'alemao

                If (Not DRow.IsNull("CodCarCenDE")) AndAlso DRow("CodCarCenDE") <> "" Then
                    DscCentroCusto = DRow("CodCarCenDE")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 14 Then 'chines

                ' Idioma 14 reads CodCarCenCN; when it is blank, CodCarCen is used.
                If (Not DRow.IsNull("CodCarCenCN")) AndAlso DRow("CodCarCenCN") <> "" Then
                    DscCentroCusto = DRow("CodCarCenCN")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 15 Then

                If (Not DRow.IsNull("CodCarCenSA")) AndAlso DRow("CodCarCenSA") <> "" Then
                    DscCentroCusto = DRow("CodCarCenSA")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 16 Then 'Dutch

                If (Not DRow.IsNull("CodCarCenNL")) AndAlso DRow("CodCarCenNL") <> "" Then
                    DscCentroCusto = DRow("CodCarCenNL")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 17 Then 'Hugarian

                If (Not DRow.IsNull("CodCarCenHU")) AndAlso DRow("CodCarCenHU") <> "" Then
                    DscCentroCusto = DRow("CodCarCenHU")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If

            ElseIf Idioma = 18 Then 'Croatia

                If (Not DRow.IsNull("CodCarCenHR")) AndAlso DRow("CodCarCenHR") <> "" Then
                    DscCentroCusto = DRow("CodCarCenHR")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 19 Then 'Bulgaria

                ' Idioma 19 reads the column suffixed BA, as named in the code, with the usual
                ' base fallback.
                If (Not DRow.IsNull("CodCarCenBA")) AndAlso DRow("CodCarCenBA") <> "" Then
                    DscCentroCusto = DRow("CodCarCenBA")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            ElseIf Idioma = 20 Then  'Servio / Bosnia 

                ' Idioma 20 is the highest handled index; anything larger or negative goes to the
                ' Else below.
                If (Not DRow.IsNull("CodCarCenSR")) AndAlso DRow("CodCarCenSR") <> "" Then
                    DscCentroCusto = DRow("CodCarCenSR")
                Else
                    If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                        DscCentroCusto = DRow("CodCarCen")
                    End If
                End If
            Else
                ' Unknown indexes, negatives included, use only the base column.
                If (Not DRow.IsNull("CodCarCen")) AndAlso DRow("CodCarCen") <> "" Then
                    DscCentroCusto = DRow("CodCarCen")
                End If
            End If
        Catch ex As Exception

        End Try

        ' The separator is added only when there is text. For example, "ADM" with Separador True
        ' gives " - ADM", while an empty value gives "" whatever Separador is, so callers can
        ' append the result without leaving a dangling dash.
        Return If(DscCentroCusto <> "" And Separador, " - ", "") & DscCentroCusto

    End Function


    ''' <summary>
    ''' Returns a comma-separated list of table-qualified columns from FTCencusto, base column
    ''' first. For example, Idioma 13 gives "FTCencusto.CodCarCen, FTCencusto.CodCarCenDE". The
    ''' suffix for each index must match the one the DataRow overload reads, or that overload will
    ''' fail on the missing column and return empty.
    ''' </summary>
    Public Function DscCentroCustoCaract(ByVal Idioma As Integer) As String
        ' The Else below always reassigns this value, so the initial empty string is never
        ' returned.
        Dim ColunaCodCar As String = ""

        If Idioma = 0 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenEN"
        ElseIf Idioma = 1 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenES"
        ElseIf Idioma = 2 Then
            ColunaCodCar = "FTCencusto.CodCarCen"
        ElseIf Idioma = 3 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenRO"
        ElseIf Idioma = 4 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenFR"
        ElseIf Idioma = 5 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenBR"
        ElseIf Idioma = 6 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenRU"
        ElseIf Idioma = 7 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenVN"
        ElseIf Idioma = 8 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenIT"
        ElseIf Idioma = 9 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenCZ"
        ElseIf Idioma = 10 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenPL"
        ElseIf Idioma = 11 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenNO"
        ElseIf Idioma = 12 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenTH"
        ElseIf Idioma = 13 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenDE"
        ElseIf Idioma = 14 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenCN"
        ElseIf Idioma = 15 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenSA"
        ElseIf Idioma = 16 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenNL"
        ElseIf Idioma = 17 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenHU"
        ElseIf Idioma = 18 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenHR"
        ElseIf Idioma = 19 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenBA"
        ElseIf Idioma = 20 Then
            ColunaCodCar = "FTCencusto.CodCarCen, FTCencusto.CodCarCenSR"
        Else
            ' Idioma 2 and every unmatched index return the base column alone, so the DataRow
            ' overload's fallback branch finds the only column it needs.
            ColunaCodCar = "FTCencusto.CodCarCen"
        End If


        ' The list has no leading or trailing comma, so a caller splicing it into a SELECT must
        ' supply any separators around it.
        Return ColunaCodCar


    End Function

End Class
