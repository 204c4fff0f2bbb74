' Turns a pending-work record into display text in the caller's chosen language.
' DscTrabPendente(DataRow, ...) reads the suffixed column that matches the language index, falls
' back to the base MotTrbPnd column, and can prefix a separator. DscTrabPendente(Integer) returns
' the matching column list for a SELECT. A query should be built from that list with the same
' index before the rows are formatted, because the row overload reads both columns. Index 2 and
' any index outside 0 to 20 use only the base column in both overloads.
Imports System.Data.SqlClient

Partial Public Class DscParametros

#Region " Trabalhos pendentes"

#Region " Trab.pendentes"

    ''' <summary>
    ''' Picks the reason text for one row. When the language-specific column is null or empty, it
    ''' uses MotTrbPnd instead. When both are null or empty, the result is empty. Example: Idioma 4
    ''' with MotTrbPndFR null, MotTrbPnd "abc" and Separador True gives " - abc".
    ''' </summary>
    Function DscTrabPendente(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String


        ' Text stays empty unless one of the branches below assigns a non-empty value. Because of
        ' this, both "no reason" and a swallowed error give the same empty result.
        Dim Text As String = String.Empty

        ' Reading a column that is not in the row's table makes IsNull throw. The empty Catch then
        ' turns that into an empty result rather than an error. This happens when the row came
        ' from a query not built with DscTrabPendente(Idioma).
        Try


            ' Each branch checks the suffixed column first and then MotTrbPnd. The "Not IsNull
            ' AndAlso" order matters: it stops the <> "" comparison from running on a DBNull
            ' value.
            If Idioma = 0 Then
                If Not DRow.IsNull("MotTrbPndEN") AndAlso DRow("MotTrbPndEN") <> "" Then
                    Text = DRow("MotTrbPndEN")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 1 Then
                If Not DRow.IsNull("MotTrbPndES") AndAlso DRow("MotTrbPndES") <> "" Then
                    Text = DRow("MotTrbPndES")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 2 Then

                ' Index 2 has no suffixed column, so only the base text is read. This matches the
                ' single-column list the other overload returns for 2.
                If Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("MotTrbPndRO") AndAlso DRow("MotTrbPndRO") <> "" Then
                    Text = DRow("MotTrbPndRO")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("MotTrbPndFR") AndAlso DRow("MotTrbPndFR") <> "" Then
                    Text = DRow("MotTrbPndFR")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("MotTrbPndBR") AndAlso DRow("MotTrbPndBR") <> "" Then
                    Text = DRow("MotTrbPndBR")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("MotTrbPndRU") AndAlso DRow("MotTrbPndRU") <> "" Then
                    Text = DRow("MotTrbPndRU")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("MotTrbPndVN") AndAlso DRow("MotTrbPndVN") <> "" Then
                    Text = DRow("MotTrbPndVN")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("MotTrbPndIT") AndAlso DRow("MotTrbPndIT") <> "" Then
                    Text = DRow("MotTrbPndIT")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("MotTrbPndCZ") AndAlso DRow("MotTrbPndCZ") <> "" Then
                    Text = DRow("MotTrbPndCZ")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("MotTrbPndPL") AndAlso DRow("MotTrbPndPL") <> "" Then
                    Text = DRow("MotTrbPndPL")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("MotTrbPndNO") AndAlso DRow("MotTrbPndNO") <> "" Then
                    Text = DRow("MotTrbPndNO")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("MotTrbPndTH") AndAlso DRow("MotTrbPndTH") <> "" Then
                    Text = DRow("MotTrbPndTH")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("MotTrbPndDE") AndAlso DRow("MotTrbPndDE") <> "" Then
                    Text = DRow("MotTrbPndDE")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("MotTrbPndCN") AndAlso DRow("MotTrbPndCN") <> "" Then
                    Text = DRow("MotTrbPndCN")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("MotTrbPndSA") AndAlso DRow("MotTrbPndSA") <> "" Then
                    Text = DRow("MotTrbPndSA")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("MotTrbPndNL") AndAlso DRow("MotTrbPndNL") <> "" Then
                    Text = DRow("MotTrbPndNL")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("MotTrbPndHU") AndAlso DRow("MotTrbPndHU") <> "" Then
                    Text = DRow("MotTrbPndHU")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("MotTrbPndHR") AndAlso DRow("MotTrbPndHR") <> "" Then
                    Text = DRow("MotTrbPndHR")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("MotTrbPndBA") AndAlso DRow("MotTrbPndBA") <> "" Then
                    Text = DRow("MotTrbPndBA")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            ElseIf Idioma = 20 Then
                If Not DRow.IsNull("MotTrbPndSR") AndAlso DRow("MotTrbPndSR") <> "" Then
                    Text = DRow("MotTrbPndSR")
                ElseIf Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            Else
                If Not DRow.IsNull("MotTrbPnd") AndAlso DRow("MotTrbPnd") <> "" Then
                    Text = DRow("MotTrbPnd")
                End If
            End If
        Catch ex As Exception

        End Try

        ' The " - " prefix is added only when text was found and Separador is True. This lets
        ' callers append the result to other text without leaving a dangling separator. Example:
        ' Text "" with Separador True returns ""; Text "x" with Separador False returns "x".
        Return (If(Text <> "" And Separador, " - ", "") & Text)

    End Function

    ''' <summary>
    ''' Builds the column list for a SELECT on TrabPendente for the same language index as the row
    ''' overload. The list always starts with MotTrbPnd, so the fallback column is always there. For
    ''' indexes 0, 1 and 3 to 20 it also adds the one suffixed column that the row overload reads
    ''' first.
    ''' </summary>
    Function DscTrabPendente(ByVal Idioma As Integer) As String
        If Idioma = 0 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndEN"
        ElseIf Idioma = 1 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndES"
        ElseIf Idioma = 2 Then
            ' Index 2 asks only for the base column. The row overload never touches a suffixed
            ' column for 2, so the shorter list is enough.
            Return "TrabPendente.MotTrbPnd"
        ElseIf Idioma = 3 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndRO"
        ElseIf Idioma = 4 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndFR"
        ElseIf Idioma = 5 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndBR"
        ElseIf Idioma = 6 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndRU"
        ElseIf Idioma = 7 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndVN"
        ElseIf Idioma = 8 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndIT"
        ElseIf Idioma = 9 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndCZ"
        ElseIf Idioma = 10 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndPL"
        ElseIf Idioma = 11 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndNO"
        ElseIf Idioma = 12 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndTH"
        ElseIf Idioma = 13 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndDE"
        ElseIf Idioma = 14 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndCN"
        ElseIf Idioma = 15 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndSA"
        ElseIf Idioma = 16 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndNL"
        ElseIf Idioma = 17 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndHU"
        ElseIf Idioma = 18 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndHR"
        ElseIf Idioma = 19 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndBA"
        ElseIf Idioma = 20 Then
            Return "TrabPendente.MotTrbPnd, TrabPendente.MotTrbPndSR"
        Else
            ' Indexes outside 0 to 20 get only the base column. This agrees with the row
            ' overload's final Else, which reads nothing else for those values.
            Return "TrabPendente.MotTrbPnd"
        End If
    End Function

#End Region

#End Region

End Class
