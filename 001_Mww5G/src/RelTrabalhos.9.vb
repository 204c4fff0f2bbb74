' Counts the rows of PTs for one report run and stores the totals in RelPTs. CarregarPedidos first
' removes the previous run's rows. It then builds one grouped COUNT query: the Ordem argument
' picks the grouping column, and the form's date range, filter controls and the logged-in user's
' entity and system limits form the WHERE clause. The returned rows are folded into one NroPedidos
' accumulator per distinct key, split by StaPedTrb letter or by GraSatPed value, and can then be
' merged by a chosen system or cost-center level. The final list is written under a new
' CodIntRelPedidos code, while FiltroRel collects a readable description of the filters used.
Imports System.Drawing.Printing
Imports ObsaRen
Imports WinCtrl
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class RelTrabalhos
    Inherits Form

    ''' <summary>
    ''' Ordem must be one of the nine strings tested further down; any other value leaves the select
    ''' list and grouping tail empty. CodIntRelPedidos and FiltroRel are form-level state shared
    ''' with the code that shows the report, so this method must finish before that code reads
    ''' RelPTs or FiltroRel.
    ''' </summary>
    Sub CarregarPedidos(Ordem As String)

        ' Holds the GROUP BY / ORDER BY tail, which is appended last to the statement.
        Dim CondSistema As String = String.Empty
        ' Starts as the select list and ends up holding the whole SQL statement.
        Dim Coluna1 As String = String.Empty
        ' Accumulates the WHERE clause; every fragment ends with a space so the next "AND ..." can
        ' be appended directly.
        Dim Coluna2 As String = String.Empty
        ' One accumulator per distinct grouping key, filled from the query rows.
        Dim NroPedidos As New List(Of NroPedidos)
        ' The list actually written to RelPTs: either merged by level or the same objects as
        ' NroPedidos.
        Dim NroPedidosConsolidados As New List(Of NroPedidos)

        ' Deletes the rows that an earlier call stored under the previous code; the value -1 skips
        ' this, so nothing is deleted when no earlier code is set.
        If CodIntRelPedidos <> -1 Then
            BDDelete("DELETE FROM RelPTs WHERE UltRegTrb = " & CodIntRelPedidos)
        End If

        ' Reset so the description only reflects the filters applied in this call.
        FiltroRel = ""

        ' The new code is taken after the delete; every row inserted below carries it in
        ' UltRegTrb, which is how the next call finds and deletes them.
        CodIntRelPedidos = CalcularCódigoRelPedidos()

        ' Date window on DatNcsPed with both bounds inclusive; the end date passes through
        ' DiaCompleto before being formatted by FData.
        Coluna2 = "WHERE (PTs.DatNcsPed >= " & FData(DataInicio.DateValue) & " AND " & " PTs.DatNcsPed <= " & FData(DiaCompleto(DataFim.DateValue)) & ") "

        ' First line of the filter description, built from localized labels and the two dates.
        FiltroRel = LoadString("F0023") & " " & DataInicio.DateValue & " " & LoadString("F0025") & " " & DataFim.DateValue

        ' The object restriction applies only when the checkbox is ticked, and only through the
        ' first of the two conditions that is non-empty.
        If CBListaObjectos.Checked Then
            ' The stored condition is reused from its "FROM" onward as a subquery selecting
            ' Objectos.CodObjeto, so it must contain "FROM"; otherwise IndexOf returns -1 and
            ' Substring throws. Rows with no object are excluded here, because IN never matches
            ' NULL.
            If Principal.CondiçãoObjecto <> "" Then
                Coluna2 = Coluna2 & "AND PTs.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                FiltroRel = FiltroRel & Environment.NewLine & Principal.FObjecto
            ElseIf CondObjecto() <> "" Then
                ' Unlike the branch above, this list also keeps rows whose CodObjeto is NULL or
                ' empty. FiltroRel gets no extra line in this case.
                Coluna2 = Coluna2 & "AND (PTs.CodObjeto IN (" & CondObjecto() & ") OR PTs.CodObjeto IS NULL OR PTs.CodObjeto = '') "
            End If
        End If

        ' The Tag holds the selected code and the Text holds its label. A row matches on the exact
        ' code or on the LIKE pattern that ToChildTree builds from the code followed by ".", e.g.
        ' Tag "01" gives CodSistem = '01' OR CodSistem LIKE the pattern made from "01.".
        If Not String.IsNullOrEmpty(CodSistema.Tag) Then
            Coluna2 = Coluna2 & "AND (PTs.CodSistem = '" & FixString(CodSistema.Tag) & "' OR PTs.CodSistem LIKE '" & ToChildTree(FixString(CodSistema.Tag & ".")) & "') "
            FiltroRel &= Environment.NewLine & LoadString("F0626") & " " & CodSistema.Text
        End If

        ' CenCusto.Tag decides how CodCenCusto's code is read: as an internal cost center
        ' (FlgTipEnt 'I', exact code or child pattern) or as a client (FlgTipEnt 'E', exact code
        ' only). Any other Tag adds no condition even when a code is selected.
        If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
            If CenCusto.Tag = "CenCusto" Then
                Coluna2 = Coluna2 & "AND PTs.FlgTipEnt = 'I' AND (PTs.CodCenCst = '" & FixString(CodCenCusto.Tag) & "' OR PTs.CodCenCst LIKE '" & ToChildTree(FixString(CodCenCusto.Tag & ".")) & "') "
                FiltroRel &= Environment.NewLine & LoadString("F0062") & " " & CodCenCusto.Text
            ElseIf CenCusto.Tag = "Cliente" Then
                Coluna2 = Coluna2 & "AND PTs.FlgTipEnt = 'E' AND (PTs.CodCliNte = '" & FixString(CodCenCusto.Tag) & "') "
                FiltroRel &= Environment.NewLine & LoadString("F0063") & " " & CodCenCusto.Text
            End If
        End If

        ' Besides the code and child-pattern match, this limits rows to FlgTipSol = 'I'.
        If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then
            Coluna2 = Coluna2 & "AND PTs.FlgTipSol = 'I' AND (PTs.CodEspCld = '" & FixString(CodEspecialidade.Tag) & "' OR PTs.CodEspCld LIKE '" & ToChildTree(FixString(CodEspecialidade.Tag & ".")) & "') "
            FiltroRel &= Environment.NewLine & LoadString("F0654") & " " & CodEspecialidade.Text
        End If

        ' Tests a column of Objectos, which is reachable only through the LEFT JOIN added when the
        ' statement is assembled; PTs rows with no matching object have a NULL type and therefore
        ' fail this test.
        If Not String.IsNullOrEmpty(CodTipoObjecto.Tag) Then
            Coluna2 = Coluna2 & "AND Objectos.CodTipObj = '" & FixString(CodTipoObjecto.Tag) & "' "
            FiltroRel &= Environment.NewLine & LoadString("F0627") & " " & CodTipoObjecto.Text
        End If

        ' Each branch groups by its key column plus StaPedTrb and drops rows whose key is NULL or
        ' empty, so each query row is one (key, status, count) triple.
        If Ordem = "CodFunCnr" Then
            Coluna1 = "SELECT PTs.CodFunCnr, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND NOT PTs.CodFunCnr IS NULL AND PTs.CodFunCnr <> '' "
            CondSistema = "GROUP BY PTs.CodFunCnr, PTs.StaPedTrb ORDER BY PTs.CodFunCnr, PTs.StaPedTrb"
        ElseIf Ordem = "PriPedTrb" Then
            Coluna1 = "SELECT PTs.PriPedTrb, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS Total "
            ' Only NULL is excluded here; no empty-string test is applied to this key.
            Coluna2 = Coluna2 & "AND NOT PTs.PriPedTrb IS NULL "
            CondSistema = "GROUP BY PTs.PriPedTrb, PTs.StaPedTrb ORDER BY PTs.PriPedTrb, PTs.StaPedTrb"
        ElseIf Ordem = "CodObjeto" Then
            Coluna1 = "SELECT PTs.CodObjeto, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND NOT PTs.CodObjeto IS NULL AND PTs.CodObjeto <> '' "
            CondSistema = "GROUP BY PTs.CodObjeto, PTs.StaPedTrb ORDER BY PTs.CodObjeto, PTs.StaPedTrb"
        ElseIf Ordem = "CodSistem" Then
            Coluna1 = "SELECT PTs.CodSistem, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND NOT PTs.CodSistem IS NULL AND PTs.CodSistem <> '' "
            CondSistema = "GROUP BY PTs.CodSistem, PTs.StaPedTrb ORDER BY PTs.CodSistem, PTs.StaPedTrb"
        ElseIf Ordem = "CodCenCst" Then
            Coluna1 = "SELECT PTs.CodCenCst, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS Total "
            ' Cost-center grouping also restricts to FlgTipEnt 'I', and client grouping to 'E', so
            ' the two groupings never count the same row.
            Coluna2 = Coluna2 & "AND PTS.FlgTipEnt = 'I'  AND NOT PTs.CodCenCst IS NULL AND PTs.CodCenCst <> '' "
            CondSistema = "GROUP BY PTs.CodCenCst, PTs.StaPedTrb ORDER BY PTs.CodCenCst, PTs.StaPedTrb"
        ElseIf Ordem = "CodCliNte" Then
            Coluna1 = "SELECT PTs.CodCliNte, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND PTS.FlgTipEnt = 'E' AND NOT PTs.CodCliNte IS NULL AND PTs.CodCliNte <> '' "
            CondSistema = "GROUP BY PTs.CodCliNte, PTs.StaPedTrb ORDER BY PTs.CodCliNte, PTs.StaPedTrb"
        ElseIf Ordem = "GraSatSis" Then
            Coluna1 = "SELECT PTs.CodSistem, PTs.GraSatPed, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND NOT PTs.CodSistem IS NULL AND PTs.CodSistem <> '' AND (PTs.StaPedTrb = 'T' OR PTs.StaPedTrb = 'H') "
            CondSistema = "GROUP BY PTs.CodSistem, PTs.GraSatPed ORDER BY PTs.CodSistem, PTs.GraSatPed"
        ElseIf Ordem = "GraSatCen" Then
            Coluna1 = "SELECT PTs.CodCenCst, PTs.GraSatPed, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND PTS.FlgTipEnt = 'I' AND NOT PTs.CodCenCst IS NULL AND PTs.CodCenCst <> '' AND (PTs.StaPedTrb = 'T' OR PTs.StaPedTrb = 'H') "
            CondSistema = "GROUP BY PTs.CodCenCst, PTs.GraSatPed ORDER BY PTs.CodCenCst, PTs.GraSatPed"
        ElseIf Ordem = "GraSatCli" Then
            Coluna1 = "SELECT PTs.CodCliNte, PTs.GraSatPed, COUNT(PTs.NroPedTrb) AS Total "
            Coluna2 = Coluna2 & "AND PTs.FlgTipEnt = 'E' AND NOT PTs.CodCliNte IS NULL AND PTs.CodCliNte <> '' AND (PTs.StaPedTrb = 'T' OR PTs.StaPedTrb = 'H') "
            CondSistema = "GROUP BY PTs.CodCliNte, PTs.GraSatPed ORDER BY PTs.CodCliNte, PTs.GraSatPed"
        End If

        ' The login entity takes precedence. When it carries a cost-center or client code, rows
        ' are limited to that entity and the user's entity list is ignored. This is ANDed with the
        ' form filters, so a form filter naming a different entity returns no rows.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Coluna2 &= "AND PTs.FlgTipEnt = 'I' AND (PTs.CodCenCst = '" & FixString(Principal.LoginEntidade.CodeText) & "' OR PTs.CodCenCSt LIKE '" & ToChildTree(FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Coluna2 = Coluna2 & "AND PTs.FlgTipEnt = 'E' AND PTs.CodCliNte = '" & FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Coluna2 = Coluna2 & "AND PTs.FlgTipEnt = 'I' AND PTs.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Coluna2 = Coluna2 & "AND PTs.FlgTipEnt = 'E' AND PTs.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Coluna2 = Coluna2 & "AND (PTs.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR PTs.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If

        ' When the user has system assignments, only their systems are kept, but rows with no
        ' system (NULL or empty) still pass.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Coluna2 &= "AND (PTs.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR PTs.CodSistem IS NULL OR PTs.CodSistem = '') "
        End If

        ' Final statement: select list, FROM with the join, WHERE, then the grouping tail. For
        ' Ordem "CodSistem" it reads "SELECT PTs.CodSistem, PTs.StaPedTrb, COUNT(PTs.NroPedTrb) AS
        ' Total FROM (PTs LEFT JOIN Objectos ...) WHERE (...) AND ... GROUP BY PTs.CodSistem,
        ' PTs.StaPedTrb ORDER BY ...".
        Coluna1 = Coluna1 & "FROM (PTs LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) " & Coluna2 & CondSistema

        Using TblPTs As DataSet = BDSelect(Coluna1)
            ' With no table returned, no accumulators are built and nothing is written below, but
            ' the old rows are already deleted and the new code assigned.
            If TblPTs.Tables.Count <> 0 Then
                ' An exception inside the loop ends it without any message. Accumulators built up
                ' to that row are kept and still written below.
                Try
                    For Each RwPTs In TblPTs.Tables(0).Rows

                        ' The nested Ordem tests find or create the accumulator for this row's
                        ' key. When the key is NULL or empty it stays Nothing and the row is
                        ' skipped. Only the key property that matches Ordem is set; the others
                        ' keep their defaults.
                        Dim PedidosConsolidado As NroPedidos = Nothing

                        If Ordem = "CodFunCnr" Then
                            If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("CodFunCnr") Then
                                If DirectCast(RwPTs, System.Data.DataRow)("CodFunCnr") <> "" Then
                                    ' Lookup is a linear search over the list, comparing the row
                                    ' value with each stored key. For example, rows (F1,'P',3) and
                                    ' (F1,'T',2) both reach the same object, which ends with
                                    ' StaPendentes 3 and StaAtendidos 2.
                                    PedidosConsolidado = NroPedidos.FirstOrDefault(Function(X) X.CodFunCnr = DirectCast(RwPTs, System.Data.DataRow)("CodFunCnr"))
                                    If PedidosConsolidado Is Nothing Then
                                        PedidosConsolidado = New NroPedidos With {.CodFunCnr = DirectCast(RwPTs, System.Data.DataRow)("CodFunCnr")}
                                        NroPedidos.Add(PedidosConsolidado)
                                    End If
                                End If
                            End If
                        Else
                            If Ordem = "PriPedTrb" Then
                                If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("PriPedTrb") Then
                                    ' No empty-string test here, matching the query, which only
                                    ' excludes NULL for this key.
                                    PedidosConsolidado = NroPedidos.FirstOrDefault(Function(X) X.PriPedTrb = DirectCast(RwPTs, System.Data.DataRow)("PriPedTrb"))
                                    If PedidosConsolidado Is Nothing Then
                                        PedidosConsolidado = New NroPedidos With {.PriPedTrb = DirectCast(RwPTs, System.Data.DataRow)("PriPedTrb")}
                                        NroPedidos.Add(PedidosConsolidado)
                                    End If
                                End If
                            Else
                                If Ordem = "CodObjeto" Then
                                    If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("CodObjeto") Then
                                        If DirectCast(RwPTs, System.Data.DataRow)("CodObjeto") <> "" Then
                                            PedidosConsolidado = NroPedidos.FirstOrDefault(Function(X) X.CodObjecto = DirectCast(RwPTs, System.Data.DataRow)("CodObjeto"))
                                            If PedidosConsolidado Is Nothing Then
                                                PedidosConsolidado = New NroPedidos With {.CodObjecto = DirectCast(RwPTs, System.Data.DataRow)("CodObjeto")}
                                                NroPedidos.Add(PedidosConsolidado)
                                            End If
                                        End If
                                    End If
                                Else
                                    ' GraSatSis shares the CodSistem key path; GraSatCen and
                                    ' GraSatCli below share the cost-center and client paths the
                                    ' same way.
                                    If Ordem = "CodSistem" Or Ordem = "GraSatSis" Then
                                        If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("CodSistem") Then
                                            If DirectCast(RwPTs, System.Data.DataRow)("CodSistem") <> "" Then
                                                PedidosConsolidado = NroPedidos.FirstOrDefault(Function(X) X.CodSistem = DirectCast(RwPTs, System.Data.DataRow)("CodSistem"))
                                                If PedidosConsolidado Is Nothing Then
                                                    PedidosConsolidado = New NroPedidos With {.CodSistem = DirectCast(RwPTs, System.Data.DataRow)("CodSistem")}
                                                    NroPedidos.Add(PedidosConsolidado)
                                                End If
                                            End If
                                        End If
                                    Else
                                        If Ordem = "CodCenCst" Or Ordem = "GraSatCen" Then
                                            If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("CodCenCst") Then
                                                If DirectCast(RwPTs, System.Data.DataRow)("CodCenCst") <> "" Then
                                                    PedidosConsolidado = NroPedidos.FirstOrDefault(Function(X) X.CodCenCst = DirectCast(RwPTs, System.Data.DataRow)("CodCenCst"))
                                                    If PedidosConsolidado Is Nothing Then
                                                        PedidosConsolidado = New NroPedidos With {.CodCenCst = DirectCast(RwPTs, System.Data.DataRow)("CodCenCst")}
                                                        NroPedidos.Add(PedidosConsolidado)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If Ordem = "CodCliNte" Or Ordem = "GraSatCli" Then
                                                If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("CodCliNte") Then
                                                    If DirectCast(RwPTs, System.Data.DataRow)("CodCliNte") <> "" Then
                                                        PedidosConsolidado = NroPedidos.FirstOrDefault(Function(X) X.CodCliente = DirectCast(RwPTs, System.Data.DataRow)("CodCliNte"))
                                                        If PedidosConsolidado Is Nothing Then
                                                            PedidosConsolidado = New NroPedidos With {.CodCliente = DirectCast(RwPTs, System.Data.DataRow)("CodCliNte")}
                                                            NroPedidos.Add(PedidosConsolidado)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If PedidosConsolidado IsNot Nothing Then

                            ' Status letters are compared after ToUpper, so 'p' counts as 'P'. A
                            ' NULL status or any letter other than P, O, A, N, E, T or H adds
                            ' nothing, and a NULL Total adds 0.
                            If Ordem = "CodFunCnr" Or Ordem = "PriPedTrb" Or Ordem = "CodObjeto" Or Ordem = "CodSistem" Or Ordem = "CodCenCst" Or Ordem = "CodCliNte" Then

                                If Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "P" Then
                                    PedidosConsolidado.StaPendentes += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "O" Then
                                    PedidosConsolidado.StaOrcamentados += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "A" Then
                                    PedidosConsolidado.StaAprovados += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "N" Then
                                    PedidosConsolidado.StaRejeitados += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "E" Then
                                    PedidosConsolidado.StaAtendimento += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "T" Then
                                    PedidosConsolidado.StaAtendidos += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("StaPedTrb") AndAlso DirectCast(RwPTs, System.Data.DataRow)("StaPedTrb").ToString.ToUpper = "H" Then
                                    PedidosConsolidado.StaConcluidos += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                End If

                            ElseIf Ordem = "GraSatSis" Or Ordem = "GraSatCen" Or Ordem = "GraSatCli" Then

                                ' Satisfaction rows go to GraSatisf01 through GraSatisf04 for
                                ' values 1 to 4; NULL, 0 and any other value all go to
                                ' GraSatisf00. For example, value 2 with Total 5 adds 5 to
                                ' GraSatisf02, and value 7 with Total 1 adds 1 to GraSatisf00. A
                                ' value CInt cannot convert throws and ends the loop through the
                                ' Catch.
                                If DirectCast(RwPTs, System.Data.DataRow).IsNull("GraSatPed") Then
                                    PedidosConsolidado.GraSatisf00 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("GraSatPed") AndAlso CInt(DirectCast(RwPTs, System.Data.DataRow)("GraSatPed")) = 0 Then
                                    PedidosConsolidado.GraSatisf00 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("GraSatPed") AndAlso CInt(DirectCast(RwPTs, System.Data.DataRow)("GraSatPed")) = 1 Then
                                    PedidosConsolidado.GraSatisf01 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("GraSatPed") AndAlso CInt(DirectCast(RwPTs, System.Data.DataRow)("GraSatPed")) = 2 Then
                                    PedidosConsolidado.GraSatisf02 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("GraSatPed") AndAlso CInt(DirectCast(RwPTs, System.Data.DataRow)("GraSatPed")) = 3 Then
                                    PedidosConsolidado.GraSatisf03 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                ElseIf Not DirectCast(RwPTs, System.Data.DataRow).IsNull("GraSatPed") AndAlso CInt(DirectCast(RwPTs, System.Data.DataRow)("GraSatPed")) = 4 Then
                                    PedidosConsolidado.GraSatisf04 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                Else
                                    PedidosConsolidado.GraSatisf00 += If(Not DirectCast(RwPTs, System.Data.DataRow).IsNull("Total"), DirectCast(RwPTs, System.Data.DataRow)("Total"), 0)
                                End If

                            End If

                        End If

                    Next
                Catch Ex As Exception

                End Try
            End If

            ' Releases the rows before the Using block disposes the DataSet.
            TblPTs.Clear()

        End Using

        ' Merging by level runs only when the level combo is not on its first item. Its Text must
        ' convert to an integer through CInt. CarregarSistemas is called once before the loop that
        ' asks CarregarSistema for each code's target at that level.
        If (Ordem = "CodSistem" Or Ordem = "GraSatSis") And CBNVSistemas.SelectedIndex <> 0 Then

            Dim PesqSistema As String

            CarregarSistemas()

            ' ToList with OrderBy iterates over a sorted snapshot, so merged objects are created,
            ' and later written, in ascending order of the first code that reaches each target.
            For Each NroPedido In NroPedidos.ToList.OrderBy(Function(X) X.CodSistem)

                PesqSistema = CarregarSistema(NroPedido.CodSistem, CInt(CBNVSistemas.Text))

                ' An empty result drops that code's counts from the report entirely.
                If Not String.IsNullOrEmpty(PesqSistema) Then

                    Dim PedidosConsolidado As New NroPedidos

                    ' If two codes both return the same target T, the first creates an object
                    ' keyed T and the second adds its counts into it.
                    PedidosConsolidado = NroPedidosConsolidados.FirstOrDefault(Function(X) X.CodSistem = PesqSistema)
                    If PedidosConsolidado Is Nothing Then
                        PedidosConsolidado = New NroPedidos With {.CodSistem = PesqSistema}
                        NroPedidosConsolidados.Add(PedidosConsolidado)
                    End If

                    ' All twelve counters are summed whatever Ordem is; the ones that do not apply
                    ' to this grouping are zero on every accumulator.
                    PedidosConsolidado.StaAprovados += NroPedido.StaAprovados
                    PedidosConsolidado.StaAtendidos += NroPedido.StaAtendidos
                    PedidosConsolidado.StaAtendimento += NroPedido.StaAtendimento
                    PedidosConsolidado.StaConcluidos += NroPedido.StaConcluidos
                    PedidosConsolidado.StaOrcamentados += NroPedido.StaOrcamentados
                    PedidosConsolidado.StaPendentes += NroPedido.StaPendentes
                    PedidosConsolidado.StaRejeitados += NroPedido.StaRejeitados

                    PedidosConsolidado.GraSatisf00 += NroPedido.GraSatisf00
                    PedidosConsolidado.GraSatisf01 += NroPedido.GraSatisf01
                    PedidosConsolidado.GraSatisf02 += NroPedido.GraSatisf02
                    PedidosConsolidado.GraSatisf03 += NroPedido.GraSatisf03
                    PedidosConsolidado.GraSatisf04 += NroPedido.GraSatisf04

                End If

            Next

        ElseIf (Ordem = "CodCenCst" Or Ordem = "GraSatCen") And CBNVCenCusto.SelectedIndex <> 0 Then

            ' Same merging as for systems, driven by the cost-center level combo and
            ' CarregarCentroCusto.
            Dim PesqCenCusto As String

            CarregarCentrosCusto()

            For Each NroPedido In NroPedidos.ToList.OrderBy(Function(X) X.CodCenCst)

                PesqCenCusto = CarregarCentroCusto(NroPedido.CodCenCst, CInt(CBNVCenCusto.Text))

                If Not String.IsNullOrEmpty(PesqCenCusto) Then

                    Dim PedidosConsolidado As New NroPedidos

                    PedidosConsolidado = NroPedidosConsolidados.FirstOrDefault(Function(X) X.CodCenCst = PesqCenCusto)
                    If PedidosConsolidado Is Nothing Then
                        PedidosConsolidado = New NroPedidos With {.CodCenCst = PesqCenCusto}
                        NroPedidosConsolidados.Add(PedidosConsolidado)
                    End If

                    PedidosConsolidado.StaAprovados += NroPedido.StaAprovados
                    PedidosConsolidado.StaAtendidos += NroPedido.StaAtendidos
                    PedidosConsolidado.StaAtendimento += NroPedido.StaAtendimento
                    PedidosConsolidado.StaConcluidos += NroPedido.StaConcluidos
                    PedidosConsolidado.StaOrcamentados += NroPedido.StaOrcamentados
                    PedidosConsolidado.StaPendentes += NroPedido.StaPendentes
                    PedidosConsolidado.StaRejeitados += NroPedido.StaRejeitados

                    PedidosConsolidado.GraSatisf00 += NroPedido.GraSatisf00
                    PedidosConsolidado.GraSatisf01 += NroPedido.GraSatisf01
                    PedidosConsolidado.GraSatisf02 += NroPedido.GraSatisf02
                    PedidosConsolidado.GraSatisf03 += NroPedido.GraSatisf03
                    PedidosConsolidado.GraSatisf04 += NroPedido.GraSatisf04

                End If

            Next

        Else

            ' No merging: the same accumulator objects are written as they are.
            NroPedidosConsolidados.AddRange(NroPedidos)

        End If

        ' MotorBD picks the write path; a value other than "JET" or "SQL" writes nothing to
        ' RelPTs.
        If MotorBD = "JET" Then

            ' Nineteen parameters, indexed 0 to 18. Entry 0 keeps the run code for every insert,
            ' while entries 1 to 18 are overwritten for each accumulator before each BDInserir
            ' call.
            Dim ParamRel(18) As Functions.Param
            ParamRel(00).Campo = "UltRegTrb" : ParamRel(00).Tipo = DbType.Double : ParamRel(00).Valor = CodIntRelPedidos
            ParamRel(01).Campo = "CodFunCnr" : ParamRel(01).Tipo = DbType.String
            ParamRel(02).Campo = "PriPedTrb" : ParamRel(02).Tipo = DbType.Double
            ParamRel(03).Campo = "CodObjeto" : ParamRel(03).Tipo = DbType.String
            ParamRel(04).Campo = "CodSistem" : ParamRel(04).Tipo = DbType.String
            ParamRel(05).Campo = "CodCenCst" : ParamRel(05).Tipo = DbType.String
            ParamRel(06).Campo = "CodCliNte" : ParamRel(06).Tipo = DbType.String
            ParamRel(07).Campo = "StaPedPen" : ParamRel(07).Tipo = DbType.Double
            ParamRel(08).Campo = "StaPedOrc" : ParamRel(08).Tipo = DbType.Double
            ParamRel(09).Campo = "StaPedApr" : ParamRel(09).Tipo = DbType.Double
            ParamRel(10).Campo = "StaPedRej" : ParamRel(10).Tipo = DbType.Double
            ParamRel(11).Campo = "StaPedAtn" : ParamRel(11).Tipo = DbType.Double
            ParamRel(12).Campo = "StaPedCon" : ParamRel(12).Tipo = DbType.Double
            ' StaAtendidos goes to StaPedCon and StaConcluidos to StaPedHis. The SQL path below
            ' uses the same pairing, so the two paths must be changed together.
            ParamRel(13).Campo = "StaPedHis" : ParamRel(13).Tipo = DbType.Double
            ParamRel(14).Campo = "GraSat00_" : ParamRel(14).Tipo = DbType.Double
            ParamRel(15).Campo = "GraSat01_" : ParamRel(15).Tipo = DbType.Double
            ParamRel(16).Campo = "GraSat02_" : ParamRel(16).Tipo = DbType.Double
            ParamRel(17).Campo = "GraSat03_" : ParamRel(17).Tipo = DbType.Double
            ParamRel(18).Campo = "GraSat04_" : ParamRel(18).Tipo = DbType.Double

            For Each Pedido In NroPedidosConsolidados
                ' Key properties that the grouping did not set are written with whatever default
                ' the object holds.
                ParamRel(01).Valor = Pedido.CodFunCnr
                ParamRel(02).Valor = Pedido.PriPedTrb
                ParamRel(03).Valor = Pedido.CodObjecto
                ParamRel(04).Valor = Pedido.CodSistem
                ParamRel(05).Valor = Pedido.CodCenCst
                ParamRel(06).Valor = Pedido.CodCliente
                ParamRel(07).Valor = Pedido.StaPendentes
                ParamRel(08).Valor = Pedido.StaOrcamentados
                ParamRel(09).Valor = Pedido.StaAprovados
                ParamRel(10).Valor = Pedido.StaRejeitados
                ParamRel(11).Valor = Pedido.StaAtendimento
                ParamRel(12).Valor = Pedido.StaAtendidos
                ParamRel(13).Valor = Pedido.StaConcluidos
                ParamRel(14).Valor = Pedido.GraSatisf00
                ParamRel(15).Valor = Pedido.GraSatisf01
                ParamRel(16).Valor = Pedido.GraSatisf02
                ParamRel(17).Valor = Pedido.GraSatisf03
                ParamRel(18).Valor = Pedido.GraSatisf04
                BDInserir("RelPTs", ParamRel)
            Next

        ElseIf MotorBD = "SQL" Then

            ' The in-memory table mirrors the RelPTs columns. The column mappings above pair each
            ' one by name with the destination column of the same name.
            Dim DtRelPTs As New DataTable
            Dim BulkCopy As New SqlBulkCopy(Propriedades.Conexão)

            With BulkCopy
                .ColumnMappings.Add("UltRegTrb", "UltRegTrb")
                .ColumnMappings.Add("CodFunCnr", "CodFunCnr")
                .ColumnMappings.Add("PriPedTrb", "PriPedTrb")
                .ColumnMappings.Add("CodObjeto", "CodObjeto")
                .ColumnMappings.Add("CodSistem", "CodSistem")
                .ColumnMappings.Add("CodCenCst", "CodCenCst")
                .ColumnMappings.Add("CodCliNte", "CodCliNte")
                .ColumnMappings.Add("StaPedPen", "StaPedPen")
                .ColumnMappings.Add("StaPedOrc", "StaPedOrc")
                .ColumnMappings.Add("StaPedApr", "StaPedApr")
                .ColumnMappings.Add("StaPedRej", "StaPedRej")
                .ColumnMappings.Add("StaPedAtn", "StaPedAtn")
                .ColumnMappings.Add("StaPedCon", "StaPedCon")
                .ColumnMappings.Add("StaPedHis", "StaPedHis")
                .ColumnMappings.Add("GraSat00_", "GraSat00_")
                .ColumnMappings.Add("GraSat01_", "GraSat01_")
                .ColumnMappings.Add("GraSat02_", "GraSat02_")
                .ColumnMappings.Add("GraSat03_", "GraSat03_")
                .ColumnMappings.Add("GraSat04_", "GraSat04_")
            End With

            With DtRelPTs
                .Columns.Add(New DataColumn("UltRegTrb", GetType(Double)))
                .Columns.Add(New DataColumn("CodFunCnr", GetType(String)))
                .Columns.Add(New DataColumn("PriPedTrb", GetType(Double)))
                .Columns.Add(New DataColumn("CodObjeto", GetType(String)))
                .Columns.Add(New DataColumn("CodSistem", GetType(String)))
                .Columns.Add(New DataColumn("CodCenCst", GetType(String)))
                .Columns.Add(New DataColumn("CodCliNte", GetType(String)))
                .Columns.Add(New DataColumn("StaPedPen", GetType(Double)))
                .Columns.Add(New DataColumn("StaPedOrc", GetType(Double)))
                .Columns.Add(New DataColumn("StaPedApr", GetType(Double)))
                .Columns.Add(New DataColumn("StaPedRej", GetType(Double)))
                .Columns.Add(New DataColumn("StaPedAtn", GetType(Double)))
                .Columns.Add(New DataColumn("StaPedCon", GetType(Double)))
                .Columns.Add(New DataColumn("StaPedHis", GetType(Double)))
                .Columns.Add(New DataColumn("GraSat00_", GetType(Double)))
                .Columns.Add(New DataColumn("GraSat01_", GetType(Double)))
                .Columns.Add(New DataColumn("GraSat02_", GetType(Double)))
                .Columns.Add(New DataColumn("GraSat03_", GetType(Double)))
                .Columns.Add(New DataColumn("GraSat04_", GetType(Double)))
            End With

            ' One DataRow per accumulator, filled with the same values and pairings as the JET
            ' parameters, so both paths store identical data.
            For Each Pedido In NroPedidosConsolidados
                Dim RowPTs As DataRow = DtRelPTs.NewRow
                RowPTs("UltRegTrb") = CodIntRelPedidos
                RowPTs("CodFunCnr") = Pedido.CodFunCnr
                RowPTs("PriPedTrb") = Pedido.PriPedTrb
                RowPTs("CodObjeto") = Pedido.CodObjecto
                RowPTs("CodSistem") = Pedido.CodSistem
                RowPTs("CodCenCst") = Pedido.CodCenCst
                RowPTs("CodCliNte") = Pedido.CodCliente
                RowPTs("StaPedPen") = Pedido.StaPendentes
                RowPTs("StaPedOrc") = Pedido.StaOrcamentados
                RowPTs("StaPedApr") = Pedido.StaAprovados
                RowPTs("StaPedRej") = Pedido.StaRejeitados
                RowPTs("StaPedAtn") = Pedido.StaAtendimento
                RowPTs("StaPedCon") = Pedido.StaAtendidos
                RowPTs("StaPedHis") = Pedido.StaConcluidos
                RowPTs("GraSat00_") = Pedido.GraSatisf00
                RowPTs("GraSat01_") = Pedido.GraSatisf01
                RowPTs("GraSat02_") = Pedido.GraSatisf02
                RowPTs("GraSat03_") = Pedido.GraSatisf03
                RowPTs("GraSat04_") = Pedido.GraSatisf04
                DtRelPTs.Rows.Add(RowPTs)
            Next

            ' All rows go to the server in one WriteToServer call. On failure the message is shown
            ' and the method carries on, leaving RelPTs without rows for this run code. Close runs
            ' in either case.
            Try
                BulkCopy.DestinationTableName = "RelPTs"
                BulkCopy.WriteToServer(DtRelPTs)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Exclamation)
            Finally
                BulkCopy.Close()
            End Try

        End If

        ' Empties both lists once their contents have been written.
        NroPedidos.Clear()
        NroPedidosConsolidados.Clear()

    End Sub

End Class
