' Fills a reference-unit record passed by reference, and fills combo boxes with the distinct unit
' values found in three tables. CarregarUnidadeReferência runs two queries in sequence: it reads
' the description and unit from UnidadeRef, and only if that succeeds does it read monthly values
' from UnidadeVal, filtered by the record's entity type, entity and year. Codes are placed
' straight into the SQL text after passing through FixString. Errors while reading a row are shown
' in an Erro dialog and are not rethrown. The two combo loaders that take Texto reuse the shared
' DS field, so they replace whatever DS held before.
Imports System.Data.SqlClient
Partial Public Class Functions
    'Dados para Base de Dados

    Public Sub CarregarUnidadeReferência(ByRef Reg As UndReferência)

        Dim Sql As String = String.Empty
        ' Feito is True when the record needs no reset to "<-->", either because the code is empty
        ' or because the UnidadeRef row was read.
        Dim Feito As Boolean = False

        ' An empty code clears the record without querying, and Texto stays "" rather than "<-->".
        ' Feito=True then leads to the Else branch, where TipoEntidade "" matches no Case, so no
        ' value query runs either.
        If (Reg.CodUnidade = String.Empty) Then
            Reg.CodUnidade = ""
            Reg.DscUnidade = ""
            Reg.Texto = ""
            Reg.Unidade = ""
            Reg.TipoEntidade = ""
            Reg.Entidade = ""
            Reg.Ano = -1
            Reg.Janeiro = 0.0
            Reg.Fevereiro = 0.0
            Reg.Março = 0.0
            Reg.Abril = 0.0
            Reg.Maio = 0.0
            Reg.Junho = 0.0
            Reg.Julho = 0.0
            Reg.Agosto = 0.0
            Reg.Setembro = 0.0
            Reg.Outubro = 0.0
            Reg.Novembro = 0.0
            Reg.Dezembro = 0.0
            Reg.FCTotal = 0
            Reg.Total = 0.0
            Feito = True
        End If

        If Feito = False Then
            ' Reads only the description and unit. The first row is used if the code matches more
            ' than one row.
            Sql = "SELECT DscUndRef, UndUndRef FROM UnidadeRef WHERE CodUndRef = '" & FixString(Reg.CodUnidade) & "'"
            Using Resultado As DataSet = BDSelect(Sql)
                If Resultado.Tables.Count <> 0 Then
                    If Resultado.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Resultado.Tables(0).Rows(0)
                                Reg.DscUnidade = If(.IsNull("DscUndRef"), "", CStr(.Item("DscUndRef")))
                                ' Builds the display text. Code "U1" with description "Desc" gives
                                ' "U1 - Desc", and an empty description gives just "U1".
                                Reg.Texto = Reg.CodUnidade & If(Reg.DscUnidade <> "", " - " & Reg.DscUnidade, "")
                                Reg.Unidade = If(.IsNull("UndUndRef"), "", CStr(.Item("UndUndRef")))
                            End With
                            ' Reached only if every field read succeeded. An exception leaves
                            ' Feito False, so the record is reset below.
                            Feito = True
                        Catch ex As Exception
                            Dim Mensagem As New Erro With {.Produto = Produto}
                            Mensagem.CodErro.Text = ex.Message
                            Mensagem.ShowDialog()
                        End Try
                    End If
                End If
                Resultado.Clear()
            End Using
        End If

        ' A code not found, or a read error, wipes the whole record, including the caller's
        ' TipoEntidade, Entidade and Ano, and marks Texto with "<-->".
        If Feito = False Then
            Reg.CodUnidade = ""
            Reg.DscUnidade = ""
            Reg.Texto = "<-->"
            Reg.Unidade = ""
            Reg.TipoEntidade = ""
            Reg.Entidade = ""
            Reg.Ano = -1
            Reg.Janeiro = 0.0
            Reg.Fevereiro = 0.0
            Reg.Março = 0.0
            Reg.Abril = 0.0
            Reg.Maio = 0.0
            Reg.Junho = 0.0
            Reg.Julho = 0.0
            Reg.Agosto = 0.0
            Reg.Setembro = 0.0
            Reg.Outubro = 0.0
            Reg.Novembro = 0.0
            Reg.Dezembro = 0.0
            Reg.FCTotal = 0
            Reg.Total = 0.0
        Else
            ' Zeroes the values before the lookup, so a missing UnidadeVal row or a skipped query
            ' leaves zeros and not stale numbers.
            Reg.Janeiro = 0.0
            Reg.Fevereiro = 0.0
            Reg.Março = 0.0
            Reg.Abril = 0.0
            Reg.Maio = 0.0
            Reg.Junho = 0.0
            Reg.Julho = 0.0
            Reg.Agosto = 0.0
            Reg.Setembro = 0.0
            Reg.Outubro = 0.0
            Reg.Novembro = 0.0
            Reg.Dezembro = 0.0
            Reg.FCTotal = 0
            Reg.Total = 0.0
            Sql = ""
            ' Only types S, O, C and E produce an entity filter. P, M, T and any other value leave
            ' Sql empty, so the test below skips the value query and all months stay zero.
            Select Case Reg.TipoEntidade
                Case "P"
                    Sql = ""
                Case "S"
                    Sql = "AND CodSistem = '" & FixString(Reg.Entidade) & "' "
                Case "O"
                    Sql = "AND CodObjeto = '" & FixString(Reg.Entidade) & "' "
                Case "C"
                    Sql = "AND CodCenCst = '" & FixString(Reg.Entidade) & "' "
                Case "E"
                    Sql = "AND CodCliNte = '" & FixString(Reg.Entidade) & "' "
                Case "M"
                    Sql = ""
                Case "T"
                    Sql = ""
            End Select
            If Sql <> "" Then
                ' Ano is appended unquoted as a number. With the default Ano of -1, the filter
                ' asks for year -1.
                Sql = "SELECT FmlUndRef, JanUndRef, FevUndRef, MarUndRef, AbrUndRef, MaiUndRef, JunUndRef, " &
                                "JulUndRef, AgoUndRef, SetUndRef, OutUndRef, NovUndRef, DezUndRef, TotUndRef " &
                                "FROM UnidadeVal WHERE CodUndRef = '" & FixString(Reg.CodUnidade) & "' " &
                                "AND CodTipUnd = '" & FixString(Reg.TipoEntidade) & "' " &
                                Sql & " And AnoUndRef = " & CStr(Reg.Ano)
                Using Resultado As DataSet = BDSelect(Sql)
                    If Resultado.Tables.Count <> 0 Then
                        If Resultado.Tables(0).Rows.Count <> 0 Then
                            Try
                                With Resultado.Tables(0).Rows(0)
                                    Reg.Janeiro = If(.IsNull("JanUndRef"), 0, CDbl(.Item("JanUndRef")))
                                    Reg.Fevereiro = If(.IsNull("FevUndRef"), 0, CDbl(.Item("FevUndRef")))
                                    Reg.Março = If(.IsNull("MarUndRef"), 0, CDbl(.Item("MarUndRef")))
                                    Reg.Abril = If(.IsNull("AbrUndRef"), 0, CDbl(.Item("AbrUndRef")))
                                    Reg.Maio = If(.IsNull("MaiUndRef"), 0, CDbl(.Item("MaiUndRef")))
                                    Reg.Junho = If(.IsNull("JunUndRef"), 0, CDbl(.Item("JunUndRef")))
                                    Reg.Julho = If(.IsNull("JulUndRef"), 0, CDbl(.Item("JulUndRef")))
                                    Reg.Agosto = If(.IsNull("AgoUndRef"), 0, CDbl(.Item("AgoUndRef")))
                                    Reg.Setembro = If(.IsNull("SetUndRef"), 0, CDbl(.Item("SetUndRef")))
                                    Reg.Outubro = If(.IsNull("OutUndRef"), 0, CDbl(.Item("OutUndRef")))
                                    Reg.Novembro = If(.IsNull("NovUndRef"), 0, CDbl(.Item("NovUndRef")))
                                    Reg.Dezembro = If(.IsNull("DezUndRef"), 0, CDbl(.Item("DezUndRef")))
                                    Reg.FCTotal = If(.IsNull("FmlUndRef"), 0, CInt(.Item("FmlUndRef")))
                                    ' Keeps FCTotal at 0 or 1. A stored 2 becomes 0, and a stored
                                    ' 1 stays 1.
                                    If Reg.FCTotal <> 0 And Reg.FCTotal <> 1 Then Reg.FCTotal = 0
                                    Reg.Total = If(.IsNull("TotUndRef"), 0, CDbl(.Item("TotUndRef")))
                                End With
                            Catch ex As Exception
                                Dim Mensagem As New Erro With {.Produto = Produto}
                                Mensagem.CodErro.Text = ex.Message
                                Mensagem.ShowDialog()
                            End Try
                        End If
                    End If
                    Resultado.Clear()
                End Using
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lists each distinct article unit once, in ascending order, because of GROUP BY and ORDER BY.
    ''' NULL units are skipped.
    ''' </summary>
    Public Sub CarregarUnidadesMestreArtigos(ByRef Combo As ComboBox)

        Dim Sql As String

        ' Clearing first stops repeated calls from duplicating entries.
        Combo.Items.Clear()

        Sql = "SELECT UndArtigo FROM MestreArtigos GROUP BY UndArtigo ORDER BY UndArtigo"
        Using Resultado As DataSet = BDSelect(Sql)
            If Resultado.Tables.Count <> 0 Then
                Try
                    For Each Registo As DataRow In Resultado.Tables(0).Rows
                        If Not Registo.IsNull("UndArtigo") Then Combo.Items.Add(Registo.Item("UndArtigo"))
                    Next
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            Resultado.Clear()
        End Using

    End Sub

    ''' <summary>
    ''' Lists the distinct units from ParamLeitura and then tries to select Texto. Unlike the method
    ''' above, it stores the result in the shared DS field instead of a local Using block.
    ''' </summary>
    Public Sub CarregarUnidadesParamLeitura(ByRef Combo As ComboBox, ByVal Texto As String)

        Dim Sql As String = String.Empty

        Combo.Items.Clear()

        Sql = "SELECT UndPonto_ FROM ParamLeitura GROUP BY UndPonto_ ORDER BY UndPonto_"
        DS = BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each Registo As DataRow In DS.Tables(0).Rows
                    If Not Registo.IsNull("UndPonto_") Then Combo.Items.Add(Registo.Item("UndPonto_"))
                Next
            Catch ex As Exception
                Dim Mensagem As New Erro With {.Produto = Produto}
                Mensagem.CodErro.Text = ex.Message
                Mensagem.ShowDialog()
            End Try
        End If
        ' Clear empties the tables but leaves DS assigned, so later code sees an empty DataSet,
        ' not Nothing.
        DS.Clear()
        With Combo
            ' Sorted is set after the items are added, so the list is sorted again in the control
            ' as well as by ORDER BY.
            .Sorted = True
            ' IndexOf needs an item equal to Texto. If none matches, the text is blanked and
            ' nothing is selected.
            If .Items.IndexOf(Texto) <> -1 Then
                .SelectedIndex = .Items.IndexOf(Texto)
            Else
                .Text = ""
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same pattern as the ParamLeitura loader, but it reads the UndUndRef column of UnidadeRef,
    ''' the column that CarregarUnidadeReferência copies into Reg.Unidade. It also overwrites the
    ''' shared DS.
    ''' </summary>
    Public Sub CarregarUnidadesUndRef(ByRef Combo As ComboBox, ByVal Texto As String)

        Dim Sql As String = String.Empty

        Combo.Items.Clear()

        Sql = "SELECT UndUndRef FROM UnidadeRef GROUP BY UndUndRef ORDER BY UndUndRef"
        DS = BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each Registo As DataRow In DS.Tables(0).Rows
                    If Not Registo.IsNull("UndUndRef") Then Combo.Items.Add(Registo.Item("UndUndRef"))
                Next
            Catch ex As Exception
                Dim Mensagem As New Erro With {.Produto = Produto}
                Mensagem.CodErro.Text = ex.Message
                Mensagem.ShowDialog()
            End Try
        End If
        DS.Clear()
        With Combo
            .Sorted = True
            If .Items.IndexOf(Texto) <> -1 Then
                .SelectedIndex = .Items.IndexOf(Texto)
            Else
                .Text = ""
            End If
        End With

    End Sub

End Class
