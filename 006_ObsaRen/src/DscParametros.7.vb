' Resolves an item description from a master-articles data row in the language chosen by an
' integer code, and builds the matching column list for the query that feeds that row. The
' overload taking only the code returns a SQL fragment naming MestreArtigos.DscArtigo plus, for
' codes 0, 1 and 3 to 20, one suffixed column such as DscArtigoEN or DscArtigoFR. The DataRow
' overload then reads those same columns, preferring the suffixed one and falling back to
' DscArtigo. Both overloads branch on the same code-to-suffix table, so a row selected with the
' fragment for code N holds every column the reader touches for code N. If the mapping changes in
' one overload but not the other, the reader meets an absent column and returns an empty result.
Imports System.Data.SqlClient

Imports CrystalDecisions.Shared

Partial Public Class DscParametros

    ''' <summary>
    ''' Função Auxiliar - Descrição Normal e Alternativa Mestre de artigos de acordo com o Idioma de Programação
    ''' </summary>
    ''' <param name="DRow">Datarow da tabela com MestreDscArtigos</param>
    ''' <param name="Idioma">Código Idioma para pesquisar descrição alternativa</param>
    ''' <param name="Separador">Adiciona o separador " - " antes da descrição quando esta não está vazia</param>
    ''' <returns>String</returns>
    ''' <remarks>Função Public</remarks>
    Public Function DscMestreArtigos(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String

        ' The result starts empty and is replaced only when a non-null, non-empty column value is
        ' found. A row where both the suffixed column and DscArtigo are null or empty therefore
        ' yields an empty string, and the separator step then adds nothing either.
        DscMestreArtigos = String.Empty
        ' Any exception inside the lookup is caught silently, and the function returns whatever
        ' had been assigned, which in those cases is still the empty string. Examples are an
        ' ArgumentException from IsNull or Item when the row's table lacks the named column, or a
        ' NullReferenceException when DRow is Nothing.
        Try
            ' Codes 0, 1 and 3 to 20 each map to one suffixed column. Code 2 and any other value,
            ' including negatives and numbers above 20, read only DscArtigo. The code must agree
            ' with the one passed to the other overload when the query was built.
            If Idioma = 0 Then
                ' Only a non-null suffixed column is compared with the empty string; a null one
                ' goes to the outer ElseIf, which tries DscArtigo instead.
                If Not DRow.IsNull("DscArtigoEN") Then
                    ' A suffixed value that exists but is empty still falls back to DscArtigo
                    ' through the inner ElseIf, so null and empty translations are treated alike.
                    ' Example: with code 0, DscArtigoEN = "" and DscArtigo = "Parafuso", the value
                    ' before the separator step is "Parafuso".
                    If DRow.Item("DscArtigoEN") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoEN"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        ' This is the fallback to the base description. If DscArtigo is also empty
                        ' or null, nothing is assigned and the result stays empty.
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    ' The same fallback is reached here when the suffixed column is null rather
                    ' than merely empty.
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 1 Then
                ' Code 1 and codes 3 to 20 repeat the code 0 pattern with their own suffix (ES,
                ' RO, FR and so on), each falling back to DscArtigo. A new language needs a branch
                ' here and a matching one in the other overload.
                If Not DRow.IsNull("DscArtigoES") Then
                    If DRow.Item("DscArtigoES") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoES"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 2 Then
                ' Code 2 has no suffixed column and reads DscArtigo directly, matching the
                ' single-column fragment the other overload returns for this code.
                If Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("DscArtigoRO") Then
                    If DRow.Item("DscArtigoRO") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoRO"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("DscArtigoFR") Then
                    If DRow.Item("DscArtigoFR") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoFR"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("DscArtigoBR") Then
                    If DRow.Item("DscArtigoBR") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoBR"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("DscArtigoRU") Then
                    If DRow.Item("DscArtigoRU") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoRU"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("DscArtigoVN") Then
                    If DRow.Item("DscArtigoVN") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoVN"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("DscArtigoIT") Then
                    If DRow.Item("DscArtigoIT") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoIT"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("DscArtigoCZ") Then
                    If DRow.Item("DscArtigoCZ") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoCZ"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("DscArtigoPL") Then
                    If DRow.Item("DscArtigoPL") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoPL"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("DscArtigoNO") Then
                    If DRow.Item("DscArtigoNO") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoNO"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("DscArtigoTH") Then
                    If DRow.Item("DscArtigoTH") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoTH"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("DscArtigoDE") Then
                    If DRow.Item("DscArtigoDE") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoDE"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("DscArtigoCN") Then
                    If DRow.Item("DscArtigoCN") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoCN"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("DscArtigoSA") Then
                    If DRow.Item("DscArtigoSA") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoSA"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("DscArtigoNL") Then
                    If DRow.Item("DscArtigoNL") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoNL"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("DscArtigoHU") Then
                    If DRow.Item("DscArtigoHU") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoHU"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("DscArtigoHR") Then
                    If DRow.Item("DscArtigoHR") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoHR"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("DscArtigoBA") Then
                    If DRow.Item("DscArtigoBA") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoBA"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            ElseIf Idioma = 20 Then
                If Not DRow.IsNull("DscArtigoSR") Then
                    If DRow.Item("DscArtigoSR") <> "" Then
                        DscMestreArtigos = CStr(DRow.Item("DscArtigoSR"))
                    ElseIf Not DRow.IsNull("DscArtigo") Then
                        If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                    End If
                ElseIf Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            Else
                ' Any code outside 0 to 20 reaches this branch and uses DscArtigo alone, so an
                ' unknown code degrades to the base description instead of raising an error.
                If Not DRow.IsNull("DscArtigo") Then
                    If DRow.Item("DscArtigo") <> "" Then DscMestreArtigos = CStr(DRow.Item("DscArtigo"))
                End If
            End If
        Catch ex As Exception
        End Try
        ' The separator is added outside the Try, so it applies however the lookup ended. Example:
        ' with Separador True and result "Parafuso" the return is " - Parafuso"; with Separador
        ' True and an empty result it is "", so callers can append the value after other text
        ' without leaving a dangling dash. Both operands of And are plain Booleans, so evaluating
        ' both sides has no side effect.
        DscMestreArtigos = If(DscMestreArtigos <> "" And Separador = True, " - ", "") & DscMestreArtigos

    End Function
    ''' <summary>
    ''' Função Auxiliar - Descrição Normal e Alternativa Mestre de artigos de acordo com o Idioma de Programação
    ''' </summary>
    ''' <param name="Idioma">Código Idioma para pesquisar descrição alternativa</param>
    ''' <returns>String</returns>
    ''' <remarks>Função Public</remarks>
    Public Function DscMestreArtigos(ByVal Idioma As Integer) As String
        ' Only the select-list portion of a query is built here: column names qualified with
        ' MestreArtigos, with no SELECT keyword and no leading or trailing comma. The caller must
        ' place it in a statement whose FROM clause exposes that table name.
        Dim Sql As String

        ' The code-to-column table mirrors the DataRow overload. DscArtigo is listed first in
        ' every branch, so the fallback column is present for every code.
        If Idioma = 0 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoEN"
        ElseIf Idioma = 1 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoES"
        ElseIf Idioma = 2 Then
            ' Code 2 needs no second column because the DataRow overload reads only DscArtigo for
            ' it.
            Sql = "MestreArtigos.DscArtigo"
        ElseIf Idioma = 3 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoRO"
        ElseIf Idioma = 4 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoFR"
        ElseIf Idioma = 5 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoBR"
        ElseIf Idioma = 6 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoRU"
        ElseIf Idioma = 7 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoVN"
        ElseIf Idioma = 8 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoIT"
        ElseIf Idioma = 9 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoCZ"
        ElseIf Idioma = 10 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoPL"
        ElseIf Idioma = 11 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoNO"
        ElseIf Idioma = 12 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoTH"
        ElseIf Idioma = 13 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoDE"
        ElseIf Idioma = 14 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoCN"
        ElseIf Idioma = 15 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoSA"
        ElseIf Idioma = 16 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoNL"
        ElseIf Idioma = 17 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoHU"
        ElseIf Idioma = 18 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoHR"
        ElseIf Idioma = 19 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoBA"
        ElseIf Idioma = 20 Then
            Sql = "MestreArtigos.DscArtigo, MestreArtigos.DscArtigoSR"
        Else
            ' Codes outside 0 to 20 select only DscArtigo, which is also the only column the
            ' reader uses for them. Every branch assigns Sql before it is returned.
            Sql = "MestreArtigos.DscArtigo"
        End If

        ' The returned text is one of the fixed literals above and contains no caller-supplied
        ' text; only the choice of branch depends on Idioma.
        Return Sql

    End Function

End Class
