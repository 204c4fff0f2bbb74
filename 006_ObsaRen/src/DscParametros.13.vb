' Builds localized text for symptoms and systems, keyed by a language code from 0 to 20 (Idioma).
' DscSintoma(Idioma) and DscSistema(Idioma) return a comma-separated column list for a SELECT on
' the Sintomas or Sistemas table: the base column, plus the column for the chosen language.
' DscSistema(DRow, Idioma, Separador) reads a row that holds those same columns, prefers the
' language column and falls back to the base column. The three methods share one suffix scheme
' (EN, ES, RO and so on), so adding or renaming a language means changing each of them in step.
Imports System.Data.SqlClient
Partial Public Class DscParametros

#Region "DscSintoma"

    ''' <summary>
    ''' Obtiene la descipcion de un sintoma
    ''' </summary>
    Public Function DscSintoma(ByVal Idioma As Integer) As String

        ' The code picks which column list goes into a query. Every code from 0 to 20 except 2
        ' adds a second, suffixed column after the base DscSintom, so a query gets both the base
        ' text and the translation. For example, Idioma 3 returns "Sintomas.DscSintom,
        ' Sintomas.DscSintomRO".
        If Idioma = 0 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomEN"
        ElseIf Idioma = 1 Then
            ' Code 1 uses the ES suffix. The branch order does not matter, because each code
            ' matches exactly one branch.
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomES"
        ElseIf Idioma = 2 Then
            ' Code 2 has no suffixed column, so only the base column is listed. The result is the
            ' same as for unknown codes.
            DscSintoma = "Sintomas.DscSintom"
        ElseIf Idioma = 3 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomRO"
        ElseIf Idioma = 4 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomFR"
        ElseIf Idioma = 5 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomBR"
        ElseIf Idioma = 6 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomRU"
        ElseIf Idioma = 7 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomVN"
        ElseIf Idioma = 8 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomIT"
        ElseIf Idioma = 9 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomCZ"
        ElseIf Idioma = 10 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomPL"
        ElseIf Idioma = 11 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomNO"
        ElseIf Idioma = 12 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomTH"
        ElseIf Idioma = 13 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomDE"
        ElseIf Idioma = 14 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomCN"
        ElseIf Idioma = 15 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomSA"
        ElseIf Idioma = 16 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomNL"
        ElseIf Idioma = 17 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomHU"
        ElseIf Idioma = 18 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomHR"
        ElseIf Idioma = 19 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomBA"
        ElseIf Idioma = 20 Then
            DscSintoma = "Sintomas.DscSintom, Sintomas.DscSintomSR"
        Else
            ' Any code outside 0 to 20, including negative values, still yields a usable
            ' single-column list instead of an empty string.
            DscSintoma = "Sintomas.DscSintom"
        End If

    End Function

#End Region

#Region "DscSistema"
    ''' <summary>
    ''' Obtiene la descipcion de un sistema
    ''' </summary>
    ''' <param name="DRow">Contiene los datos del sistema a recuperar</param>
    ''' <param name="Idioma">Idioma al que se desea la traducion</param>
    ''' <returns>cadena de caracteres con la descipcion del sistema</returns>
    Public Function DscSistema(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        ' StrRes starts empty, so the result is an empty string when neither column has text or
        ' when an exception is swallowed below.
        Dim StrRes As String = String.Empty

        ' Any exception in a branch is caught and ignored. For example, a row with no column of
        ' the requested name makes the DataRow indexer throw. If the language column itself is
        ' missing, the base column is never reached, and the method returns an empty string.
        Try
            '0-Ingles    1-Español   2-Catalan     3-Rumano     4-Frances    5-Portugues BR   6-Ruso
            '7-Vietnamita   8-Italiano  9-Checo    10-Polaco  11-Noruego   12-Tailandes
            '13-Aleman  14-Chino  15-Sudafricano  16-Holandes  17-Hungaro  18- Croata 19-Bosnio  20-Serbio
            If Idioma = 0 Then
                ' IsNull is tested first, and AndAlso keeps the comparison from running on DBNull.
                ' A translation that is an empty string is treated like a missing one and falls
                ' through to the base column.
                If Not DRow.IsNull("DscSistemEN") AndAlso DRow("DscSistemEN") <> "" Then
                    StrRes = DRow("DscSistemEN")
                Else
                    ' This is the fallback to the untranslated text. If the base column is also
                    ' null or empty, StrRes stays empty.
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 1 Then
                If Not DRow.IsNull("DscSistemES") AndAlso DRow("DscSistemES") <> "" Then
                    StrRes = DRow("DscSistemES")
                Else
                    ' Every translated branch ends in this same fallback, so for codes 0, 1 and 3
                    ' to 20 the base text is used whenever the translation is blank.
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 2 Then
                ' Code 2, Catalan per the legend above, reads only the base column and has no
                ' fallback step.
                If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                    StrRes = DRow("DscSistem")
                End If
            ElseIf Idioma = 3 Then
                ' Codes 3 to 20 repeat the pattern of codes 0 and 1, each with its own suffix.
                ' These suffixes match the ones in the column-list overloads, so a row fetched
                ' with DscSistema(Idioma) for the same code has the column read here.
                If Not DRow.IsNull("DscSistemRO") AndAlso DRow("DscSistemRO") <> "" Then
                    StrRes = DRow("DscSistemRO")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("DscSistemFR") AndAlso DRow("DscSistemFR") <> "" Then
                    StrRes = DRow("DscSistemFR")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("DscSistemBR") AndAlso DRow("DscSistemBR") <> "" Then
                    StrRes = DRow("DscSistemBR")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("DscSistemRU") AndAlso DRow("DscSistemRU") <> "" Then
                    StrRes = DRow("DscSistemRU")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("DscSistemVN") AndAlso DRow("DscSistemVN") <> "" Then
                    StrRes = DRow("DscSistemVN")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 8 Then
                ' Code 8 reads DscSistemIT. For example, if DscSistemIT is null and DscSistem
                ' holds "Motor", StrRes becomes "Motor".
                If Not DRow.IsNull("DscSistemIT") AndAlso DRow("DscSistemIT") <> "" Then
                    StrRes = DRow("DscSistemIT")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("DscSistemCZ") AndAlso DRow("DscSistemCZ") <> "" Then
                    StrRes = DRow("DscSistemCZ")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("DscSistemPL") AndAlso DRow("DscSistemPL") <> "" Then
                    StrRes = DRow("DscSistemPL")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("DscSistemNO") AndAlso DRow("DscSistemNO") <> "" Then
                    StrRes = DRow("DscSistemNO")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("DscSistemTH") AndAlso DRow("DscSistemTH") <> "" Then
                    StrRes = DRow("DscSistemTH")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("DscSistemDE") AndAlso DRow("DscSistemDE") <> "" Then
                    StrRes = DRow("DscSistemDE")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 14 Then
                ' Code 14 uses the CN suffix. A blank or null DscSistemCN value falls back to
                ' DscSistem, like the other codes.
                If Not DRow.IsNull("DscSistemCN") AndAlso DRow("DscSistemCN") <> "" Then
                    StrRes = DRow("DscSistemCN")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("DscSistemSA") AndAlso DRow("DscSistemSA") <> "" Then
                    StrRes = DRow("DscSistemSA")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("DscSistemNL") AndAlso DRow("DscSistemNL") <> "" Then
                    StrRes = DRow("DscSistemNL")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("DscSistemHU") AndAlso DRow("DscSistemHU") <> "" Then
                    StrRes = DRow("DscSistemHU")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("DscSistemHR") AndAlso DRow("DscSistemHR") <> "" Then
                    StrRes = DRow("DscSistemHR")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("DscSistemBA") AndAlso DRow("DscSistemBA") <> "" Then
                    StrRes = DRow("DscSistemBA")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            ElseIf Idioma = 20 Then
                ' Code 20 is the last translated code. Any higher value goes to the Else branch.
                If Not DRow.IsNull("DscSistemSR") AndAlso DRow("DscSistemSR") <> "" Then
                    StrRes = DRow("DscSistemSR")
                Else
                    If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                        StrRes = DRow("DscSistem")
                    End If
                End If
            Else
                ' Unknown codes read the base column only, mirroring the Else of the column-list
                ' overloads.
                If Not DRow.IsNull("DscSistem") AndAlso DRow("DscSistem") <> "" Then
                    StrRes = DRow("DscSistem")
                End If
            End If
        Catch ex As Exception
            'Si se produce cualquier error...
        End Try

        ' A separator is added only when there is text to show. For example, with StrRes "Motor"
        ' and Separador True the result is " - Motor". With StrRes empty, the result is ""
        ' whatever the value of Separador, so a caller can append the result without leaving a
        ' stray dash. And evaluates both operands, which is harmless here because neither operand
        ' has side effects.
        Return If(StrRes <> "" And Separador, " - ", "") & StrRes
    End Function

    ''' <summary>
    ''' Obtiene la descipcion de un sistema
    ''' </summary>
    ''' <param name="Idioma">Idioma al que se desea la traducion</param>
    ''' <returns>cadena de caracteres con la descipcion del sistema</returns>
    Public Function DscSistema(ByVal Idioma As Integer) As String

        ' This uses the same mapping as DscSintoma, but against the Sistemas table. The second
        ' column listed for each code is the one the DataRow overload of DscSistema looks up
        ' first, so the two must keep the same suffixes.
        If Idioma = 0 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemEN"
        ElseIf Idioma = 1 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemES"
        ElseIf Idioma = 2 Then
            ' Code 2 selects only DscSistem, which is the only column its DataRow branch reads.
            DscSistema = "Sistemas.DscSistem"
        ElseIf Idioma = 3 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemRO"
        ElseIf Idioma = 4 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemFR"
        ElseIf Idioma = 5 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemBR"
        ElseIf Idioma = 6 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemRU"
        ElseIf Idioma = 7 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemVN"
        ElseIf Idioma = 8 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemIT"
        ElseIf Idioma = 9 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemCZ"
        ElseIf Idioma = 10 Then
            ' Code 10 adds DscSistemPL. The row overload then prefers it over DscSistem when it
            ' has text.
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemPL"
        ElseIf Idioma = 11 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemNO"
        ElseIf Idioma = 12 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemTH"
        ElseIf Idioma = 13 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemDE"
        ElseIf Idioma = 14 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemCN"
        ElseIf Idioma = 15 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemSA"
        ElseIf Idioma = 16 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemNL"
        ElseIf Idioma = 17 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemHU"
        ElseIf Idioma = 18 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemHR"
        ElseIf Idioma = 19 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemBA"
        ElseIf Idioma = 20 Then
            DscSistema = "Sistemas.DscSistem, Sistemas.DscSistemSR"
        Else
            ' Unknown codes select only the base column, and the row overload's Else branch reads
            ' only that column, so the pair stays consistent.
            DscSistema = "Sistemas.DscSistem"
        End If

    End Function
#End Region

End Class
