' Picks a library record's description in the requested language from a DataRow, and builds the
' matching list of Biblioteca columns for a SELECT. The numeric language index drives both
' overloads of DscBiblioteca. The column-list overload names the columns that the DataRow overload
' later reads, so a row loaded with one index should be decoded with the same index. For each
' index, the language-specific column is tried first. The base DscPlnMan column is the fallback,
' and it is the only column for index 2 and for any index outside 0 to 20.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security.Cryptography
Imports System.Net.Mail


Partial Public Class DscParametros

#Region "Decodificaciones Tablas"
#Region "Decodificacion Biblioteca"
    'DscPlnMan, DscPlnManEN
    Function DscBiblioteca(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Starts empty, so a row with neither the translated nor the base text yields an empty
        ' string, and the Separador prefix is then suppressed.
        Dim Resultado As String = String.Empty
        ' Any exception is caught and ignored, and Resultado keeps whatever it held. For example,
        ' DataRow.IsNull throws ArgumentException when the row's table lacks the named column,
        ' such as when the query omitted the language column, and the method then returns "".
        Try
            ' Every branch below follows one pattern. AndAlso checks IsNull before the <> ""
            ' comparison, so a DBNull value is never compared as text, and an empty translation
            ' falls through to the base column.
            If Idioma = 0 Then
                ' Example for index 0: DscPlnManEN = "" and DscPlnMan = "Pump" gives "Pump";
                ' DscPlnManEN = "Bomba" gives "Bomba" without reading the base column.
                If (Not DRow.IsNull("DscPlnManEN")) AndAlso (DRow.Item("DscPlnManEN") <> "") Then
                    ' DRow.Item returns Object, and the assignment relies on implicit conversion
                    ' to String.
                    Resultado = DRow.Item("DscPlnManEN")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 1 Then
                If (Not DRow.IsNull("DscPlnManES")) AndAlso (DRow.Item("DscPlnManES") <> "") Then
                    Resultado = DRow.Item("DscPlnManES")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 2 Then
                'CZ
                If (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    ' Index 2 has no language-specific column here and reads only DscPlnMan,
                    ' matching the column-list overload, which selects only the base column for
                    ' index 2.
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 3 Then
                If (Not DRow.IsNull("DscPlnManRO")) AndAlso (DRow.Item("DscPlnManRO") <> "") Then
                    Resultado = DRow.Item("DscPlnManRO")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 4 Then
                If (Not DRow.IsNull("DscPlnManFR")) AndAlso (DRow.Item("DscPlnManFR") <> "") Then
                    Resultado = DRow.Item("DscPlnManFR")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 5 Then
                If (Not DRow.IsNull("DscPlnManBR")) AndAlso (DRow.Item("DscPlnManBR") <> "") Then
                    Resultado = DRow.Item("DscPlnManBR")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 6 Then
                If (Not DRow.IsNull("DscPlnManRU")) AndAlso (DRow.Item("DscPlnManRU") <> "") Then
                    Resultado = DRow.Item("DscPlnManRU")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 7 Then
                If (Not DRow.IsNull("DscPlnManVN")) AndAlso (DRow.Item("DscPlnManVN") <> "") Then
                    Resultado = DRow.Item("DscPlnManVN")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 8 Then
                If (Not DRow.IsNull("DscPlnManIT")) AndAlso (DRow.Item("DscPlnManIT") <> "") Then
                    Resultado = DRow.Item("DscPlnManIT")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 9 Then
                ' Index 9 reads DscPlnManCZ, the same column the column-list overload adds for
                ' index 9.
                If (Not DRow.IsNull("DscPlnManCZ")) AndAlso (DRow.Item("DscPlnManCZ") <> "") Then
                    Resultado = DRow.Item("DscPlnManCZ")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 10 Then
                If (Not DRow.IsNull("DscPlnManPL")) AndAlso (DRow.Item("DscPlnManPL") <> "") Then
                    Resultado = DRow.Item("DscPlnManPL")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 11 Then
                If (Not DRow.IsNull("DscPlnManNO")) AndAlso (DRow.Item("DscPlnManNO") <> "") Then
                    Resultado = DRow.Item("DscPlnManNO")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 12 Then
                If (Not DRow.IsNull("DscPlnManTH")) AndAlso (DRow.Item("DscPlnManTH") <> "") Then
                    Resultado = DRow.Item("DscPlnManTH")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 13 Then
                If (Not DRow.IsNull("DscPlnManDE")) AndAlso (DRow.Item("DscPlnManDE") <> "") Then
                    Resultado = DRow.Item("DscPlnManDE")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 14 Then
                If (Not DRow.IsNull("DscPlnManCN")) AndAlso (DRow.Item("DscPlnManCN") <> "") Then
                    Resultado = DRow.Item("DscPlnManCN")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 15 Then
                If (Not DRow.IsNull("DscPlnManSA")) AndAlso (DRow.Item("DscPlnManSA") <> "") Then
                    Resultado = DRow.Item("DscPlnManSA")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 16 Then
                If (Not DRow.IsNull("DscPlnManNL")) AndAlso (DRow.Item("DscPlnManNL") <> "") Then
                    Resultado = DRow.Item("DscPlnManNL")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 17 Then
                If (Not DRow.IsNull("DscPlnManHU")) AndAlso (DRow.Item("DscPlnManHU") <> "") Then
                    Resultado = DRow.Item("DscPlnManHU")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 18 Then
                If (Not DRow.IsNull("DscPlnManHR")) AndAlso (DRow.Item("DscPlnManHR") <> "") Then
                    Resultado = DRow.Item("DscPlnManHR")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 19 Then
                If (Not DRow.IsNull("DscPlnManBA")) AndAlso (DRow.Item("DscPlnManBA") <> "") Then
                    Resultado = DRow.Item("DscPlnManBA")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            ElseIf Idioma = 20 Then
                ' Index 20 is the highest index with its own column in both overloads; adding a
                ' language means extending both chains with the same index and column.
                If (Not DRow.IsNull("DscPlnManSR")) AndAlso (DRow.Item("DscPlnManSR") <> "") Then
                    Resultado = DRow.Item("DscPlnManSR")
                ElseIf (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            Else
                ' Negative indexes and indexes above 20 land here and read only the base column,
                ' mirroring the final Else of the column-list overload.
                If (Not DRow.IsNull("DscPlnMan")) AndAlso (DRow.Item("DscPlnMan") <> "") Then
                    Resultado = DRow.Item("DscPlnMan")
                End If
            End If
        Catch ex As Exception

        End Try

        ' The If expression yields only the prefix, which is then concatenated with Resultado.
        ' With Separador True, "Pump" becomes " - Pump"; an empty Resultado stays "" even when
        ' Separador is True. The And evaluates both operands, which has no side effects here.
        Return If(Not Resultado = "" And Separador = True, " - ", "") & Resultado

    End Function
    ''' <summary>
    ''' Returns the Biblioteca columns, qualified by table name and comma-separated, that the
    ''' DataRow overload expects for the same index. The base column always comes first, so the
    ''' fallback is present in every case.
    ''' </summary>
    Function DscBiblioteca(ByVal Idioma As Integer) As String
        Dim Resultado As String

        If Idioma = 0 Then
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManEN"
        ElseIf Idioma = 1 Then
            ' Example for index 1: the result "Biblioteca.DscPlnMan, Biblioteca.DscPlnManES"
            ' supplies both columns the row overload checks for index 1.
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManES"
        ElseIf Idioma = 2 Then
            ' Only the base column is returned, because the row overload reads no other column for
            ' index 2.
            Resultado = "Biblioteca.DscPlnMan"
        ElseIf Idioma = 3 Then 'RO
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManRO"
        ElseIf Idioma = 4 Then 'FR
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManFR"
        ElseIf Idioma = 5 Then 'BR
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManBR"
        ElseIf Idioma = 6 Then 'RU
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManRU"
        ElseIf Idioma = 7 Then 'VN
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManVN"
        ElseIf Idioma = 8 Then 'IT
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManIT"
        ElseIf Idioma = 9 Then 'CZ
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManCZ"
        ElseIf Idioma = 10 Then 'PL
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManPL"
        ElseIf Idioma = 11 Then 'NO
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManNO"
        ElseIf Idioma = 12 Then 'TH
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManTH"
        ElseIf Idioma = 13 Then 'DE
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManDE"
        ElseIf Idioma = 14 Then 'CN
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManCN"
        ElseIf Idioma = 15 Then 'SA
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManSA"
        ElseIf Idioma = 16 Then 'NL
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManNL"
        ElseIf Idioma = 17 Then 'HU
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManHU"
        ElseIf Idioma = 18 Then 'HR
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManHR"
        ElseIf Idioma = 19 Then 'BA
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManBA"
        ElseIf Idioma = 20 Then 'SR
            Resultado = "Biblioteca.DscPlnMan, Biblioteca.DscPlnManSR"
        Else
            ' The same fallback as the row overload's Else, so an out-of-range index still
            ' produces a valid single-column list.
            Resultado = "Biblioteca.DscPlnMan"
        End If

        ' The list has no leading or trailing comma, so a caller embedding it among other columns
        ' must add its own separators.
        Return Resultado
    End Function
#End Region
#End Region




End Class
