' Computes the next code number for many database tables, each by running a query through BDSelect
' and reading one value from it. Most methods take the highest stored value, by TOP 1 ... DESC or
' by MAX, and add one, so an empty table usually gives 1. Several of the TOP 1 methods have a
' second phase: when the top value cannot be read, they load every value and search upward from
' the row count for a number not yet used. Some methods limit the search to a parent key or type
' code, and the string results are zero-padded with a format string. Two methods return the
' current maximum without adding one, and many others just pass a column and table name to
' CalcularCodigo; most share the class field DS, overwriting it with their own query and clearing
' it before they return.
Partial Public Class Functions

    ''' <summary>
    ''' Works in two phases. First it takes the highest stored UltMsgPed plus one. Only when that
    ''' value is null, is not numeric, or throws while converting does it load every UltMsgPed and
    ''' search upward for an unused number.
    ''' </summary>
    Public Function CalcularCódigoMensagemReqSaida() As Int32
        Dim Cod As Int32 = -1

        Dim sSQL As String = String.Empty
        Dim Encontrou As Boolean = False

        sSQL = "SELECT TOP 1 UltMsgPed FROM MensagensReqSaida" & _
               " ORDER BY UltMsgPed DESC"
        DS = BDSelect(sSQL)
        ' When the query returns no table at all the result is -1, and an empty table gives 1.
        ' Both cases set Encontrou, so the fallback scan is skipped.
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltMsgPed") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltMsgPed")) = True Then
                            ' The field comes back as Object, so the addition is late-bound and
                            ' the result is converted to Int32 on assignment; a stored 41 gives
                            ' 42.
                            Cod = DS.Tables(0).Rows(0)("UltMsgPed") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    ' A conversion that throws leaves Encontrou False, which sends control into
                    ' the fallback scan below.
                    Encontrou = False
                End Try
            Else
                Cod = 1
                Encontrou = True
            End If
        Else
            Cod = -1
            Encontrou = True
        End If
        ' Clear empties the rows of the shared DS field; the next BDSelect call replaces the
        ' dataset anyway.
        DS.Clear()

        ' This is reached only when the first query returned a row whose value was null,
        ' non-numeric or failed to convert.
        If Encontrou = False Then
            sSQL = "SELECT UltMsgPed FROM MensagensReqSaida" & _
                   " ORDER BY UltMsgPed"
            DS = BDSelect(sSQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' The scan starts at the row count plus one. With stored values 1, 2, 3, 7 it
                    ' starts at 5, finds no match and returns 5. With 1, 4, 5 it starts at 4,
                    ' finds it, then finds 5, and returns 6.
                    Cod = DS.Tables(0).Rows.Count + 1
                    ' Each pass resets Encontrou to True, and it goes back to False only when the
                    ' candidate already exists. The loop therefore keeps climbing until the
                    ' candidate has no match.
                    Do
                        Encontrou = True
                        Try
                            ' DataTable.Select filters the rows already loaded in memory, so no
                            ' query is sent for each candidate. If the filter expression throws,
                            ' the loop ends and the current candidate is returned as it stands.
                            If DS.Tables(0).Select("UltMsgPed = " & Cod).Length = 0 Then
                                Exit Do
                            Else
                                Cod += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        ' The result is the highest value plus one, 1 for an empty table, -1 when no table came
        ' back, or the scan result. If the scan query returns no rows, the initial -1 is kept.
        Return Cod
    End Function

    'Retorna um código para um modo de falha segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoModoFalha() As Integer

        Dim CodFma As Integer = -1
        Dim SQL As String = String.Empty

        SQL = "SELECT MAX(UltAptFma) AS Total FROM Fmea "
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        ' A Total that cannot be converted to Integer throws into the empty Catch,
                        ' leaving CodFma at -1.
                        CodFma = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        ' This returns the current maximum itself, with no increment: the callers insert the row first
        ' and read its key here (ModoFalha). It returns -1 when the table is empty, because MAX then
        ' yields a single null row.
        CalcularCódigoModoFalha = CodFma

    End Function

    Public Function CalcularCódigoMovimento() As Integer

        ' The number comes from CalcularCodigo for column UltMovMto of Movimentos and is returned
        ' unchanged. The wrappers below follow the same pattern, each with its own column and
        ' table.
        CalcularCódigoMovimento = CalcularCodigo("UltMovMto", "Movimentos")

    End Function

    Public Function CalcularCódigoMovimentoLote() As Integer

        CalcularCódigoMovimentoLote = CalcularCodigo("UltMovLot", "MovLotes")

    End Function

    Public Function CalcularCódigoNotaAdicional() As Integer

        CalcularCódigoNotaAdicional = CalcularCodigo("UltNotEnc", "NotasEnc")

    End Function

    Public Function CalcularCódigoNotasContrato() As Integer

        CalcularCódigoNotasContrato = CalcularCodigo("UltNotCon", "NotasContrato")

    End Function

    Public Function CalcularCódigoNotasEntidade() As Integer

        ' Entity notes are numbered from column UltNotNcd of table NotasForneced.
        CalcularCódigoNotasEntidade = CalcularCodigo("UltNotNcd", "NotasForneced")

    End Function

    Public Function CalcularCódigoNotasFuncionario() As Integer

        CalcularCódigoNotasFuncionario = CalcularCodigo("UltNotFun", "NotasFunc")

    End Function

    Public Function CalcularCódigoNotasObjecto() As Integer

        CalcularCódigoNotasObjecto = CalcularCodigo("UltNotObj", "NotasObjectos")

    End Function

    Public Function CalcularCódigoNotasOT() As Integer

        ' Notes for OT are numbered in table NotasCalibra, column UltNotClb.
        CalcularCódigoNotasOT = CalcularCodigo("UltNotClb", "NotasCalibra")

    End Function

    Public Function CalcularCódigoNotasReqCmp() As Integer

        CalcularCódigoNotasReqCmp = CalcularCodigo("UltNotReq", "NotasReqCompra")

    End Function

    'Retorna um código segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoObjecto(ByVal CodTipoObjecto As String) As String
        ' Numbering is per object type. The stored sequence is read as text and returned as a
        ' four-digit string one above the highest stored number.
        Dim CodObjecto As Integer = 0
        Dim SQL As String = String.Empty
        Dim sOrderBy As String = String.Empty

        ' Produto is copied onto the new Properties instance before MotorBD is read, so the engine
        ' setting is taken for the same Produto as this instance.
        Dim Properties As New Properties

        Properties.Produto = Me.Produto
        ' NroSeqObj is converted to a number inside the query, so the sort is numeric: a plain
        ' text sort would put "9" above "10". For any MotorBD value other than "JET" or "SQL",
        ' sOrderBy stays empty and the query has no ordering.
        If Properties.MotorBD = "JET" Then
            sOrderBy = "ORDER BY CINT(NroSeqObj) DESC"
        ElseIf Properties.MotorBD = "SQL" Then
            sOrderBy = "ORDER BY CAST(NroSeqObj AS INTEGER) DESC"
        End If

        ' FixString is applied to the type code before it is placed inside the quoted literal.
        SQL = "SELECT TOP 1 NroSeqObj FROM Objectos" & _
              " WHERE CodTipObj = '" & FixString(CodTipoObjecto) & "' " & sOrderBy
        ' A local DataSet in a Using block is used here instead of the shared DS, so DS is left
        ' untouched by this method.
        Using dt As DataSet = BDSelect(SQL)
            If dt.Tables.Count <> 0 Then
                If dt.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The If operator yields the stored value only when it is present and
                        ' numeric, and 0 otherwise. An exception during conversion is swallowed
                        ' and also leaves 0.
                        CodObjecto = If(dt.Tables(0).Rows(0).IsNull("NroSeqObj") = False AndAlso IsNumeric(dt.Tables(0).Rows(0)("NroSeqObj")), dt.Tables(0).Rows(0)("NroSeqObj"), 0)
                    Catch ex As Exception
                    End Try
                End If
            End If
            dt.Clear()
        End Using

        CodObjecto += 1
        ' The "0000" format sets a minimum width, not a maximum: a highest value of 37 gives
        ' "0038", an empty type gives "0001", and 12345 prints as "12346".
        Return CodObjecto.ToString("0000")
    End Function

    'Retorna um código para um Orçamento segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoOrcamento() As Integer

        ' Same two-phase search as for request messages, over UltOrcMto in Orca. Here the starting
        ' value is 0, so a fallback whose query returns no rows returns 0 rather than -1.
        Dim CodOrc As Integer = 0
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        SQL = "SELECT TOP 1 UltOrcMto FROM Orca" & _
             " ORDER BY UltOrcMto DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltOrcMto") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltOrcMto")) = True Then
                            ' For example, when the highest stored budget is 120, the result is
                            ' 121.
                            CodOrc = DS.Tables(0).Rows(0)("UltOrcMto") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodOrc = 1
                Encontrou = True
            End If
        Else
            CodOrc = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            SQL = "SELECT UltOrcMto FROM Orca" & _
                  " ORDER BY UltOrcMto"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' For example, with stored values 1, 2, 2, 5 the row count is 4, so the scan
                    ' tries 5, finds it, and returns 6.
                    CodOrc = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltOrcMto = " & CodOrc).Length = 0 Then
                                Exit Do
                            Else
                                CodOrc += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        Return CodOrc
    End Function

    Public Function CalcularCódigoOrgao() As Integer

        Dim CodOrgao As Integer = 0
        Dim SQL As String = "SELECT MAX(UltAptOrg) AS Total FROM Orgaos"

        ' This method also uses a local DataSet rather than the shared DS field.
        Using dt As DataSet = BDSelect(SQL)
            If dt.Tables.Count <> 0 Then
                If dt.Tables(0).Rows.Count <> 0 Then
                    Try
                        CodOrgao = If(dt.Tables(0).Rows(0).IsNull("Total") = False, dt.Tables(0).Rows(0)("Total"), 0)
                    Catch ex As Exception
                    End Try
                End If
            End If
            dt.Clear()
        End Using
        ' There is no increment here either, as the row was just inserted (RegArtigoAplicado). The
        ' result is the highest stored value, or 0 for an empty table or a MAX that cannot be converted.
        Return CodOrgao
    End Function

    'Retorna um código segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoOT(ByVal CodTipoOT As String) As String
        Dim CodOT As Integer = 0
        ' A blank, whitespace-only or Nothing type code matches rows whose CodTipClb is null or
        ' empty. Any other code is escaped with FixString and compared exactly.
        Dim SQL As String = "SELECT MAX(UltOrdClb) AS Total FROM Calibra" &
              " WHERE " & If(String.IsNullOrWhiteSpace(CodTipoOT), "(CodTipClb IS NULL OR CodTipClb = '')", "CodTipClb = '" & FixString(CodTipoOT) & "'")

        Using dt As DataSet = BDSelect(SQL)
            If dt.Tables.Count <> 0 Then
                If dt.Tables(0).Rows.Count <> 0 Then
                    Try
                        If dt.Tables(0).Rows(0).IsNull("Total") = False Then
                            CodOT = dt.Tables(0).Rows(0)("Total")
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            dt.Clear()
        End Using

        CodOT += 1
        ' MAX plus one, padded to six digits: a maximum of 41 for the type gives "000042", and a
        ' type with no rows gives "000001", because MAX returns a null row.
        Return CodOT.ToString("000000")
    End Function

    'Retorna um código para um Pedido de Trabalho segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoPedMan() As String

        ' The number from CalcularCodigo is padded to at least five digits, so 7 becomes "00007".
        Return CalcularCodigo("UltPedTrb", "PTs").ToString("00000")

    End Function

    'Retorna um código segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoPlanManut(ByVal CodTipoObjecto As String) As String
        Dim CodPlanManu As Integer = 0
        Dim SQL As String = String.Empty

        ' NroPlnMan is numbered separately for each object type in Biblioteca. A type with no
        ' plans gives a null MAX and so returns "00001".
        SQL = "SELECT MAX(NroPlnMan) AS Total FROM Biblioteca" & _
              " WHERE CodTipObj = '" & FixString(CodTipoObjecto) & "'"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodPlanManu = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        CodPlanManu += 1
        ' Padded to at least five digits, so a maximum of 12 for the type gives "00013".
        Return CodPlanManu.ToString("00000")

    End Function

    'Retorna um código para um Plano de Manutenção segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoPlanManutInterno() As Integer

        ' This uses UltPlnMan, a separate column of the same Biblioteca table, numbered through
        ' CalcularCodigo rather than per object type.
        CalcularCódigoPlanManutInterno = CalcularCodigo("UltPlnMan", "Biblioteca")

    End Function

    'Retorna um código para um Plano de Trabalhos segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoPlanoTrabalhos() As Integer

        Dim CodPT As Integer = 0
        Dim SQL As String = String.Empty

        ' MAX over an empty table returns one null row, so CodPT stays 0 and the result is 1. A
        ' Total that fails to convert is swallowed the same way.
        SQL = "SELECT MAX(UltPlnTrb) AS Total FROM PlanoTrab"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodPT = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Return CodPT + 1

    End Function

    'Retorna um código para uma previsão de biblioteca segundo o códigode fichas e os valores utilizados e não utilizados.
    Public Function CalcularCódigoPrevisãoBiblioteca(ByVal CodPlan As Integer) As Integer

        Dim CodPrv As Integer = 0
        Dim SQL As String = String.Empty

        ' Numbering is per plan. Because of GROUP BY, a plan with no forecasts returns no rows
        ' rather than a null row, and the count check then leaves CodPrv at 0, so the result is 1.
        ' For plan 7 with forecasts up to 3, the result is 4.
        SQL = "SELECT MAX(UltAptPrv) AS Total FROM PrevisaoBiblio" & _
              " WHERE UltPlnMan = " & CodPlan & _
              " GROUP BY UltPlnMan"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodPrv = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Return CodPrv + 1
    End Function

    'Retorna um código para uma previsão de ficha segundo valores utilizados e não utilizados.
    Public Function CalcularCódigoPrevisãoFicha(ByVal CodFicha As Integer) As Integer

        ' Same two-phase search as for request messages, limited to the forecasts of one record
        ' sheet by UltAptFic. A sheet with no forecasts gives 1.
        Dim CodPrev As Integer = 0
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        SQL = "SELECT TOP 1 UltAptPrv FROM PrevisaoFicha" & _
              " WHERE UltAptFic = " & CodFicha & _
              " ORDER BY UltAptPrv DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltAptPrv") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltAptPrv")) = True Then
                            CodPrev = DS.Tables(0).Rows(0)("UltAptPrv") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodPrev = 1
                Encontrou = True
            End If
        Else
            CodPrev = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            ' The fallback keeps the same UltAptFic filter, so the row count and the Select
            ' lookups cover only this sheet's forecasts.
            SQL = "SELECT UltAptPrv FROM PrevisaoFicha" & _
                  " WHERE UltAptFic = " & CodFicha & _
                  " ORDER BY UltAptPrv"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' For example, when the sheet holds forecasts 1, 2 and 6, the count gives 4,
                    ' which is free, so 4 is returned.
                    CodPrev = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltAptPrv = " & CodPrev).Length = 0 Then
                                Exit Do
                            Else
                                CodPrev += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        Return CodPrev

    End Function

    'Retorna um código para uma previsão de ot segundo valor utilizados e não utilizados.
    Public Function CalcularCódigoPrevisãoOT() As Integer
        Dim CodPrev As Integer = 0
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        ' Unlike the sheet version, PrevisaoPlan is numbered across the whole table with no parent
        ' filter.
        SQL = "SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY UltAptPrv DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltAptPrv") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltAptPrv")) = True Then
                            CodPrev = DS.Tables(0).Rows(0)("UltAptPrv") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodPrev = 1
                Encontrou = True
            End If
        Else
            CodPrev = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            SQL = "SELECT UltAptPrv FROM PrevisaoPlan ORDER BY UltAptPrv"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' If the fallback query returns no rows, CodPrev keeps its initial 0 and 0 is
                    ' returned.
                    CodPrev = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltAptPrv = " & CodPrev).Length = 0 Then
                                Exit Do
                            Else
                                CodPrev += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        Return CodPrev
    End Function

    'Retorna um código para uma previsão de PT segundo valor utilizados e não utilizados.
    Public Function CalcularCódigoPrevisãoPT() As Integer

        Dim CodPrev As Integer = 0
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        ' PrevisaoPTs is also numbered across the whole table, with the same two phases as the
        ' other forecast methods.
        SQL = "SELECT TOP 1 UltAptPrv FROM PrevisaoPTs ORDER BY UltAptPrv DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltAptPrv") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltAptPrv")) = True Then
                            CodPrev = DS.Tables(0).Rows(0)("UltAptPrv") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodPrev = 1
                Encontrou = True
            End If
        Else
            CodPrev = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            SQL = "SELECT UltAptPrv FROM PrevisaoPTs ORDER BY UltAptPrv"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' For example, with stored values 2, 3, 4 the count is 3, which is taken, so
                    ' the scan moves on to 4, which is also taken, and returns 5.
                    CodPrev = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltAptPrv = " & CodPrev).Length = 0 Then
                                Exit Do
                            Else
                                CodPrev += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        Return CodPrev

    End Function


    Public Function CalcularCódigoRelAnaliseABCArtigo() As Integer

        Dim CodAnlArt As Integer = -1
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        ' Grouping by UltAnlArt makes the query return distinct values. With TOP 1 and descending
        ' order it still gives the highest value.
        SQL = "SELECT TOP 1 UltAnlArt FROM RelAnaliseArtigo" & _
              " GROUP BY UltAnlArt" & _
              " ORDER BY UltAnlArt DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltAnlArt") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltAnlArt")) = True Then
                            CodAnlArt = DS.Tables(0).Rows(0)("UltAnlArt") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodAnlArt = 1
                Encontrou = True
            End If
        Else
            CodAnlArt = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            SQL = "SELECT UltAnlArt FROM RelAnaliseArtigo" & _
                  " GROUP BY UltAnlArt" & _
                  " ORDER BY UltAnlArt"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' Because of the GROUP BY, the count covers distinct values. Stored values 1,
                    ' 1, 2, 2, 3 form three groups, so the scan starts at 4; without grouping it
                    ' would start at 6.
                    CodAnlArt = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltAnlArt = " & CodAnlArt).Length = 0 Then
                                Exit Do
                            Else
                                CodAnlArt += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        ' When neither phase assigns a value, the initial -1 is returned.
        Return CodAnlArt

    End Function


    Public Function CalcularCódigoRelAnaliseABCObjecto() As Integer

        Dim CodAnlObj As Integer = -1
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        ' Same grouped two-phase search as the article analysis, over UltAnlObj in RelAnaliseObj.
        SQL = "SELECT TOP 1 UltAnlObj FROM RelAnaliseObj" & _
              " GROUP BY UltAnlObj" & _
              " ORDER BY UltAnlObj DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltAnlObj") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltAnlObj")) = True Then
                            CodAnlObj = DS.Tables(0).Rows(0)("UltAnlObj") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodAnlObj = 1
                Encontrou = True
            End If
        Else
            CodAnlObj = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            SQL = "SELECT UltAnlObj FROM RelAnaliseObj" & _
                  " GROUP BY UltAnlObj" & _
                  " ORDER BY UltAnlObj"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' Duplicate UltAnlObj values count once here, so the starting candidate is the
                    ' number of distinct values plus one.
                    CodAnlObj = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltAnlObj = " & CodAnlObj).Length = 0 Then
                                Exit Do
                            Else
                                CodAnlObj += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        Return CodAnlObj

    End Function

    Public Function CalcularCódigoRelCustos() As Integer

        ' Several report tables use a column named UltRegTrb. Each wrapper passes its own table,
        ' so each table is numbered on its own.
        CalcularCódigoRelCustos = CalcularCodigo("UltRegTrb", "RelCadap")

    End Function

    Public Function CalcularCódigoRelEtiquetaArtigo() As Integer

        Dim CodEtiq As Integer = 0
        Dim SQL As String = String.Empty

        ' MAX plus one over RelArtigoEtq; an empty table or a Total that fails to convert gives 1.
        SQL = "SELECT MAX(UltRegTrb) AS Total FROM RelArtigoEtq"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodEtiq = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Return CodEtiq + 1

    End Function

    Public Function CalcularCódigoRelEtiquetaEntradaArmazem() As Integer

        Dim CodEtiq As Integer = 0
        Dim SQL As String = String.Empty

        ' Same MAX-plus-one rule over RelEntradaEtq, kept apart from the article labels.
        SQL = "SELECT MAX(UltRegTrb) AS Total FROM RelEntradaEtq"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodEtiq = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Return CodEtiq + 1

    End Function

    Public Function CalcularCódigoRelHoras() As Integer

        CalcularCódigoRelHoras = CalcularCodigo("UltRegTrb", "RelCadapHH")

    End Function

    Public Function CalcularCódigoRelMoviObj() As Integer
        Dim CodRelMovObj As Integer = 0
        Dim SQL As String = String.Empty

        ' MAX plus one over UltMovObj, so a highest stored value of 9 returns 10.
        SQL = "SELECT MAX(UltMovObj) AS Total FROM RelMoviObj"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodRelMovObj = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Return CodRelMovObj + 1
    End Function

    Public Function CalcularCódigoRelOTS() As Integer

        CalcularCódigoRelOTS = CalcularCodigo("UltRegTrb", "RelCalibra")

    End Function

    Public Function CalcularCódigoRelPedidos() As Integer

        CalcularCódigoRelPedidos = CalcularCodigo("UltRegTrb", "RelPTs")

    End Function

    Public Function CalcularCódigoRelValoresStock() As Integer
        Dim CodValStk As Integer = 0
        Dim SQL As String = String.Empty

        ' MAX plus one over UltValStk in RelValStock; an empty table gives 1.
        SQL = "SELECT MAX(UltValStk) AS Total FROM RelValStock"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("Total") = False Then
                        CodValStk = DS.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Return CodValStk + 1
    End Function

    Public Function CalcularCódigoReqCmp() As Integer

        CalcularCódigoReqCmp = CalcularCodigo("UltReqCmp", "ReqCompra")

    End Function

    Public Function CalcularCódigoReqMat() As Integer

        ' Internal requests are numbered through CalcularCodigo on column UltReqInt of Req_Saida.
        CalcularCódigoReqMat = CalcularCodigo("UltReqInt", "Req_Saida")

    End Function

    ''' <summary>
    ''' Numbers the article lines within one internal request, CodIntPedido. The two phases work as
    ''' in the message method, but both queries are filtered to that request.
    ''' </summary>
    Public Function CalcularCódigoReqMatArtigo(CodIntPedido As Integer) As Integer

        Dim CodRegArt As Integer = -1
        Dim SQL As String = String.Empty
        Dim Encontrou As Boolean = False

        SQL = "SELECT TOP 1 UltReqArt FROM " & _
              "It_Req_Saida WHERE UltReqInt = " & CodIntPedido & " ORDER BY UltReqArt DESC"
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("UltReqArt") = False Then
                        If IsNumeric(DS.Tables(0).Rows(0)("UltReqArt")) = True Then
                            CodRegArt = DS.Tables(0).Rows(0)("UltReqArt") + 1
                            Encontrou = True
                        End If
                    End If
                Catch ex As Exception
                    Encontrou = False
                End Try
            Else
                CodRegArt = 1
                Encontrou = True
            End If
        Else
            CodRegArt = -1
            Encontrou = True
        End If
        DS.Clear()

        If Encontrou = False Then
            SQL = "SELECT UltReqArt FROM " & _
                  "It_Req_Saida WHERE UltReqInt = " & CodIntPedido & " ORDER BY UltReqArt"
            DS = BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    CodRegArt = DS.Tables(0).Rows.Count + 1
                    Do
                        Encontrou = True
                        Try
                            If DS.Tables(0).Select("UltReqArt = " & CodRegArt).Length = 0 Then
                                Exit Do
                            Else
                                CodRegArt += 1
                                Encontrou = False
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    Loop Until Encontrou = True
                End If
            End If
            DS.Clear()
        End If

        ' The result is -1 either when no table came back or when the fallback query returns no
        ' rows.
        Return CodRegArt

    End Function

End Class
