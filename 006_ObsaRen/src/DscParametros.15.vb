' Picks the description of a maintenance type in one of several languages, chosen by an integer
' code from 0 to 20. The one-argument overload returns the table-qualified column list to put in a
' query, and the DataRow overload reads a row returned by that query. The two overloads must use
' the same code-to-suffix mapping, because a row fetched with one code's column list only holds
' that language's column. Reading it with a different code asks for a column the row lacks; the
' empty Catch swallows that error and the result is empty text.
Option Explicit On

Partial Public Class DscParametros

    ''' <summary>
    ''' Returns the language column's text when it is neither null nor empty, otherwise the base
    ''' Portuguese column DscTipMan, otherwise empty text. When Separador is True and the result is
    ''' not empty, " - " is put in front of it. Example: Idioma = 4 with DscTipManFR null and
    ''' DscTipMan "Preventiva" gives "Preventiva", or " - Preventiva" with Separador set.
    ''' </summary>
    Public Function DscTipManut(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' Starts empty so that a row with every candidate column null or empty, or one that
        ' throws, comes back as "" with no separator.
        Dim Campo As String = String.Empty
        ' Any exception is discarded, such as asking for a column the row's table lacks or a
        ' failed conversion to String. Campo then keeps whatever it held before the failure,
        ' normally the empty start value.
        Try

            ' Every code from 0 to 20 except 2 follows the same two-step pattern: the column with
            ' that language's suffix first, then the base column. A new language needs a branch
            ' here and a matching branch in the column-list overload below.
            If Idioma = 0 Then '0: Inglês
                ' The IsNull test comes first, and AndAlso skips the text comparison when the
                ' value is DBNull, so the empty-string check only ever sees real values.
                If Not DRow.IsNull("DscTipManEN") AndAlso DRow("DscTipManEN") <> "" Then
                    ' CType turns the Object returned by the row indexer into a String; a value
                    ' that cannot be converted jumps to the Catch.
                    Campo = CType(DRow.Item("DscTipManEN"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    ' Reached when the language column is null or holds "", so a missing
                    ' translation still shows the base description instead of a blank.
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 1 Then '1: Espanhol
                If Not DRow.IsNull("DscTipManES") AndAlso DRow("DscTipManES") <> "" Then
                    Campo = CType(DRow.Item("DscTipManES"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 2 Then '2: Português (Padrão)
                ' Code 2 has no separate language column, so only the base column is read and
                ' there is no fallback step.
                If Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 3 Then '3: Romeno
                If Not DRow.IsNull("DscTipManRO") AndAlso DRow("DscTipManRO") <> "" Then
                    Campo = CType(DRow.Item("DscTipManRO"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 4 Then '4: Frances
                If Not DRow.IsNull("DscTipManFR") AndAlso DRow("DscTipManFR") <> "" Then
                    Campo = CType(DRow.Item("DscTipManFR"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 5 Then '5: Portugues BR
                If Not DRow.IsNull("DscTipManBR") AndAlso DRow("DscTipManBR") <> "" Then
                    Campo = CType(DRow.Item("DscTipManBR"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 6 Then '6: Russo
                If Not DRow.IsNull("DscTipManRU") AndAlso DRow("DscTipManRU") <> "" Then
                    Campo = CType(DRow.Item("DscTipManRU"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 7 Then '7: Vietnamita
                If Not DRow.IsNull("DscTipManVN") AndAlso DRow("DscTipManVN") <> "" Then
                    Campo = CType(DRow.Item("DscTipManVN"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 8 Then '8 Italiano
                If Not DRow.IsNull("DscTipManIT") AndAlso DRow("DscTipManIT") <> "" Then
                    Campo = CType(DRow.Item("DscTipManIT"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 9 Then '9 - Checo
                If Not DRow.IsNull("DscTipManCZ") AndAlso DRow("DscTipManCZ") <> "" Then
                    Campo = CType(DRow.Item("DscTipManCZ"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 10 Then '10 - Polaco
                If Not DRow.IsNull("DscTipManPL") AndAlso DRow("DscTipManPL") <> "" Then
                    Campo = CType(DRow.Item("DscTipManPL"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 11 Then '11 - Noruegues
                If Not DRow.IsNull("DscTipManNO") AndAlso DRow("DscTipManNO") <> "" Then
                    Campo = CType(DRow.Item("DscTipManNO"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 12 Then '12 - Tailandes
                If Not DRow.IsNull("DscTipManTH") AndAlso DRow("DscTipManTH") <> "" Then
                    Campo = CType(DRow.Item("DscTipManTH"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 13 Then '13 - Alemão
                If Not DRow.IsNull("DscTipManDE") AndAlso DRow("DscTipManDE") <> "" Then
                    Campo = CType(DRow.Item("DscTipManDE"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 14 Then '14 - Chines
                If Not DRow.IsNull("DscTipManCN") AndAlso DRow("DscTipManCN") <> "" Then
                    Campo = CType(DRow.Item("DscTipManCN"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 15 Then '15 - Arabia Saudita
                If Not DRow.IsNull("DscTipManSA") AndAlso DRow("DscTipManSA") <> "" Then
                    Campo = CType(DRow.Item("DscTipManSA"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 16 Then '16 - Holand
                If Not DRow.IsNull("DscTipManNL") AndAlso DRow("DscTipManNL") <> "" Then
                    Campo = CType(DRow.Item("DscTipManNL"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 17 Then '17 - Hungria
                If Not DRow.IsNull("DscTipManHU") AndAlso DRow("DscTipManHU") <> "" Then
                    Campo = CType(DRow.Item("DscTipManHU"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 18 Then '18 - Croácia
                If Not DRow.IsNull("DscTipManHR") AndAlso DRow("DscTipManHR") <> "" Then
                    Campo = CType(DRow.Item("DscTipManHR"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 19 Then '19 - Bosnia e Herzegovina
                If Not DRow.IsNull("DscTipManBA") AndAlso DRow("DscTipManBA") <> "" Then
                    Campo = CType(DRow.Item("DscTipManBA"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            ElseIf Idioma = 20 Then '20 - Sérvia
                If Not DRow.IsNull("DscTipManSR") AndAlso DRow("DscTipManSR") <> "" Then
                    Campo = CType(DRow.Item("DscTipManSR"), String)
                ElseIf Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            Else
                ' Any code outside 0 to 20, negatives included, is treated like code 2 and reads
                ' only the base column.
                If Not DRow.IsNull("DscTipMan") AndAlso DRow("DscTipMan") <> "" Then
                    Campo = CType(DRow.Item("DscTipMan"), String)
                End If
            End If
        Catch ex As Exception
        End Try
        ' The separator is added only when there is text, so callers can append the result after
        ' another field without leaving a stray " - ". Example: Campo "" with Separador True
        ' returns "", while Campo "Corretiva" with Separador False returns "Corretiva".
        Return (If((Campo <> "") And Separador, " - ", "")) & Campo
    End Function
    ''' <summary>
    ''' Builds the SELECT column text for the TipManut table that the DataRow overload expects to
    ''' find in each row. The base column is listed for every code because the row overload falls
    ''' back to it.
    ''' </summary>
    Public Function DscTipManut(ByVal Idioma As Integer) As String
        If Idioma = 0 Then '0: Inglês
            ' The suffix named here must match the one the row overload reads for the same code,
            ' or the lookup fails and returns empty text.
            Return "TipManut.DscTipMan, TipManut.DscTipManEN"
        ElseIf Idioma = 1 Then '1: Espanhol
            Return "TipManut.DscTipMan, TipManut.DscTipManES"
        ElseIf Idioma = 2 Then '2: Português (Padrão)
            ' Code 2 lists only the base column, which matches the row overload reading nothing
            ' else for that code.
            Return "TipManut.DscTipMan"
        ElseIf Idioma = 3 Then '3: Romeno
            Return "TipManut.DscTipMan, TipManut.DscTipManRO"
        ElseIf Idioma = 4 Then '4: Frances
            Return "TipManut.DscTipMan, TipManut.DscTipManFR"
        ElseIf Idioma = 5 Then '5: Portugues BR
            Return "TipManut.DscTipMan, TipManut.DscTipManBR"
        ElseIf Idioma = 6 Then '6: Russo
            Return "TipManut.DscTipMan, TipManut.DscTipManRU"
        ElseIf Idioma = 7 Then '7: Vietnamita
            Return "TipManut.DscTipMan, TipManut.DscTipManVN"
        ElseIf Idioma = 8 Then '8 Italiano
            Return "TipManut.DscTipMan, TipManut.DscTipManIT"
        ElseIf Idioma = 9 Then '9 - Checo
            Return "TipManut.DscTipMan, TipManut.DscTipManCZ"
        ElseIf Idioma = 10 Then '10 - Polaco
            Return "TipManut.DscTipMan, TipManut.DscTipManPL"
        ElseIf Idioma = 11 Then '11 - Noruegues
            Return "TipManut.DscTipMan, TipManut.DscTipManNO"
        ElseIf Idioma = 12 Then '12 - Tailandes
            Return "TipManut.DscTipMan, TipManut.DscTipManTH"
        ElseIf Idioma = 13 Then '13 - Alemão
            Return "TipManut.DscTipMan, TipManut.DscTipManDE"
        ElseIf Idioma = 14 Then '14 - Chines
            Return "TipManut.DscTipMan, TipManut.DscTipManCN"
        ElseIf Idioma = 15 Then '15 - Arabia Saudita
            Return "TipManut.DscTipMan, TipManut.DscTipManSA"
        ElseIf Idioma = 16 Then '16 - Holand
            Return "TipManut.DscTipMan, TipManut.DscTipManNL"
        ElseIf Idioma = 17 Then '17 - Hungria
            Return "TipManut.DscTipMan, TipManut.DscTipManHU"
        ElseIf Idioma = 18 Then '18 - Croácia
            Return "TipManut.DscTipMan, TipManut.DscTipManHR"
        ElseIf Idioma = 19 Then '19 - Bosnia e Herzegovina
            Return "TipManut.DscTipMan, TipManut.DscTipManBA"
        ElseIf Idioma = 20 Then '20 - Sérvia
            Return "TipManut.DscTipMan, TipManut.DscTipManSR"
        Else
            ' Unknown codes also get only the base column, in line with the row overload's final
            ' Else branch, so any code gives a query and a lookup that agree.
            Return "TipManut.DscTipMan"
        End If
    End Function

End Class
