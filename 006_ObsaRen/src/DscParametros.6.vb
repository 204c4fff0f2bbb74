' Picks the text of a "ficha" master record in the language chosen by an integer code, and builds
' the column list a query needs to supply that text. The overload taking only the code returns a
' comma-separated "Fichas." column fragment. The overload taking a DataRow reads a row fetched
' with those same columns. It prefers the language's own column and falls back to the generic
' DscFicha_ column. Both overloads must list the same columns for each code: a column the row
' overload reads but the query did not select makes it return an empty string. Option Strict Off
' lets the row values, typed as Object, be compared to "" through late binding.
Option Strict Off
Option Explicit On
Imports WinCtrl.DllComun
Imports Microsoft.VisualBasic.DateAndTime

Partial Public Class DscParametros
#Region "Metodos de la ficha maestra FMP"

    ''' <summary>
    ''' Returns the description for Idioma from DRow, or an empty string when neither the language
    ''' column nor DscFicha_ holds a non-empty value. Each branch tries the language column first
    ''' and then DscFicha_. Example: Idioma 13 with DscFichaDE as DBNull and DscFicha_ "Bolt" gives
    ''' "Bolt", or " - Bolt" when Separador is True.
    ''' </summary>
    Public Function DscFMP(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        Dim sReturnValue As String = String.Empty

        ' Any exception is swallowed, and the empty result is returned instead. This covers a DRow
        ' of Nothing, or a column name that DataRow.IsNull does not find because the query omitted
        ' it.
        Try
            If Idioma = 0 Then 'EN
                ' IsNull is tested first, and AndAlso skips the late-bound comparison with "" when
                ' the value is DBNull. So an empty string and a null both fall through to
                ' DscFicha_.
                If Not DRow.IsNull("DscFichaEN") AndAlso DRow("DscFichaEN") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaEN"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 1 Then 'ES
                If Not DRow.IsNull("DscFichaES") AndAlso DRow("DscFichaES") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaES"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 2 Then 'FR
                ' Code 2 has no column of its own, so only DscFicha_ is read. The column-list
                ' overload likewise selects only DscFicha_ for code 2.
                If Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 3 Then 'RO
                If Not DRow.IsNull("DscFichaRO") AndAlso DRow("DscFichaRO") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaRO"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 4 Then 'FR
                ' Unlike code 2, code 4 has its own DscFichaFR column. So the row must carry both
                ' DscFichaFR and DscFicha_, as the column-list overload supplies for code 4.
                If Not DRow.IsNull("DscFichaFR") AndAlso DRow("DscFichaFR") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaFR"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 5 Then 'BR
                If Not DRow.IsNull("DscFichaBR") AndAlso DRow("DscFichaBR") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaBR"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 6 Then 'RU
                If Not DRow.IsNull("DscFichaRU") AndAlso DRow("DscFichaRU") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaRU"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 7 Then 'VN
                If Not DRow.IsNull("DscFichaVN") AndAlso DRow("DscFichaVN") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaVN"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 8 Then 'IT
                If Not DRow.IsNull("DscFichaIT") AndAlso DRow("DscFichaIT") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaIT"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 9 Then 'CZ
                If Not DRow.IsNull("DscFichaCZ") AndAlso DRow("DscFichaCZ") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaCZ"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 10 Then 'PL
                ' Each numbered branch, like this one for code 10, repeats the same two-step
                ' pattern with a different column suffix. Adding a language means adding a branch
                ' here and the matching one in the column-list overload.
                If Not DRow.IsNull("DscFichaPL") AndAlso DRow("DscFichaPL") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaPL"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 11 Then 'NO
                If Not DRow.IsNull("DscFichaNO") AndAlso DRow("DscFichaNO") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaNO"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 12 Then 'TH
                If Not DRow.IsNull("DscFichaTH") AndAlso DRow("DscFichaTH") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaTH"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 13 Then 'DE
                If Not DRow.IsNull("DscFichaDE") AndAlso DRow("DscFichaDE") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaDE"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 14 Then 'CN
                If Not DRow.IsNull("DscFichaCN") AndAlso DRow("DscFichaCN") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaCN"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 15 Then 'SA
                If Not DRow.IsNull("DscFichaSA") AndAlso DRow("DscFichaSA") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaSA"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 16 Then 'NL
                If Not DRow.IsNull("DscFichaNL") AndAlso DRow("DscFichaNL") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaNL"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 17 Then 'HU
                If Not DRow.IsNull("DscFichaHU") AndAlso DRow("DscFichaHU") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaHU"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 18 Then 'HR
                If Not DRow.IsNull("DscFichaHR") AndAlso DRow("DscFichaHR") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaHR"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 19 Then 'BA
                If Not DRow.IsNull("DscFichaBA") AndAlso DRow("DscFichaBA") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaBA"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            ElseIf Idioma = 20 Then 'SR
                If Not DRow.IsNull("DscFichaSR") AndAlso DRow("DscFichaSR") <> "" Then
                    sReturnValue = CStr(DRow("DscFichaSR"))
                ElseIf Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            Else
                ' Any code above 20, and any negative code, reads only the generic column.
                If Not DRow.IsNull("DscFicha_") AndAlso DRow("DscFicha_") <> "" Then
                    sReturnValue = CStr(DRow("DscFicha_"))
                End If
            End If

        Catch ex As Exception

        End Try
        ' The " - " prefix is added only when a description was found. So an empty result never
        ' produces a dangling separator. Example: "" with Separador True gives "", while "Nut"
        ' gives " - Nut".
        Return If(sReturnValue <> "" And Separador, " - ", "") & sReturnValue
    End Function

    ''' <summary>
    ''' Builds the SELECT fragment for the row overload, with DscFicha_ always listed first. The
    ''' language column is listed second when the code has one. The names carry the "Fichas."
    ''' qualifier, so the query must use that name for the table or alias. The result columns then
    ''' surface in the DataRow as DscFicha_ and DscFichaXX, which the row overload reads.
    ''' </summary>
    Public Function DscFMP(ByVal Idioma As Integer) As String
        If Idioma = 0 Then  'EN
            Return "Fichas.DscFicha_, Fichas.DscFichaEN"
        ElseIf Idioma = 1 Then  'ES
            Return "Fichas.DscFicha_, Fichas.DscFichaES"
        ElseIf Idioma = 2 Then 'FR
            ' Code 2 returns only the generic column, matching the row overload, which never reads
            ' a separate column for code 2.
            Return "Fichas.DscFicha_"
        ElseIf Idioma = 3 Then 'RO
            Return "Fichas.DscFicha_, Fichas.DscFichaRO"
        ElseIf Idioma = 4 Then  'FR
            Return "Fichas.DscFicha_, Fichas.DscFichaFR"
        ElseIf Idioma = 5 Then  'BR
            Return "Fichas.DscFicha_, Fichas.DscFichaBR"
        ElseIf Idioma = 6 Then  'RU
            Return "Fichas.DscFicha_, Fichas.DscFichaRU"
        ElseIf Idioma = 7 Then  'VN
            Return "Fichas.DscFicha_, Fichas.DscFichaVN"
        ElseIf Idioma = 8 Then  'IT
            Return "Fichas.DscFicha_, Fichas.DscFichaIT"
        ElseIf Idioma = 9 Then  'CZ
            Return "Fichas.DscFicha_, Fichas.DscFichaCZ"
        ElseIf Idioma = 10 Then  'PL
            Return "Fichas.DscFicha_, Fichas.DscFichaPL"
        ElseIf Idioma = 11 Then  'NO
            Return "Fichas.DscFicha_, Fichas.DscFichaNO"
        ElseIf Idioma = 12 Then  'TH
            Return "Fichas.DscFicha_, Fichas.DscFichaTH"
        ElseIf Idioma = 13 Then  'DE
            ' Example: code 13 yields "Fichas.DscFicha_, Fichas.DscFichaDE", the two columns the
            ' row overload checks for that code.
            Return "Fichas.DscFicha_, Fichas.DscFichaDE"
        ElseIf Idioma = 14 Then  'CN
            Return "Fichas.DscFicha_, Fichas.DscFichaCN"
        ElseIf Idioma = 15 Then  'SA
            Return "Fichas.DscFicha_, Fichas.DscFichaSA"
        ElseIf Idioma = 16 Then  'NL
            Return "Fichas.DscFicha_, Fichas.DscFichaNL"
        ElseIf Idioma = 17 Then  'HU
            Return "Fichas.DscFicha_, Fichas.DscFichaHU"
        ElseIf Idioma = 18 Then  'HR
            Return "Fichas.DscFicha_, Fichas.DscFichaHR"
        ElseIf Idioma = 19 Then  'BA
            Return "Fichas.DscFicha_, Fichas.DscFichaBA"
        ElseIf Idioma = 20 Then  'SR
            ' Code 20 is the highest code with its own column. Codes above it fall to the Else
            ' branch.
            Return "Fichas.DscFicha_, Fichas.DscFichaSR"
        Else
            ' Codes outside 0 to 20 select only DscFicha_, mirroring the row overload's Else
            ' branch. So such a row never needs a language column.
            Return "Fichas.DscFicha_"
        End If
    End Function

#End Region

End Class
