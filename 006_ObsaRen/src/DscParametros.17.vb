' Two overloads keyed by the same language index, 0 to 20, produce a type-of-preparation
' description. One returns a column list of the form "TiposTrbPdr.DscTipPrd,
' TiposTrbPdr.DscTipPrdXX" for a query. The other reads a DataRow that holds those columns and
' returns the text. For indexes 0, 1 and 3 to 20 the row is read from one suffixed column and
' falls back to the base DscTipPrd column when that value is null or empty. Index 2 and any index
' outside 0 to 20 read only DscTipPrd. The row passed in must therefore come from a query built
' with the column list for the same index, or the suffixed column will be absent.
Partial Public Class DscParametros

#Region "Dsc Tip Preparação"

    ''' <summary>
    ''' Builds the result in _Dsc, which stays empty unless a column yields a non-null, non-empty
    ''' value. Separador only controls whether a " - " prefix is added at the end. A value counts as
    ''' present only when it is both not DBNull and not equal to "". A string of spaces passes both
    ''' tests and is returned as is.
    ''' </summary>
    Public Function DscTipPreparacao(ByVal DRow As DataRow, ByVal Idioma As Integer, ByVal Separador As Boolean) As String
        Dim _Dsc As String = String.Empty

        Try
            ' Each branch tries its own suffixed column first and then the base column. No branch
            ' reads more than two columns, so there is no further fallback, for example from ES to
            ' EN.
            If Idioma = 0 Then
                ' Index 0 reads the EN column. With DscTipPrdEN = "Cut" and DscTipPrd = "Corte",
                ' the result is "Cut". With DscTipPrdEN null or "", the result is "Corte". With
                ' both null or empty, the result is empty.
                If Not DRow.IsNull("DscTipPrdEN") AndAlso DRow("DscTipPrdEN") <> "" Then
                    _Dsc = DRow("DscTipPrdEN")
                Else
                    ' The base column is read only in the Else path, so an empty string in the
                    ' suffixed column falls through to it just as a null does.
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 1 Then
                If Not DRow.IsNull("DscTipPrdES") AndAlso DRow("DscTipPrdES") <> "" Then
                    _Dsc = DRow("DscTipPrdES")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 2 Then
                ' Index 2 has no suffixed column and reads DscTipPrd directly. This matches the
                ' overload below, which selects only that column for index 2.
                If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                    _Dsc = DRow("DscTipPrd")
                End If
            ElseIf Idioma = 3 Then
                If Not DRow.IsNull("DscTipPrdRO") AndAlso DRow("DscTipPrdRO") <> "" Then
                    _Dsc = DRow("DscTipPrdRO")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 4 Then
                If Not DRow.IsNull("DscTipPrdFR") AndAlso DRow("DscTipPrdFR") <> "" Then
                    _Dsc = DRow("DscTipPrdFR")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 5 Then
                If Not DRow.IsNull("DscTipPrdBR") AndAlso DRow("DscTipPrdBR") <> "" Then
                    _Dsc = DRow("DscTipPrdBR")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 6 Then
                If Not DRow.IsNull("DscTipPrdRU") AndAlso DRow("DscTipPrdRU") <> "" Then
                    _Dsc = DRow("DscTipPrdRU")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 7 Then
                If Not DRow.IsNull("DscTipPrdVN") AndAlso DRow("DscTipPrdVN") <> "" Then
                    _Dsc = DRow("DscTipPrdVN")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 8 Then
                If Not DRow.IsNull("DscTipPrdIT") AndAlso DRow("DscTipPrdIT") <> "" Then
                    _Dsc = DRow("DscTipPrdIT")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 9 Then
                If Not DRow.IsNull("DscTipPrdCZ") AndAlso DRow("DscTipPrdCZ") <> "" Then
                    _Dsc = DRow("DscTipPrdCZ")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 10 Then
                If Not DRow.IsNull("DscTipPrdPL") AndAlso DRow("DscTipPrdPL") <> "" Then
                    _Dsc = DRow("DscTipPrdPL")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 11 Then
                If Not DRow.IsNull("DscTipPrdNO") AndAlso DRow("DscTipPrdNO") <> "" Then
                    _Dsc = DRow("DscTipPrdNO")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 12 Then
                If Not DRow.IsNull("DscTipPrdTH") AndAlso DRow("DscTipPrdTH") <> "" Then
                    _Dsc = DRow("DscTipPrdTH")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 13 Then
                If Not DRow.IsNull("DscTipPrdDE") AndAlso DRow("DscTipPrdDE") <> "" Then
                    _Dsc = DRow("DscTipPrdDE")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 14 Then
                If Not DRow.IsNull("DscTipPrdCN") AndAlso DRow("DscTipPrdCN") <> "" Then
                    _Dsc = DRow("DscTipPrdCN")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 15 Then
                If Not DRow.IsNull("DscTipPrdSA") AndAlso DRow("DscTipPrdSA") <> "" Then
                    _Dsc = DRow("DscTipPrdSA")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 16 Then
                If Not DRow.IsNull("DscTipPrdNL") AndAlso DRow("DscTipPrdNL") <> "" Then
                    _Dsc = DRow("DscTipPrdNL")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 17 Then
                If Not DRow.IsNull("DscTipPrdHU") AndAlso DRow("DscTipPrdHU") <> "" Then
                    _Dsc = DRow("DscTipPrdHU")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 18 Then
                If Not DRow.IsNull("DscTipPrdHR") AndAlso DRow("DscTipPrdHR") <> "" Then
                    _Dsc = DRow("DscTipPrdHR")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 19 Then
                If Not DRow.IsNull("DscTipPrdBA") AndAlso DRow("DscTipPrdBA") <> "" Then
                    _Dsc = DRow("DscTipPrdBA")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            ElseIf Idioma = 20 Then
                If Not DRow.IsNull("DscTipPrdSR") AndAlso DRow("DscTipPrdSR") <> "" Then
                    _Dsc = DRow("DscTipPrdSR")
                Else
                    If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                        _Dsc = DRow("DscTipPrd")
                    End If
                End If
            Else
                ' Negative indexes and indexes above 20 land here and behave like index 2, reading
                ' only the base column.
                If Not DRow.IsNull("DscTipPrd") AndAlso DRow("DscTipPrd") <> "" Then
                    _Dsc = DRow("DscTipPrd")
                End If
            End If
        Catch ex As Exception

        End Try

        ' The separator is added only when a description was found and Separador is True. "Corte"
        ' with True gives " - Corte", and "Corte" with False gives "Corte". An empty _Dsc gives ""
        ' whatever Separador is, so callers can append the result without checking for a dangling
        ' " - ". If a column is missing from the row, IsNull throws, the empty Catch swallows the
        ' exception and the method returns whatever _Dsc held at that point, usually "".
        Return If(_Dsc <> "" And Separador, " - ", "") & _Dsc
    End Function

    ''' <summary>
    ''' Returns the column list that the row overload above expects for the same index. Every list
    ''' starts with DscTipPrd, so the base column is always available for the fallback.
    ''' </summary>
    Public Function DscTipPreparacao(ByVal Idioma As Integer) As String
        If Idioma = 0 Then
            ' The base column comes first and the suffixed column second. The row overload reads
            ' columns by name, so this order does not affect which value it picks.
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdEN"
        ElseIf Idioma = 1 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdES"
        ElseIf Idioma = 2 Then
            ' Index 2 selects only the base column, because the row overload never reads a
            ' suffixed column for it.
            Return "TiposTrbPdr.DscTipPrd"
        ElseIf Idioma = 3 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdRO"
        ElseIf Idioma = 4 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdFR"
        ElseIf Idioma = 5 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdBR"
        ElseIf Idioma = 6 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdRU"
        ElseIf Idioma = 7 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdVN"
        ElseIf Idioma = 8 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdIT"
        ElseIf Idioma = 9 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdCZ"
        ElseIf Idioma = 10 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdPL"
        ElseIf Idioma = 11 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdNO"
        ElseIf Idioma = 12 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdTH"
        ElseIf Idioma = 13 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdDE"
        ElseIf Idioma = 14 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdCN"
        ElseIf Idioma = 15 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdSA"
        ElseIf Idioma = 16 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdNL"
        ElseIf Idioma = 17 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdHU"
        ElseIf Idioma = 18 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdHR"
        ElseIf Idioma = 19 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdBA"
        ElseIf Idioma = 20 Then
            Return "TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdSR"
        Else
            ' Out-of-range indexes select only the base column. This is consistent with the row
            ' overload's final Else, which also reads only DscTipPrd.
            Return "TiposTrbPdr.DscTipPrd"
        End If
    End Function

#End Region

End Class
