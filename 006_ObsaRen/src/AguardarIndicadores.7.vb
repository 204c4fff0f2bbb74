' Recalculates, on a background worker, the yearly work-order indicators held in the Indicadores
' table, for the product and for families of systems, objects, cost centres and clients touched by
' queued inputs. BWIndOT_DoWork takes the queued inputs, finds each one's top ancestor, and builds
' SQL filters covering each ancestor's whole family. For each year, it counts orders by month and
' work type, credits each count to the entity and its ancestors, deletes the old rows for those
' families and writes the new ones. BWIndOT_RunWorkerCompleted releases the progress bar and
' closes the window with OK once every indicator worker is idle.
Imports System.ComponentModel

Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the BWIndOT worker thread. For every year in the pending inputs it recounts the work
    ''' orders per month and replaces the stored order indicators for the product and for each
    ''' affected system, object, cost centre and client, as BWIndPT does for the requests. Orders
    ''' terminated (TM, or closed afterwards, HI) count by their end date (DatFimClb) in NOT and, by
    ''' their work type, in NOTP (planned and systematic), NOTCD (planned, not systematic) or NAV
    ''' (the rest); orders not carried out (NR) count by DatNaoRel in NOTR and NOTRP, NOTRN or NOTRC
    ''' in the same way.
    ''' </summary>
    Private Sub BWIndOT_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWIndOT.DoWork

        Dim str1 As String = String.Empty
        Dim listIndicadores As New List(Of RegIndicador)
        Dim listOTs As New List(Of InputIndicador)
        Dim listAnos As New List(Of Integer)
        Dim listPaiObjectos As New List(Of String)
        Dim listPaiCenCst As New List(Of String)
        Dim listPaiSistema As New List(Of String)
        Dim listClientes As New List(Of String)
        Dim Indicadores() As String = {"NOT", "NOTP", "NOTCD", "NAV", "NOTR", "NOTRP", "NOTRN", "NOTRC"}

        ' The form's Produto is copied into the shared Funções and Propriedades members before any
        ' of their database calls below run.
        Funções.Produto = Produto
        Propriedades.Produto = Produto

        ' This is a process-wide switch, so it also turns off the framework's cross-thread check
        ' for the other workers of this window.
        Control.CheckForIllegalCrossThreadCalls = False

        ' The bar is set up only when no other indicator worker is running, on the window's
        ' thread once the window has a handle (Invoke needs one).
        If BWCalcTempos.IsBusy = False And BWIndCustos.IsBusy = False And BWIndIndisponibilidades.IsBusy = False And BWIndPT.IsBusy = False Then
            Dim Preparar As New MethodInvoker(Sub()
            With PBIndicadores
                ' The tag marks this worker as the bar's owner; RunWorkerCompleted clears it only
                ' while it still reads "BWIndOT", so another worker's claim is left alone.
                .Tag = "BWIndOT"
                .Style = ProgressBarStyle.Marquee
                .MarqueeAnimationSpeed = 50
                .Minimum = 0
                .Maximum = 100
                .Step = 10
                .Value = 0
            End With
            End Sub)
            NaBarra(Preparar)
        End If

        ' Inputs queued while this run works wait for the next run.
        listOTs.AddRange(InputIndOTS)
        InputIndOTS.Clear()

        ' The three hierarchy tables are read once and reused for every parent lookup, both in the
        ' input loop and when crediting ancestors.
        Dim dsObjecto As DataSet = Funções.BDSelect("SELECT CodPaiObj, CodObjeto, CodEstObj FROM Objectos")
        Dim dsSistemas As DataSet = Funções.BDSelect("SELECT CodGraGrp, CodSistem FROM Sistemas")
        Dim dsCenCst As DataSet = Funções.BDSelect("SELECT CodCenPai, CodCenCst FROM Cencusto")

        ' Years, and the top ancestor of each object, system and cost centre involved: the whole
        ' family under each one is recounted.
        For Each X As InputIndicador In listOTs
            ' IndexOf keeps each year and each ancestor code once, in the order the inputs first
            ' bring them.
            If listAnos.IndexOf(X.Ano) = -1 Then listAnos.Add(X.Ano)

            ' CodPai starts at the input's own code, so a code whose lookup returns empty at once
            ' is its own top ancestor. The walk ends when the lookup returns an empty or null
            ' code, and the last non-empty one is kept.
            Dim Cod As String = X.CodObjeto, CodPai As String = X.CodObjeto
            Do While String.IsNullOrEmpty(Cod) = False
                Cod = ProcurarPaiObjecto(dsObjecto, Cod)
                If Cod <> "" Then CodPai = Cod
            Loop
            If listPaiObjectos.IndexOf(CodPai) = -1 Then listPaiObjectos.Add(CodPai)

            Cod = X.CodSistema : CodPai = X.CodSistema
            Do While String.IsNullOrEmpty(Cod) = False
                Cod = ProcurarPaiSistema(dsSistemas, Cod)
                If Cod <> "" Then CodPai = Cod
            Loop
            If listPaiSistema.IndexOf(CodPai) = -1 Then listPaiSistema.Add(CodPai)

            ' Cost centres are walked only for entity type I, and clients are taken as they stand
            ' for type E. Any other type adds to neither list.
            If X.FlgTipEntidade = "I" Then
                Cod = X.CodEntidade : CodPai = X.CodEntidade
                Do While String.IsNullOrEmpty(Cod) = False
                    Cod = ProcurarPaiCentroCusto(dsCenCst, Cod)
                    If Cod <> "" Then CodPai = Cod
                Loop
                If listPaiCenCst.IndexOf(CodPai) = -1 Then listPaiCenCst.Add(CodPai)
            ElseIf X.FlgTipEntidade = "E" Then
                If listClientes.IndexOf(X.CodEntidade) = -1 Then listClientes.Add(X.CodEntidade)
            End If
        Next

        ' Filters of each entity type, on Calibra (S, C, E) or on its object (O), and of the same
        ' families in Indicadores for the delete.
        Dim Filtro As New Dictionary(Of String, String) From {{"P", ""}, {"S", ""}, {"O", ""}, {"C", ""}, {"E", ""}}
        Dim FiltroApagar As New Dictionary(Of String, String) From {{"P", ""}, {"S", ""}, {"O", ""}, {"C", ""}, {"E", ""}}
        For Each str As String In listPaiSistema
            ' For top systems "A" and "B", Filtro("S") grows to "AND (Calibra.CodSistem = 'A' OR
            ' Calibra.CodSistem LIKE 'A.%' OR Calibra.CodSistem = 'B' OR ... ". The closing
            ' parenthesis is added where the query is built.
            Filtro("S") &= If(Filtro("S") = "", "AND (", "OR ") & "Calibra.CodSistem = '" & Funções.FixString(str) & "' OR Calibra.CodSistem LIKE '" & Funções.FixString(str & ".%") & "' "
            FiltroApagar("S") &= If(FiltroApagar("S") = "", "AND (", "OR ") & "CodSistem = '" & Funções.FixString(str) & "' OR CodSistem LIKE '" & Funções.FixString(str & ".%") & "' "
        Next
        For Each str As String In listPaiObjectos
            ' Object descendants are matched on the structured code column CodObjLng with the
            ' prefix "Cod." rather than on CodObjeto. When no structured code is found, only the
            ' object itself is matched.
            Dim Cod = ProcurarCodigoEstruturadoObjeto(dsObjecto, str)
            Filtro("O") &= If(Filtro("O") = "", "AND (", "OR ") & "Calibra.CodObjeto = '" & Funções.FixString(str) & "' " & If(Cod <> "", "OR Objectos.CodObjLng LIKE '" & Funções.FixString(Cod & ".%") & "' ", "")
            FiltroApagar("O") &= If(FiltroApagar("O") = "", "AND CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE (", "OR ") & "CodObjeto = '" & Funções.FixString(str) & "' " & If(Cod <> "", "OR CodObjLng LIKE '" & Funções.FixString(Cod & ".%") & "' ", "")
        Next
        If FiltroApagar("O") <> "" Then FiltroApagar("O") &= ") "
        For Each str As String In listPaiCenCst
            ' The C and E filters also require FlgTipEnt, so an order counts for its cost centre
            ' only when internal and for its client only when external.
            Filtro("C") &= If(Filtro("C") = "", "AND Calibra.FlgTipEnt = 'I' AND (", "OR ") & "Calibra.CodCenCst = '" & Funções.FixString(str) & "' OR Calibra.CodCenCst LIKE '" & Funções.FixString(str & ".%") & "' "
            FiltroApagar("C") &= If(FiltroApagar("C") = "", "AND (", "OR ") & "CodCenCst = '" & Funções.FixString(str) & "' OR CodCenCst LIKE '" & Funções.FixString(str & ".%") & "' "
        Next
        For Each str As String In listClientes
            Filtro("E") &= If(Filtro("E") = "", "AND Calibra.FlgTipEnt = 'E' AND (", "OR ") & "Calibra.CodCliNte = '" & Funções.FixString(str) & "' "
            FiltroApagar("E") &= If(FiltroApagar("E") = "", "AND (", "OR ") & "CodCliNte = '" & Funções.FixString(str) & "' "
        Next
        ' Coluna gives the grouping column for each level. The product level has none, so it gets
        ' one count per month and work-type pair, with an empty entity code.
        Dim Coluna As New Dictionary(Of String, String) From {{"P", ""}, {"S", "Calibra.CodSistem"}, {"O", "Calibra.CodObjeto"}, {"C", "Calibra.CodCenCst"}, {"E", "Calibra.CodCliNte"}}

        For Each Ano As Integer In listAnos
            ' Records are rebuilt for each year, so no count carries over from one year to the
            ' next.
            listIndicadores.Clear()

            ' Terminated orders, then orders not carried out, for each entity type.
            For Each Estado As String In {"TM", "NR"}
                Dim Campo As String = If(Estado = "TM", "Calibra.DatFimClb", "Calibra.DatNaoRel")
                ' Base selects the first four codes of Indicadores for terminated orders and the
                ' last four for orders not carried out.
                Dim Base As Integer = If(Estado = "TM", 0, 4)
                For Each Nivel As String In {"P", "S", "O", "C", "E"}
                    ' Types other than the product are counted only for the families asked for.
                    If Nivel <> "P" AndAlso Filtro(Nivel) = "" Then Continue For
                    ' The LEFT JOINs keep orders with no work type or no object. The Objectos join
                    ' is needed by the O filter's CodObjLng test. The date range runs from 1
                    ' January 00:00 to 31 December 23:59:59 inclusive.
                    str1 = "SELECT " & If(Nivel <> "P", Coluna(Nivel) & " AS CodEntidade, ", "") & "MONTH(" & Campo & ") AS Mes, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, " &
                                "COUNT(Calibra.CodOrdClb) AS Total " &
                           "FROM ((Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                           "WHERE " & If(Estado = "TM", "(Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'HI')", "Calibra.StaOrdClb = 'NR'") & " " &
                           "AND " & Campo & " >= " & Funções.FData(New DateTime(Ano, 1, 1)) & " AND " & Campo & " <= " & Funções.FData(New DateTime(Ano, 12, 31, 23, 59, 59)) & " " &
                           If(Nivel <> "P", Filtro(Nivel) & ") ", "") &
                           "GROUP BY " & If(Nivel <> "P", Coluna(Nivel) & ", ", "") & "MONTH(" & Campo & "), TipTrabalho.FlgPlando, TipTrabalho.FlgSistem"
                    Using dsOT As DataSet = Funções.BDSelect(str1)
                        Try
                            ' Tables.Count is an integer here, so any non-zero count passes the
                            ' test.
                            If dsOT.Tables.Count Then
                                For Each row As DataRow In dsOT.Tables.Item(0).Rows
                                    ' Once a cancel is pending, every remaining row is skipped
                                    ' rather than counted.
                                    If BWIndOT.CancellationPending Then
                                        e.Cancel = True
                                        Continue For
                                    End If
                                    Dim dblTotal As Double = If(row.IsNull("Total"), 0, row("Total"))
                                    Dim Planeado As Boolean = Not row.IsNull("FlgPlando") AndAlso CBool(row("FlgPlando"))
                                    Dim Sistematico As Boolean = Not row.IsNull("FlgSistem") AndAlso CBool(row("FlgSistem"))
                                    ' The same split as the cost indicators: planned and systematic,
                                    ' planned only, and the rest (also orders with no work type).
                                    Dim CodTipo As String = Indicadores(Base + If(Planeado And Sistematico, 1, If(Planeado, 2, 3)))
                                    Dim strCodEntidade As String = If(Nivel <> "P" AndAlso Not row.IsNull("CodEntidade"), CStr(row("CodEntidade")), "")
                                    ' Rows with a zero count are dropped, and so are non-product
                                    ' rows whose entity column is null or empty.
                                    If dblTotal = 0 OrElse (Nivel <> "P" AndAlso strCodEntidade = "") Then Continue For
                                    ' Credits the row's own entity and then every ancestor.
                                    Do
                                        ' Each pass credits two records: the overall code (NOT or
                                        ' NOTR) and the work-type code. Records are found by
                                        ' level, entity and code, and created when the lookup
                                        ' gives Nothing.
                                        For Each CodIndicador As String In {Indicadores(Base), CodTipo}
                                            Dim ind As RegIndicador = ProcurarIndicador(listIndicadores, Nivel, strCodEntidade, CodIndicador)
                                            If ind Is Nothing Then
                                                ind = New RegIndicador() With {
                                                    .CodTipEntidade = Nivel,
                                                    .CodEntidade = strCodEntidade,
                                                    .CodIndicador = CodIndicador,
                                                    .CodNamInd = CodIndicador,
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                listIndicadores.Add(ind)
                                            End If
                                            ' Example: a row for system "A.B", month 3, total 2,
                                            ' planned and systematic, hands March and 2 to the NOT
                                            ' and NOTP records of "A.B". The next pass does the
                                            ' same for the parent the lookup returns.
                                            ActualizarIndicador(ind, row("Mes"), dblTotal)
                                        Next
                                        ' Product and client levels have no parent walk, so the
                                        ' Case Else ends the loop after a single pass.
                                        Select Case Nivel
                                            Case "S" : strCodEntidade = ProcurarPaiSistema(dsSistemas, strCodEntidade)
                                            Case "O" : strCodEntidade = ProcurarPaiObjecto(dsObjecto, strCodEntidade)
                                            Case "C" : strCodEntidade = ProcurarPaiCentroCusto(dsCenCst, strCodEntidade)
                                            Case Else : strCodEntidade = ""
                                        End Select
                                    Loop While strCodEntidade <> ""
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                        ' The dataset is cleared before Using disposes it at End Using.
                        dsOT.Clear()
                    End Using
                Next
            Next

            ' The check comes after counting but before the delete. A year cancelled here keeps
            ' its stored rows, while years already finished keep their new rows.
            If BWIndOT.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            ' The families recounted lose their stored rows first, so a count that fell to zero
            ' leaves no stale row.
            For Each Nivel As String In {"P", "S", "O", "C", "E"}
                If Nivel <> "P" AndAlso FiltroApagar(Nivel) = "" Then Continue For
                ' Only the eight codes in Indicadores are deleted, so other indicators stored for
                ' the same entities and year stay. At the product level, every product row of that
                ' year with these codes is removed.
                Funções.BDDelete("DELETE FROM Indicadores WHERE AnoIndCal = " & Ano & " AND CodTipEnt = '" & Nivel & "' " &
                                 If(Nivel <> "P", FiltroApagar(Nivel) & ") ", "") &
                                 "AND CodTipInd IN ('" & String.Join("', '", Indicadores) & "')")
            Next

            ' Totals are the sum of the months; records with nothing to show are not written.
            Dim tabela As DataTable = CriarTabelaIndicadores()
            For Each indreg As RegIndicador In listIndicadores
                If BWIndOT.CancellationPending Then
                    e.Cancel = True
                    Continue For
                End If
                indreg.TotIndCal = indreg.JanIndCal + indreg.FevIndCal + indreg.MarIndCal + indreg.AbrIndCal + indreg.MaiIndCal + indreg.JunIndCal + indreg.JulIndCal + indreg.AgoIndCal + indreg.SetIndCal + indreg.OutIndCal + indreg.NovIndCal + indreg.DezIndCal
                indreg.TotIndCalLoc = indreg.JanIndCalLoc + indreg.FevIndCalLoc + indreg.MarIndCalLoc + indreg.AbrIndCalLoc + indreg.MaiIndCalLoc + indreg.JunIndCalLoc + indreg.JulIndCalLoc + indreg.AgoIndCalLoc + indreg.SetIndCalLoc + indreg.OutIndCalLoc + indreg.NovIndCalLoc + indreg.DezIndCalLoc
                If indreg.TotIndCal = 0 And indreg.TotIndCalLoc = 0 Then Continue For
                Dim row As DataRow = tabela.NewRow
                row("CodTipEnt") = indreg.CodTipEntidade
                ' Only the code column matching the record's entity type is filled, and the others
                ' get empty strings. Product records leave all four empty.
                row("CodSistem") = If(indreg.CodTipEntidade = "S", indreg.CodEntidade, "")
                row("CodObjeto") = If(indreg.CodTipEntidade = "O", indreg.CodEntidade, "")
                row("CodCenCst") = If(indreg.CodTipEntidade = "C", indreg.CodEntidade, "")
                row("CodCliNte") = If(indreg.CodTipEntidade = "E", indreg.CodEntidade, "")
                ' Work-order indicators carry no maintenance type or work type, so both columns
                ' are written as empty strings.
                row("CodTipMan") = ""
                row("CodTipTrb") = ""
                row("CodTipInd") = indreg.CodIndicador
                row("CodNamInd") = indreg.CodNamInd
                row("AnoIndCal") = Ano
                row("JanIndCal") = indreg.JanIndCal : row("JanIndCalLoc") = indreg.JanIndCalLoc
                row("FevIndCal") = indreg.FevIndCal : row("FevIndCalLoc") = indreg.FevIndCalLoc
                row("MarIndCal") = indreg.MarIndCal : row("MarIndCalLoc") = indreg.MarIndCalLoc
                row("AbrIndCal") = indreg.AbrIndCal : row("AbrIndCalLoc") = indreg.AbrIndCalLoc
                row("MaiIndCal") = indreg.MaiIndCal : row("MaiIndCalLoc") = indreg.MaiIndCalLoc
                row("JunIndCal") = indreg.JunIndCal : row("JunIndCalLoc") = indreg.JunIndCalLoc
                row("JulIndCal") = indreg.JulIndCal : row("JulIndCalLoc") = indreg.JulIndCalLoc
                row("AgoIndCal") = indreg.AgoIndCal : row("AgoIndCalLoc") = indreg.AgoIndCalLoc
                row("SetIndCal") = indreg.SetIndCal : row("SetIndCalLoc") = indreg.SetIndCalLoc
                row("OutIndCal") = indreg.OutIndCal : row("OutIndCalLoc") = indreg.OutIndCalLoc
                row("NovIndCal") = indreg.NovIndCal : row("NovIndCalLoc") = indreg.NovIndCalLoc
                row("DezIndCal") = indreg.DezIndCal : row("DezIndCalLoc") = indreg.DezIndCalLoc
                row("TotIndCal") = indreg.TotIndCal
                row("TotIndCalLoc") = indreg.TotIndCalLoc
                row("UndTipInd") = indreg.UndTipInd
                tabela.Rows.Add(row)
            Next

            ' Only "JET" and "SQL" are handled. For any other engine value, the year's rows are
            ' deleted but none are written.
            If Propriedades.MotorBD = "JET" Then
                ' One insert per record, with the columns of the table.
                Dim Param(tabela.Columns.Count - 1) As Functions.Param
                For Each linha As DataRow In tabela.Rows
                    For i As Integer = 0 To tabela.Columns.Count - 1
                        Param(i).Campo = tabela.Columns(i).ColumnName
                        ' String columns are sent as String, and every other column is sent as
                        ' Double.
                        Param(i).Tipo = If(tabela.Columns(i).DataType Is GetType(String), System.Data.DbType.String, System.Data.DbType.Double)
                        Param(i).Valor = linha(i)
                    Next
                    Funções.BDInserir("Indicadores", Param)
                Next
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' One bulk write per year, the columns mapped by name.
                Dim BulkInsert As New SqlClient.SqlBulkCopy(Propriedades.Conexão)
                ' Mapping by name means the column order of CriarTabelaIndicadores need not match
                ' the order in the database table.
                For Each Col As DataColumn In tabela.Columns
                    BulkInsert.ColumnMappings.Add(Col.ColumnName, Col.ColumnName)
                Next
                Try
                    BulkInsert.DestinationTableName = "Indicadores"
                    BulkInsert.WriteToServer(tabela)
                Catch ex As Exception
                    ' A failed bulk write is rethrown out of DoWork after Finally closes the
                    ' copier, so later years are not processed.
                    Throw
                Finally
                    BulkInsert.Close()
                End Try
            End If
            ' The rows are discarded once written, since a new table is created for each year.
            tabela.Clear()
        Next

        ' A cancelled run puts its inputs back in the queue, so the next run recalculates them.
        If e.Cancel Then InputIndOTS.AddRange(listOTs)

        ' Clearing the three hierarchy datasets releases their rows once every year is done.
        dsSistemas.Clear()
        dsObjecto.Clear()
        dsCenCst.Clear()
    End Sub

    Private Sub BWIndOT_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWIndOT.RunWorkerCompleted
        ' The tag is cleared only when this worker still owns the bar.
        If PBIndicadores.Tag = "BWIndOT" Then PBIndicadores.Tag = ""
        ' The dialog is closed with OK only when none of the other four indicator workers is still
        ' busy. If another is busy, its own completion handler is left to close the window.
        If BWCalcTempos.IsBusy = False And BWIndCustos.IsBusy = False And BWIndIndisponibilidades.IsBusy = False And BWIndPT.IsBusy = False Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
