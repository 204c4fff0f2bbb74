' Resolves a stoppage cause's description in the user's language, identified by an integer
' language index from 0 to 20. The DataRow overload reads that language's column from a row and
' falls back to the base DscCausa_ column when the translation is null or empty. The integer-only
' overload returns the matching column list, qualified with the Causas table, for building a
' query. Rows passed to the first overload should come from a query built with the second, so that
' every column it reads is present. Each index maps to the same language suffix in both overloads,
' so the two must change together.
Imports System.Math
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System
Imports System.Management
Imports Microsoft.Win32
Imports System.Threading.Thread
Imports System.Net.Mail
Imports Microsoft.VisualBasic.FileIO
Imports WinCtrl.Tablas
Imports WinCtrl
Partial Public Class DscParametros

#Region "Descripción Parada"

    ''' <summary>
    ''' Returns the description for the row and language, or an empty string when nothing usable is
    ''' found; with Separador set, a found description gets a " - " prefix so it can be appended to
    ''' other text.
    ''' </summary>
    Public Function DscCausa(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' Starts empty, so an unknown language, null columns or any failure end with an empty
        ' result rather than Nothing.
        Dim Dsc As String = String.Empty
        ' Any exception is swallowed, for example when the row lacks a column that is asked for,
        ' because IsNull then throws; the result is whatever Dsc held at that moment, normally
        ' empty.
        Try

            ' Index 0 reads the EN column first; every later branch follows the same pattern with
            ' its own suffix.
            If Idioma = 0 Then

                ' AndAlso checks IsNull before comparing, so a DBNull value is never compared with
                ' an empty string. An empty translation counts as missing and lets the base column
                ' be used instead.
                If Not DRow.IsNull("DscCausaEN") AndAlso DRow("DscCausaEN") <> "" Then
                    ' The translation wins only when it has text; otherwise the ElseIf below takes
                    ' DscCausa_.
                    Dsc = DRow("DscCausaEN")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If

            ElseIf Idioma = 1 Then

                ' Index 1 uses the ES column, with the same fallback to the base column.
                If Not DRow.IsNull("DscCausaES") AndAlso DRow("DscCausaES") <> "" Then
                    Dsc = DRow("DscCausaES")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If

            ElseIf Idioma = 2 Then

                ' Index 2 has no translated column of its own; the base DscCausa_ text is the only
                ' source, which matches the single column that the other overload returns for 2.
                If Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 3 Then

                ' Indexes 3 to 20 each try their own suffixed column (RO, FR, BR, RU, VN, IT, CZ,
                ' PL, NO, TH, DE, CN, SA, NL, HU, HR, BA, SR, in that order) before falling back.
                If Not DRow.IsNull("DscCausaRO") AndAlso DRow("DscCausaRO") <> "" Then
                    Dsc = DRow("DscCausaRO")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 4 Then

                If Not DRow.IsNull("DscCausaFR") AndAlso DRow("DscCausaFR") <> "" Then
                    Dsc = DRow("DscCausaFR")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 5 Then

                If Not DRow.IsNull("DscCausaBR") AndAlso DRow("DscCausaBR") <> "" Then
                    Dsc = DRow("DscCausaBR")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 6 Then

                If Not DRow.IsNull("DscCausaRU") AndAlso DRow("DscCausaRU") <> "" Then
                    Dsc = DRow("DscCausaRU")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 7 Then

                If Not DRow.IsNull("DscCausaVN") AndAlso DRow("DscCausaVN") <> "" Then
                    Dsc = DRow("DscCausaVN")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 8 Then

                If Not DRow.IsNull("DscCausaIT") AndAlso DRow("DscCausaIT") <> "" Then
                    Dsc = DRow("DscCausaIT")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 9 Then

                If Not DRow.IsNull("DscCausaCZ") AndAlso DRow("DscCausaCZ") <> "" Then
                    Dsc = DRow("DscCausaCZ")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 10 Then

                If Not DRow.IsNull("DscCausaPL") AndAlso DRow("DscCausaPL") <> "" Then
                    Dsc = DRow("DscCausaPL")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 11 Then

                If Not DRow.IsNull("DscCausaNO") AndAlso DRow("DscCausaNO") <> "" Then
                    Dsc = DRow("DscCausaNO")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 12 Then

                If Not DRow.IsNull("DscCausaTH") AndAlso DRow("DscCausaTH") <> "" Then
                    Dsc = DRow("DscCausaTH")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 13 Then

                If Not DRow.IsNull("DscCausaDE") AndAlso DRow("DscCausaDE") <> "" Then
                    Dsc = DRow("DscCausaDE")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 14 Then

                If Not DRow.IsNull("DscCausaCN") AndAlso DRow("DscCausaCN") <> "" Then
                    Dsc = DRow("DscCausaCN")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 15 Then

                If Not DRow.IsNull("DscCausaSA") AndAlso DRow("DscCausaSA") <> "" Then
                    Dsc = DRow("DscCausaSA")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 16 Then

                If Not DRow.IsNull("DscCausaNL") AndAlso DRow("DscCausaNL") <> "" Then
                    Dsc = DRow("DscCausaNL")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 17 Then

                If Not DRow.IsNull("DscCausaHU") AndAlso DRow("DscCausaHU") <> "" Then
                    Dsc = DRow("DscCausaHU")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 18 Then

                If Not DRow.IsNull("DscCausaHR") AndAlso DRow("DscCausaHR") <> "" Then
                    Dsc = DRow("DscCausaHR")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 19 Then

                If Not DRow.IsNull("DscCausaBA") AndAlso DRow("DscCausaBA") <> "" Then
                    Dsc = DRow("DscCausaBA")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            ElseIf Idioma = 20 Then

                If Not DRow.IsNull("DscCausaSR") AndAlso DRow("DscCausaSR") <> "" Then
                    Dsc = DRow("DscCausaSR")
                ElseIf Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            Else

                ' Any index outside 0 to 20, including negatives, behaves like index 2 and reads
                ' only DscCausa_.
                If Not DRow.IsNull("DscCausa_") AndAlso DRow("DscCausa_") <> "" Then
                    Dsc = DRow("DscCausa_")
                End If
            End If

        Catch ex As Exception

        End Try
        ' The prefix is added only when text was found and Separador is True. For example, Dsc
        ' "Motor" with Separador True gives " - Motor", with False gives "Motor", and an empty Dsc
        ' gives "" either way, with no stray dash.
        Return If(Dsc <> "" And Separador = True, " - ", "") & Dsc
    End Function

    ''' <summary>
    ''' Builds the select-list fragment that supplies the columns the DataRow overload reads for the
    ''' same index. The text is meant to be placed straight into SQL, so only these fixed literals
    ''' ever reach it.
    ''' </summary>
    Public Function DscCausa(ByVal Idioma As Integer) As String

        ' Every branch below assigns str, including the Else, so it is never returned unassigned.
        Dim str As String

        ' Each index pairs the base column with its language column. The base column always comes
        ' first so the fallback value is present in the row.
        If Idioma = 0 Then
            ' For index 0 the query returns DscCausa_ and DscCausaEN, exactly the two columns the
            ' first overload checks for 0.
            str = "Causas.DscCausa_, Causas.DscCausaEN"
        ElseIf Idioma = 1 Then
            str = "Causas.DscCausa_, Causas.DscCausaES"
        ElseIf Idioma = 2 Then
            ' Index 2 selects only the base column, because the first overload reads nothing else
            ' for it.
            str = "Causas.DscCausa_"
        ElseIf Idioma = 3 Then
            str = "Causas.DscCausa_, Causas.DscCausaRO"
        ElseIf Idioma = 4 Then
            str = "Causas.DscCausa_, Causas.DscCausaFR"
        ElseIf Idioma = 5 Then
            str = "Causas.DscCausa_, Causas.DscCausaBR"
        ElseIf Idioma = 6 Then
            str = "Causas.DscCausa_, Causas.DscCausaRU"
        ElseIf Idioma = 7 Then
            str = "Causas.DscCausa_, Causas.DscCausaVN"
        ElseIf Idioma = 8 Then
            str = "Causas.DscCausa_, Causas.DscCausaIT"
        ElseIf Idioma = 9 Then
            str = "Causas.DscCausa_, Causas.DscCausaCZ"
        ElseIf Idioma = 10 Then
            str = "Causas.DscCausa_, Causas.DscCausaPL"
        ElseIf Idioma = 11 Then
            str = "Causas.DscCausa_, Causas.DscCausaNO"
        ElseIf Idioma = 12 Then
            str = "Causas.DscCausa_, Causas.DscCausaTH"
        ElseIf Idioma = 13 Then
            str = "Causas.DscCausa_, Causas.DscCausaDE"
        ElseIf Idioma = 14 Then
            str = "Causas.DscCausa_, Causas.DscCausaCN"
        ElseIf Idioma = 15 Then
            str = "Causas.DscCausa_, Causas.DscCausaSA"
        ElseIf Idioma = 16 Then
            str = "Causas.DscCausa_, Causas.DscCausaNL"
        ElseIf Idioma = 17 Then
            str = "Causas.DscCausa_, Causas.DscCausaHU"
        ElseIf Idioma = 18 Then
            str = "Causas.DscCausa_, Causas.DscCausaHR"
        ElseIf Idioma = 19 Then
            str = "Causas.DscCausa_, Causas.DscCausaBA"
        ElseIf Idioma = 20 Then
            str = "Causas.DscCausa_, Causas.DscCausaSR"
        Else
            ' Unknown indexes also select only the base column, which matches the first overload's
            ' Else branch that reads only DscCausa_.
            str = "Causas.DscCausa_"
        End If

        ' The string carries no leading or trailing comma, so the caller must add its own
        ' separators when joining it with other columns.
        Return str

    End Function

#End Region

End Class
