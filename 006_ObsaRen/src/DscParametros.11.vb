' Picks a code for a row of the Orgaos table according to an Idioma value, and supplies the
' matching SQL column list for the query that loads such rows. The DataRow overload reads the
' column whose suffix matches the Idioma value and falls back to CodOrgao_ when that column is
' null or empty. It can also put " - " in front of a non-empty result. The overload that takes
' only Idioma returns "Orgaos.CodOrgao_" plus the same suffixed column, so a row selected with
' that list has every column the first overload reads. Both overloads map the values 0 to 20 to
' the same suffixes, so a new suffix has to be added to both. Idioma 2, or any value outside 0 to
' 20, uses CodOrgao_ alone.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient

Partial Public Class DscParametros

#Region "Órgãos"

    ''' <summary>
    ''' The result is taken from at most two columns of DRow: the suffixed column first, then
    ''' CodOrgao_. Every exception is caught and ignored, so a missing column or a Nothing row gives
    ''' an empty code instead of an error. Comparing a column value with "" as an Object only
    ''' compiles with Option Strict Off.
    ''' </summary>
    Public Function DscOrgao(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Stays empty when neither column has text or a lookup throws before an assignment. The
        ' final line relies on that to skip the separator.
        Dim Ret As String = String.Empty
        Try
            If Idioma = 0 Then
                ' AndAlso stops before the string comparison when the value is DBNull. Example:
                ' Idioma 0, CodOrgaoEN is null and CodOrgao_ is "A1", so Ret becomes "A1".
                If Not DRow.IsNull("CodOrgaoEN") AndAlso DRow("CodOrgaoEN") <> "" Then
                    Ret = DRow("CodOrgaoEN")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 1 Then
                ' Each later branch repeats the Idioma 0 pattern with its own suffix: a non-empty
                ' suffixed value wins, otherwise the shared CodOrgao_ value is used.
                If Not DRow.IsNull("CodOrgaoES") AndAlso DRow("CodOrgaoES") <> "" Then
                    Ret = DRow("CodOrgaoES")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 2 Then
                ' Idioma 2 has no suffixed column and reads CodOrgao_ directly. This matches the
                ' column list the other overload returns for 2.
                If Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("CodOrgaoRO") AndAlso DRow("CodOrgaoRO") <> "" Then
                    Ret = DRow("CodOrgaoRO")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("CodOrgaoFR") AndAlso DRow("CodOrgaoFR") <> "" Then
                    Ret = DRow("CodOrgaoFR")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("CodOrgaoBR") AndAlso DRow("CodOrgaoBR") <> "" Then
                    Ret = DRow("CodOrgaoBR")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("CodOrgaoRU") AndAlso DRow("CodOrgaoRU") <> "" Then
                    Ret = DRow("CodOrgaoRU")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("CodOrgaoVN") AndAlso DRow("CodOrgaoVN") <> "" Then
                    Ret = DRow("CodOrgaoVN")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("CodOrgaoIT") AndAlso DRow("CodOrgaoIT") <> "" Then
                    Ret = DRow("CodOrgaoIT")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("CodOrgaoCZ") AndAlso DRow("CodOrgaoCZ") <> "" Then
                    Ret = DRow("CodOrgaoCZ")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("CodOrgaoPL") AndAlso DRow("CodOrgaoPL") <> "" Then
                    Ret = DRow("CodOrgaoPL")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("CodOrgaoNO") AndAlso DRow("CodOrgaoNO") <> "" Then
                    Ret = DRow("CodOrgaoNO")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("CodOrgaoTH") AndAlso DRow("CodOrgaoTH") <> "" Then
                    Ret = DRow("CodOrgaoTH")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("CodOrgaoDE") AndAlso DRow("CodOrgaoDE") <> "" Then
                    Ret = DRow("CodOrgaoDE")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("CodOrgaoCN") AndAlso DRow("CodOrgaoCN") <> "" Then
                    Ret = DRow("CodOrgaoCN")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("CodOrgaoSA") AndAlso DRow("CodOrgaoSA") <> "" Then
                    Ret = DRow("CodOrgaoSA")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("CodOrgaoNL") AndAlso DRow("CodOrgaoNL") <> "" Then
                    Ret = DRow("CodOrgaoNL")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("CodOrgaoHU") AndAlso DRow("CodOrgaoHU") <> "" Then
                    Ret = DRow("CodOrgaoHU")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("CodOrgaoHR") AndAlso DRow("CodOrgaoHR") <> "" Then
                    Ret = DRow("CodOrgaoHR")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("CodOrgaoBA") AndAlso DRow("CodOrgaoBA") <> "" Then
                    Ret = DRow("CodOrgaoBA")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            ElseIf Idioma = 20 Then
                ' Idioma 20 is the highest value with its own column. Values above it fall to the
                ' Else branch.
                If Not DRow.IsNull("CodOrgaoSR") AndAlso DRow("CodOrgaoSR") <> "" Then
                    Ret = DRow("CodOrgaoSR")
                ElseIf Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            Else
                ' Catches every unmapped value, negatives included, and reads only CodOrgao_. The
                ' row then needs only that column.
                If Not DRow.IsNull("CodOrgao_") AndAlso DRow("CodOrgao_") <> "" Then
                    Ret = DRow("CodOrgao_")
                End If
            End If

        Catch ex As Exception
        End Try

        ' The separator is added only when a code was found. Example: Ret "A1" with Separador True
        ' gives " - A1". Ret "" gives "" whatever Separador is, so no dangling " - " appears. IIf
        ' evaluates both branches, but both are literals, so that has no side effect.
        Return IIf(Ret <> "" And Separador = True, " - ", "") & Ret

    End Function

    ''' <summary>
    ''' Returns the columns to put in a SELECT for the given Idioma. The names are qualified with
    ''' the table name Orgaos, so the text can be used in a query that joins other tables. The
    ''' result columns come back unqualified as CodOrgao_ and the suffixed name, which are the names
    ''' the DataRow overload reads. Example: Idioma 5 gives "Orgaos.CodOrgao_, Orgaos.CodOrgaoBR".
    ''' </summary>
    Public Function DscOrgao(ByVal Idioma As Integer) As String
        If Idioma = 0 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoEN"
        ElseIf Idioma = 1 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoES"
        ElseIf Idioma = 2 Then
            ' Only the shared column is listed, because the DataRow overload reads nothing else
            ' for Idioma 2.
            Return "Orgaos.CodOrgao_"
        ElseIf Idioma = 3 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoRO"
        ElseIf Idioma = 4 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoFR"
        ElseIf Idioma = 5 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoBR"
        ElseIf Idioma = 6 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoRU"
        ElseIf Idioma = 7 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoVN"
        ElseIf Idioma = 8 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoIT"
        ElseIf Idioma = 9 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoCZ"
        ElseIf Idioma = 10 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoPL"
        ElseIf Idioma = 11 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoNO"
        ElseIf Idioma = 12 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoTH"
        ElseIf Idioma = 13 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoDE"
        ElseIf Idioma = 14 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoCN"
        ElseIf Idioma = 15 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoSA"
        ElseIf Idioma = 16 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoNL"
        ElseIf Idioma = 17 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoHU"
        ElseIf Idioma = 18 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoHR"
        ElseIf Idioma = 19 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoBA"
        ElseIf Idioma = 20 Then
            Return "Orgaos.CodOrgao_, Orgaos.CodOrgaoSR"
        Else
            ' Values outside 0 to 20 also select only CodOrgao_, which mirrors the Else branch of
            ' the DataRow overload.
            Return "Orgaos.CodOrgao_"
        End If

    End Function

#End Region

End Class
