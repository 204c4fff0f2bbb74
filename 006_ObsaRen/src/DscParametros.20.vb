' Picks a per-language text from a Biblioteca row and builds the matching column list for SQL that
' loads such rows. The overload taking only Idioma returns the column names to put in a SELECT:
' TxtPlnMan and, for most indexes, one suffixed column such as TxtPlnManFR. The DataRow overload
' then reads that suffixed column, or TxtPlnMan when the suffixed value is null or empty. The two
' must be called with the same Idioma. If the query lacks a column the row overload reads, DataRow
' throws, the exception is swallowed, and the result is an empty string.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Security.Cryptography
Partial Public Class DscParametros

    ''' <summary>
    ''' Returns the text for language index Idioma, or an empty string when nothing usable is found
    ''' or any error occurs. With Separador True, a non-empty result gets " - " in front so the
    ''' caller can append it to other text. The row must hold the columns that TrfBiblioteca(Idioma)
    ''' lists for the same index.
    ''' </summary>
    Public Function TrfBiblioteca(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        Dim pStrTrf As String = String.Empty
        Try
            ' Each branch tries the suffixed column first and falls back to TxtPlnMan. For
            ' example, Idioma 4 with TxtPlnManFR null and TxtPlnMan "Valve" gives "Valve". With
            ' TxtPlnManFR "Vanne", it gives "Vanne".
            If Idioma = 0 Then
                ' IsNull must be tested first because AndAlso short-circuits, so DBNull never
                ' reaches the late-bound comparison that Option Strict Off allows. An empty string
                ' is treated like null, which moves the lookup on to TxtPlnMan.
                If Not DRow.IsNull("TxtPlnManEN") AndAlso DRow("TxtPlnManEN") <> "" Then
                    pStrTrf = DRow("TxtPlnManEN")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 1 Then
                If Not DRow.IsNull("TxtPlnManES") AndAlso DRow("TxtPlnManES") <> "" Then
                    pStrTrf = DRow("TxtPlnManES")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 2 Then
                ' Index 2 has no suffixed column and reads TxtPlnMan only. This matches the single
                ' column the SQL overload returns for 2.
                If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("TxtPlnManRO") AndAlso DRow("TxtPlnManRO") <> "" Then
                    pStrTrf = DRow("TxtPlnManRO")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("TxtPlnManFR") AndAlso DRow("TxtPlnManFR") <> "" Then
                    pStrTrf = DRow("TxtPlnManFR")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("TxtPlnManBR") AndAlso DRow("TxtPlnManBR") <> "" Then
                    pStrTrf = DRow("TxtPlnManBR")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If

            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("TxtPlnManRU") AndAlso DRow("TxtPlnManRU") <> "" Then
                    pStrTrf = DRow("TxtPlnManRU")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("TxtPlnManVN") AndAlso DRow("TxtPlnManVN") <> "" Then
                    pStrTrf = DRow("TxtPlnManVN")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("TxtPlnManIT") AndAlso DRow("TxtPlnManIT") <> "" Then
                    pStrTrf = DRow("TxtPlnManIT")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("TxtPlnManCZ") AndAlso DRow("TxtPlnManCZ") <> "" Then
                    pStrTrf = DRow("TxtPlnManCZ")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("TxtPlnManPL") AndAlso DRow("TxtPlnManPL") <> "" Then
                    pStrTrf = DRow("TxtPlnManPL")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("TxtPlnManNO") AndAlso DRow("TxtPlnManNO") <> "" Then
                    pStrTrf = DRow("TxtPlnManNO")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("TxtPlnManTH") AndAlso DRow("TxtPlnManTH") <> "" Then
                    pStrTrf = DRow("TxtPlnManTH")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("TxtPlnManDE") AndAlso DRow("TxtPlnManDE") <> "" Then
                    pStrTrf = DRow("TxtPlnManDE")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("TxtPlnManCN") AndAlso DRow("TxtPlnManCN") <> "" Then
                    pStrTrf = DRow("TxtPlnManCN")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("TxtPlnManSA") AndAlso DRow("TxtPlnManSA") <> "" Then
                    pStrTrf = DRow("TxtPlnManSA")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If

            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("TxtPlnManNL") AndAlso DRow("TxtPlnManNL") <> "" Then
                    pStrTrf = DRow("TxtPlnManNL")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("TxtPlnManHU") AndAlso DRow("TxtPlnManHU") <> "" Then
                    pStrTrf = DRow("TxtPlnManHU")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If

            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("TxtPlnManHR") AndAlso DRow("TxtPlnManHR") <> "" Then
                    pStrTrf = DRow("TxtPlnManHR")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("TxtPlnManBA") AndAlso DRow("TxtPlnManBA") <> "" Then
                    pStrTrf = DRow("TxtPlnManBA")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If

            ElseIf Idioma = 20 Then
                If Not DRow.IsNull("TxtPlnManSR") AndAlso DRow("TxtPlnManSR") <> "" Then
                    pStrTrf = DRow("TxtPlnManSR")
                ElseIf Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            Else
                ' Any index outside 0 to 20, including negative values, gets the same handling as
                ' index 2.
                If Not DRow.IsNull("TxtPlnMan") AndAlso DRow("TxtPlnMan") <> "" Then
                    pStrTrf = DRow("TxtPlnMan")
                End If
            End If

        Catch ex As System.Exception
        End Try
        ' The If operator picks the prefix before the text is appended. "Valve" with Separador
        ' True becomes " - Valve", and "Valve" with False stays "Valve". An empty pStrTrf stays
        ' empty in both cases, so callers never get a lone " - ".
        Return If(pStrTrf <> "" And Separador, " - ", "") & pStrTrf
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of table-qualified column names for the SELECT clause of a
    ''' query on Biblioteca. TxtPlnMan always comes first, so the fallback column is present
    ''' whatever the index. Adding a new language means adding a branch here and a matching branch
    ''' in the DataRow overload.
    ''' </summary>
    Public Function TrfBiblioteca(ByVal Idioma As Integer) As String
        Dim StrSQL As String = ""
        If Idioma = 0 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManEN"
        ElseIf Idioma = 1 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManES"
        ElseIf Idioma = 2 Then
            ' Index 2 needs only the base column, since the DataRow overload reads nothing else
            ' for it.
            StrSQL = "Biblioteca.TxtPlnMan"
        ElseIf Idioma = 3 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManRO"
        ElseIf Idioma = 4 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManFR"
        ElseIf Idioma = 5 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManBR"
        ElseIf Idioma = 6 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManRU"
        ElseIf Idioma = 7 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManVN"
        ElseIf Idioma = 8 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManIT"
        ElseIf Idioma = 9 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManCZ"
        ElseIf Idioma = 10 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManPL"
        ElseIf Idioma = 11 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManNO"
        ElseIf Idioma = 12 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManTH"
        ElseIf Idioma = 13 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManDE"
        ElseIf Idioma = 14 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManCN"
        ElseIf Idioma = 15 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManSA"
        ElseIf Idioma = 16 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManNL"
        ElseIf Idioma = 17 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManHU"
        ElseIf Idioma = 18 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManHR"
        ElseIf Idioma = 19 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManBA"
        ElseIf Idioma = 20 Then
            StrSQL = "Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManSR"
        Else
            ' Unlisted indexes fall back to the base column alone, which matches the DataRow
            ' overload's Else branch.
            StrSQL = "Biblioteca.TxtPlnMan"
        End If
        ' The string holds no leading or trailing comma, so callers must supply any separator they
        ' need when joining it with other columns.
        Return StrSQL
    End Function

End Class
