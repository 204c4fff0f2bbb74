' Recalculates per-month counts of PTs rows as indicators for each year found in the queued
' InputIndPTS records, and rewrites them in Indicadores; it runs as the DoWork handler of BWIndPT.
' The queue is taken over and reduced to three things: its years, the top codes of the object,
' system and cost-centre chains it touches, and its client codes. For each year, five grouped
' COUNT queries fill RegIndicador entries. Each row credits NPT and, depending on its status, NPA
' or NPR, and for chained entities it also credits every level up the chain. The year's old rows
' for that scope are then deleted, and the entries are written row by row or through SqlBulkCopy,
' chosen by Propriedades.MotorBD.
Imports System.ComponentModel
Imports System.Data


Partial Public Class AguardarIndicadores
    Inherits Form


    Private Sub BWIndPT_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWIndPT.DoWork

        ' str1 holds the SQL text of the current query or delete, and str2 holds the OR filter
        ' being built for it. Both are reused: str2 is reset to empty before each section builds
        ' its filter, and str1 is overwritten by each new statement.
        Dim str1 As String = String.Empty
        Dim str2 As String = String.Empty
        Dim dsCenCst As New DataSet
        Dim dsObjecto As New DataSet
        Dim dsSistemas As New DataSet
        ' ind is only a working reference. Every ProcurarIndicador call below replaces it before
        ' anything is added, so the instance created here never reaches listIndicadores.
        Dim ind As New RegIndicador
        ' listIndicadores holds the entries of one year only. It is cleared at the top of each
        ' pass of the year loop and written out at the end of that same pass.
        Dim listIndicadores As New List(Of RegIndicador)
        ' listPTs is this run's own copy of the queued inputs. The years, chain tops and client
        ' codes below are all derived from it.
        Dim listPTs As New List(Of InputIndicador)
        Dim listAnos As New List(Of Integer)
        ' The three listPai lists each hold the top code reached by walking an input code up its
        ' chain. listClientes holds client codes exactly as given, because clients are not walked.
        Dim listPaiObjectos As New List(Of String)
        Dim listPaiCenCst As New List(Of String)
        Dim listPaiSistema As New List(Of String)
        Dim listClientes As New List(Of String)


        ' Both shared holders receive the form's Produto before any Funções call in this handler
        ' runs, so every query and helper used by this run sees the same value.
        Funções.Produto = Produto
        Propriedades.Produto = Produto

        ' CheckForIllegalCrossThreadCalls is a static switch. Setting it to False turns off, for
        ' every control in the process, the exception normally raised when a control is touched
        ' from a thread other than the one that created it, as this worker thread may do.
        Control.CheckForIllegalCrossThreadCalls = False

        ' The bar is set up only when no other indicator worker is running, so a worker that
        ' started earlier keeps its own settings on the bar. Invoke needs the window's handle, so
        ' before the window is first shown the bar is set on this thread.
        Dim Preparar As New MethodInvoker(Sub()
        ' Because the test uses And rather than AndAlso, all four IsBusy flags are read every
        ' time. The flags are read when NaBarra runs the lambda, not when the lambda is created.
        If BWCalcTempos.IsBusy = False And BWIndCustos.IsBusy = False And BWIndIndisponibilidades.IsBusy = False And BWIndOT.IsBusy = False Then
            With PBIndicadores
                ' The Tag is set to this worker's name, so the bar carries a marker of which
                ' worker configured it last.
                .Tag = "BWIndPT"
                ' In Marquee style the bar animates by itself and does not display Value. The
                ' range, step and value set below only show if the style is changed later.
                .Style = ProgressBarStyle.Marquee
                .MarqueeAnimationSpeed = 50
                .Minimum = 0
                .Maximum = 100
                .Step = 10
                .Value = 0
            End With
        End If
                                    End Sub)
        ' NaBarra receives the prepared delegate, so all the bar set-up above happens in one place
        ' and through one call.
        NaBarra(Preparar)

        ' Copying and then clearing hands the queued inputs to this run. Records added to
        ' InputIndPTS after the Clear stay queued for a later run.
        listPTs.AddRange(InputIndPTS)
        InputIndPTS.Clear()

        ' Each lookup table is read once per run, before any year is processed. Every chain walk
        ' for every year then searches these datasets instead of the database, so changes made to
        ' these tables during the run are not seen.
        dsObjecto = Funções.BDSelect("SELECT CodPaiObj, CodObjeto, CodEstObj FROM Objectos")
        dsSistemas = Funções.BDSelect("SELECT CodGraGrp, CodSistem FROM Sistemas")
        dsCenCst = Funções.BDSelect("SELECT CodCenPai, CodCenCst FROM Cencusto")

        '************************************************************************************************************************
        '************************************************************************************************************************
        '* Lista de anos envolvidos                                                                                             *
        '************************************************************************************************************************
        '************************************************************************************************************************
        For Each intAno As Integer In (From X As InputIndicador In listPTs
                                       Group By Ano = X.Ano Into Group
                                       Select Ano
                                        ).ToList
            ' Group By already yields each year once, in the order the years first appear in
            ' listPTs. Years are therefore processed in input order, not sorted, and the IndexOf
            ' test keeps the list free of duplicates in any case.
            If listAnos.IndexOf(intAno) = -1 Then
                listAnos.Add(intAno)
            End If
        Next

        '************************************************************************************************************************
        '************************************************************************************************************************
        '* Lista de Objectos envolvidos                                                                                         *
        '************************************************************************************************************************
        '************************************************************************************************************************
        For Each CodObjecto As String In (From X As InputIndicador In listPTs
                                          Group By CodObjeto = X.CodObjeto Into Group
                                          Select CodObjeto
                                        ).ToList
            Dim strCodPaiObjecto As String
            Dim strCodObjecto As String

            ' The walk starts from the input code and calls ProcurarPaiObjecto repeatedly. Each
            ' result replaces the current code and, if it is not empty, becomes the candidate top;
            ' an empty result ends the loop. With a chain O3 to O2 to O1 to empty, the top kept is
            ' O1. An empty input code skips the loop and stays empty.
            strCodObjecto = CodObjecto
            strCodPaiObjecto = CodObjecto
            Do While String.IsNullOrEmpty(strCodObjecto) = False
                strCodObjecto = ProcurarPaiObjecto(dsObjecto, strCodObjecto)
                ' The empty result that ends the walk is never copied, so strCodPaiObjecto keeps
                ' the last non-empty code found.
                If strCodObjecto <> "" Then
                    strCodPaiObjecto = strCodObjecto
                End If
            Loop
            ' When several inputs share a top code, that code is added once. Each chain is then
            ' queried and deleted once per year, however many inputs fall in it.
            If listPaiObjectos.IndexOf(strCodPaiObjecto) = -1 Then
                listPaiObjectos.Add(strCodPaiObjecto)
            End If
        Next

        '************************************************************************************************************************
        '************************************************************************************************************************
        '* Lista de Sistemas envolvidos                                                                                         *
        '************************************************************************************************************************
        '************************************************************************************************************************
        For Each strSistema As String In (From X As InputIndicador In listPTs
                                          Group By CodSistema = X.CodSistema Into Group
                                          Select CodSistema
                                        ).ToList
            Dim strCodPaiSistema As String
            Dim strCodSistema As String

            ' This is the same walk as for objects, done through ProcurarPaiSistema over the
            ' Sistemas rows. listPaiSistema ends with one top code per system chain touched by the
            ' inputs.
            strCodSistema = strSistema
            strCodPaiSistema = strSistema
            Do While String.IsNullOrEmpty(strCodSistema) = False
                strCodSistema = ProcurarPaiSistema(dsSistemas, strCodSistema)
                If strCodSistema <> "" Then
                    strCodPaiSistema = strCodSistema
                End If
            Loop
            If listPaiSistema.IndexOf(strCodPaiSistema) = -1 Then
                listPaiSistema.Add(strCodPaiSistema)
            End If
        Next

        '************************************************************************************************************************
        '************************************************************************************************************************
        '* Lista de CenCst envolvidos                                                                                           *
        '************************************************************************************************************************
        '************************************************************************************************************************
        For Each CodCenCst As String In (From X As InputIndicador In listPTs
                                         Where X.FlgTipEntidade = "I"
                                         Group By CodEntidade = X.CodEntidade Into Group
                                         Select CodEntidade
                                        ).ToList
            Dim strCodPaiCenCst As String
            Dim strCodCenCst As String

            strCodCenCst = CodCenCst
            strCodPaiCenCst = CodCenCst
            Do While String.IsNullOrEmpty(strCodCenCst) = False
                strCodCenCst = ProcurarPaiCentroCusto(dsCenCst, strCodCenCst)
                If strCodCenCst <> "" Then
                    strCodPaiCenCst = strCodCenCst
                End If
            Loop
            ' Cost-centre tops are kept unique in the same way, so each one gets a single OR
            ' clause in the query and the delete.
            If listPaiCenCst.IndexOf(strCodPaiCenCst) = -1 Then
                listPaiCenCst.Add(strCodPaiCenCst)
            End If
        Next

        '************************************************************************************************************************
        '************************************************************************************************************************
        '* Lista de Clientes envolvidos                                                                                         *
        '************************************************************************************************************************
        '************************************************************************************************************************
        For Each strCodEntidade As String In (From X As InputIndicador In listPTs
                                              Where X.FlgTipEntidade = "E"
                                              Group By CodEntidade = X.CodEntidade Into Group
                                              Select CodEntidade
                                        ).ToList
            ' Inputs flagged E contribute their CodEntidade as a client code with no walk. Only
            ' the clients named in the inputs are recalculated and deleted.
            If listClientes.IndexOf(strCodEntidade) = -1 Then
                listClientes.Add(strCodEntidade)
            End If
        Next

        '************************************************************************************************************************
        '************************************************************************************************************************
        '* Para Cada Ano da lista efectua os calculous                                                                          *
        '************************************************************************************************************************
        '************************************************************************************************************************
        For Each Ano As Integer In listAnos
            ' Emptying the list at the start of each year keeps one year's entries out of the
            ' next. Every entry created below gets AnoIndCal set to the current Ano.
            listIndicadores.Clear()

            '***************************************************************************************************************************************************************
            '* CALCULA Número de Pedidos por Gerir - Produto                                                                                                           *
            '***************************************************************************************************************************************************************
            str1 = "SELECT MONTH(DatNcsPed) AS Mes, StaPedTrb, " &
                                    "COUNT(NroPedTrb) AS Total " &
                    "FROM PTs " &
                    "WHERE DatNcsPed >= " & Funções.FData(New DateTime(Ano, 1, 1)) & " AND DatNcsPed <= " & Funções.FData(New DateTime(Ano, 12, 31, 23, 59, 59)) & " " &
                    "GROUP BY MONTH(DatNcsPed), StaPedTrb " &
                    "ORDER BY MONTH(DatNcsPed), StaPedTrb"
            ' The product-level query has no entity filter, so it counts every PTs row of the
            ' year, whichever inputs were queued. The date window runs from 1 January 00:00:00 to
            ' 31 December 23:59:59, both formatted by Funções.FData, and each result row is one
            ' month and status pair with its count.
            Using dsPT As DataSet = Funções.BDSelect(str1)
                ' Any exception inside the row loop is caught with no action. The entries built up
                ' to that row stay in the list, and the year goes on with the next section.
                Try
                    ' Tables.Count is an Integer used as a condition: zero skips the block, and
                    ' any other count reads the first table.
                    If dsPT.Tables.Count Then
                        For Each row As DataRow In dsPT.Tables.Item(0).Rows
                            Dim strStaPedTrb As String
                            Dim dblTotal As Double

                            ' Cancelling only sets e.Cancel. The loop keeps running but skips
                            ' each remaining row, and the deletes further down are then
                            ' skipped for this and every later year.
                            If BWIndPT.CancellationPending Then
                                e.Cancel = True
                                Continue For
                            End If
                            ' ToUpper makes the status tests case-insensitive. A null status
                            ' becomes an empty string through DBNull.ToString, so such a row
                            ' counts only towards NPT.
                            strStaPedTrb = row("StaPedTrb").ToString.ToUpper
                            ' A null Total is taken as 0. A zero total creates no entry and passes
                            ' nothing to ActualizarIndicador.
                            dblTotal = If(row.IsNull("Total"), 0, row("Total"))
                            '*
                            If dblTotal <> 0 Then
                                ' The same lookup-or-create step repeats for every indicator in
                                ' this handler. ProcurarIndicador is given the entity type, entity
                                ' code and indicator code; if it returns Nothing, a new entry with
                                ' that key and unit UN is created and added to listIndicadores
                                ' before ActualizarIndicador receives the row's month and count.
                                ind = ProcurarIndicador(listIndicadores, "P", "", "NPT")
                                If ind Is Nothing Then
                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "P",
                                                    .CodEntidade = "",
                                                    .CodIndicador = "NPT",
                                                    .CodNamInd = "NPT",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                    listIndicadores.Add(ind)
                                End If
                                ' Every row with a non-zero count goes to NPT, whatever its
                                ' status. The test below also sends T and H rows to NPA and N rows
                                ' to NPR; any other status goes to NPT alone. Example: month 3
                                ' rows with T 4, N 2 and X 1 give NPT three updates (4, 2 and 1),
                                ' NPA one update of 4, and NPR one update of 2.
                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                            End If
                            If strStaPedTrb = "T" Or strStaPedTrb = "H" Then
                                If dblTotal <> 0 Then
                                    ind = ProcurarIndicador(listIndicadores, "P", "", "NPA")
                                    If ind Is Nothing Then
                                        ind = New RegIndicador() With {
                                                    .CodTipEntidade = "P",
                                                    .CodEntidade = "",
                                                    .CodIndicador = "NPA",
                                                    .CodNamInd = "NPA",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                        listIndicadores.Add(ind)
                                    End If
                                    ActualizarIndicador(ind, row("Mes"), dblTotal)
                                End If
                            ElseIf strStaPedTrb = "N" Then
                                If dblTotal <> 0 Then
                                    ind = ProcurarIndicador(listIndicadores, "P", "", "NPR")
                                    If ind Is Nothing Then
                                        ind = New RegIndicador() With {
                                                    .CodTipEntidade = "P",
                                                    .CodEntidade = "",
                                                    .CodIndicador = "NPR",
                                                    .CodNamInd = "NPR",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                        listIndicadores.Add(ind)
                                    End If
                                    ActualizarIndicador(ind, row("Mes"), dblTotal)
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
                ' Clear empties the dataset's tables before the Using block disposes of it.
                dsPT.Clear()
            End Using

            '***************************************************************************************************************************************************************
            '* CALCULA Número de Pedidos por Gerir - Sistema                                                                                                           *
            '***************************************************************************************************************************************************************
            str2 = ""
            ' This loop builds one OR group over the system tops. For tops A and B it yields AND
            ' (PTs.CodSistem = 'A' OR PTs.CodSistem LIKE 'A.%' OR PTs.CodSistem = 'B' OR
            ' PTs.CodSistem LIKE 'B.%', and the query text adds the closing parenthesis. Each
            ' value passes through Funções.FixString before it is quoted.
            For Each str As String In listPaiSistema
                str2 &= If(str2 = "", "AND (", "OR ") &
                    "PTs.CodSistem = '" & Funções.FixString(str) & "' OR PTs.CodSistem LIKE '" & Funções.FixString(str & ".%") & "' "
            Next
            ' With no system tops, str2 stays empty and the query is skipped, so no S entries
            ' exist for the year. The matching delete further down is skipped by the same test.
            If str2 <> "" Then
                ' The query groups by system, month and status, so each result row carries one
                ' count per system code, month number and status.
                str1 = "SELECT PTs.CodSistem, MONTH(PTs.DatNcsPed) AS Mes, PTs.StaPedTrb, " &
                                        "COUNT(PTs.NroPedTrb) AS Total " &
                        "FROM PTs " &
                        "WHERE PTs.DatNcsPed >= " & Funções.FData(New DateTime(Ano, 1, 1)) & " AND PTs.DatNcsPed <= " & Funções.FData(New DateTime(Ano, 12, 31, 23, 59, 59)) & " " & str2 & ") " &
                        "GROUP BY PTs.CodSistem, MONTH(PTs.DatNcsPed), PTs.StaPedTrb " &
                        "ORDER BY PTs.CodSistem, MONTH(PTs.DatNcsPed), PTs.StaPedTrb"
                Using dsPT As DataSet = Funções.BDSelect(str1)
                    Try
                        If dsPT.Tables.Count Then
                            For Each row As DataRow In dsPT.Tables.Item(0).Rows
                                Dim strCodSistema As String
                                Dim strStaPedTrb As String
                                Dim dblTotal As Double

                                If BWIndPT.CancellationPending Then
                                    e.Cancel = True
                                    Continue For
                                End If
                                ' Rows with a null or empty system code are skipped. AndAlso keeps
                                ' the comparison from running on a DBNull value.
                                If row.IsNull("CodSistem") = False AndAlso row("CodSistem") <> "" Then
                                    strCodSistema = row("CodSistem")
                                    strStaPedTrb = row("StaPedTrb").ToString.ToUpper
                                    dblTotal = If(row.IsNull("Total"), 0, row("Total"))
                                    ' The row's count is credited to its own system, then to each
                                    ' code returned by ProcurarPaiSistema until that returns
                                    ' empty, so an upper level accumulates the counts of every row
                                    ' below it. For a row on S3 with chain S3, S2, S1, the entries
                                    ' for S3, S2 and S1 each receive this row's month and total.
                                    Do While String.IsNullOrEmpty(strCodSistema) = False
                                        '*
                                        If dblTotal <> 0 Then
                                            ' Inside the walk, the entity code of the entry is the
                                            ' level currently being credited, which after the
                                            ' first pass is no longer the row's own system code.
                                            ind = ProcurarIndicador(listIndicadores, "S", strCodSistema, "NPT")
                                            If ind Is Nothing Then
                                                ind = New RegIndicador() With {
                                                    .CodTipEntidade = "S",
                                                    .CodEntidade = strCodSistema,
                                                    .CodIndicador = "NPT",
                                                    .CodNamInd = "NPT",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                listIndicadores.Add(ind)
                                            End If
                                            ActualizarIndicador(ind, row("Mes"), dblTotal)
                                        End If
                                        If strStaPedTrb = "T" Or strStaPedTrb = "H" Then
                                            If dblTotal <> 0 Then
                                                ind = ProcurarIndicador(listIndicadores, "S", strCodSistema, "NPA")
                                                If ind Is Nothing Then
                                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "S",
                                                    .CodEntidade = strCodSistema,
                                                    .CodIndicador = "NPA",
                                                    .CodNamInd = "NPA",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                    }
                                                    listIndicadores.Add(ind)
                                                End If
                                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                                            End If
                                        ElseIf strStaPedTrb = "N" Then
                                            If dblTotal <> 0 Then
                                                ind = ProcurarIndicador(listIndicadores, "S", strCodSistema, "NPR")
                                                If ind Is Nothing Then
                                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "S",
                                                    .CodEntidade = strCodSistema,
                                                    .CodIndicador = "NPR",
                                                    .CodNamInd = "NPR",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                    }
                                                    listIndicadores.Add(ind)
                                                End If
                                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                                            End If
                                        End If
                                        ' Moving up has to come last in the loop body, after every
                                        ' indicator for the current level is updated. An empty
                                        ' result stops the walk once the top level has been
                                        ' credited.
                                        strCodSistema = ProcurarPaiSistema(dsSistemas, strCodSistema)
                                    Loop
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    dsPT.Clear()
                End Using
            End If

            '***************************************************************************************************************************************************************
            '* CALCULA Número de Pedidos por Gerir - Objecto                                                                                                           *
            '***************************************************************************************************************************************************************
            str2 = ""
            ' ProcurarCodigoEstruturadoObjeto supplies a second code for each object top. When
            ' that code is not empty, objects whose CodObjLng starts with it followed by a dot are
            ' included too; otherwise only the exact object code matches.
            For Each str As String In listPaiObjectos
                Dim Cod = ProcurarCodigoEstruturadoObjeto(dsObjecto, str)
                str2 &= If(str2 = "", "AND (", "OR ") &
                    "PTs.CodObjeto = '" & Funções.FixString(str) & "' " &
                    If(Cod <> "", "OR Objectos.CodObjLng LIKE '" & Funções.FixString(Cod & ".%") & "' ", "")
            Next
            If str2 <> "" Then
                ' The LEFT JOIN keeps PTs rows whose object has no Objectos row, so the exact
                ' CodObjeto test still counts them. The CodObjLng test can only match rows that
                ' did join.
                str1 = "SELECT PTs.CodObjeto, MONTH(PTs.DatNcsPed) AS Mes, PTs.StaPedTrb, " &
                                    "COUNT(PTs.NroPedTrb) AS Total " &
                        "FROM (PTs LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) " &
                        "WHERE PTs.DatNcsPed >= " & Funções.FData(New DateTime(Ano, 1, 1)) & " AND PTs.DatNcsPed <= " & Funções.FData(New DateTime(Ano, 12, 31, 23, 59, 59)) & " " & str2 & ") " &
                        "GROUP BY PTs.CodObjeto, MONTH(PTs.DatNcsPed), PTs.StaPedTrb " &
                        "ORDER BY PTs.CodObjeto, MONTH(PTs.DatNcsPed), PTs.StaPedTrb"
                Using dsPT As DataSet = Funções.BDSelect(str1)
                    Try
                        If dsPT.Tables.Count Then
                            For Each row As DataRow In dsPT.Tables.Item(0).Rows
                                Dim strCodObjeto As String
                                Dim strStaPedTrb As String
                                Dim dblTotal As Double

                                If BWIndPT.CancellationPending Then
                                    e.Cancel = True
                                    Continue For
                                End If
                                If row.IsNull("CodObjeto") = False AndAlso row("CodObjeto") <> "" Then
                                    strCodObjeto = row("CodObjeto")
                                    strStaPedTrb = row("StaPedTrb").ToString.ToUpper
                                    dblTotal = If(row.IsNull("Total"), 0, row("Total"))
                                    ' As with systems, each row credits its own object and every
                                    ' code ProcurarPaiObjecto returns above it, using the same
                                    ' month and count at each level.
                                    Do While String.IsNullOrEmpty(strCodObjeto) = False
                                        '*
                                        If dblTotal <> 0 Then
                                            ind = ProcurarIndicador(listIndicadores, "O", strCodObjeto, "NPT")
                                            If ind Is Nothing Then
                                                ind = New RegIndicador() With {
                                                    .CodTipEntidade = "O",
                                                    .CodEntidade = strCodObjeto,
                                                    .CodIndicador = "NPT",
                                                    .CodNamInd = "NPT",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                listIndicadores.Add(ind)
                                            End If
                                            ActualizarIndicador(ind, row("Mes"), dblTotal)
                                        End If
                                        If strStaPedTrb = "T" Or strStaPedTrb = "H" Then
                                            If dblTotal <> 0 Then
                                                ind = ProcurarIndicador(listIndicadores, "O", strCodObjeto, "NPA")
                                                If ind Is Nothing Then
                                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "O",
                                                    .CodEntidade = strCodObjeto,
                                                    .CodIndicador = "NPA",
                                                    .CodNamInd = "NPA",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                    listIndicadores.Add(ind)
                                                End If
                                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                                            End If
                                        ElseIf strStaPedTrb = "N" Then
                                            If dblTotal <> 0 Then
                                                ind = ProcurarIndicador(listIndicadores, "O", strCodObjeto, "NPR")
                                                If ind Is Nothing Then
                                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "O",
                                                    .CodEntidade = strCodObjeto,
                                                    .CodIndicador = "NPR",
                                                    .CodNamInd = "NPR",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                    listIndicadores.Add(ind)
                                                End If
                                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                                            End If
                                        End If
                                        ' ProcurarPaiObjecto receives the current level each time,
                                        ' so the walk climbs exactly one level per pass and ends
                                        ' when the result is empty.
                                        strCodObjeto = ProcurarPaiObjecto(dsObjecto, strCodObjeto)
                                    Loop
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    dsPT.Clear()
                End Using
            End If

            '***************************************************************************************************************************************************************
            '* CALCULA Número de Pedidos por Gerir - Centro de Custo                                                                                                   *
            '***************************************************************************************************************************************************************
            str2 = ""
            For Each str As String In listPaiCenCst
                ' The first clause also adds PTs.FlgTipEnt = 'I', and its opening parenthesis
                ' groups all the cost-centre ORs. The type filter therefore applies to every
                ' cost-centre alternative, not just the first.
                str2 &= If(str2 = "", "AND PTs.FlgTipEnt = 'I' AND (", "OR ") &
                    "PTs.CodCenCst = '" & Funções.FixString(str) & "' OR PTs.CodCenCst LIKE '" & Funções.FixString(str & ".%") & "' "
            Next
            If str2 <> "" Then
                ' The query groups by cost centre, month and status, giving one count per
                ' cost-centre code for the walk below to credit.
                str1 = "SELECT PTs.CodCenCst, MONTH(PTs.DatNcsPed) AS Mes, PTs.StaPedTrb, " &
                                        "COUNT(PTs.NroPedTrb) AS Total " &
                        "FROM PTs " &
                        "WHERE PTs.DatNcsPed >= " & Funções.FData(New DateTime(Ano, 1, 1)) & " AND PTs.DatNcsPed <= " & Funções.FData(New DateTime(Ano, 12, 31, 23, 59, 59)) & " " & str2 & ") " &
                        "GROUP BY PTs.CodCenCst, MONTH(PTs.DatNcsPed), PTs.StaPedTrb " &
                        "ORDER BY PTs.CodCenCst, MONTH(PTs.DatNcsPed), PTs.StaPedTrb"
                Using dsPT As DataSet = Funções.BDSelect(str1)
                    Try
                        If dsPT.Tables.Count Then
                            For Each row As DataRow In dsPT.Tables.Item(0).Rows
                                Dim strCodCenCst As String
                                Dim strStaPedTrb As String
                                Dim dblTotal As Double

                                If BWIndPT.CancellationPending Then
                                    e.Cancel = True
                                    Continue For
                                End If
                                ' Cost-centre rows with a usable code are walked up through
                                ' ProcurarPaiCentroCusto under entity type C, crediting every
                                ' level as systems and objects do.
                                If row.IsNull("CodCenCst") = False AndAlso row("CodCenCst") <> "" Then
                                    strCodCenCst = row("CodCenCst")
                                    strStaPedTrb = row("StaPedTrb").ToString.ToUpper
                                    dblTotal = If(row.IsNull("Total"), 0, row("Total"))
                                    Do While String.IsNullOrEmpty(strCodCenCst) = False
                                        '*
                                        If dblTotal <> 0 Then
                                            ind = ProcurarIndicador(listIndicadores, "C", strCodCenCst, "NPT")
                                            If ind Is Nothing Then
                                                ind = New RegIndicador() With {
                                                    .CodTipEntidade = "C",
                                                    .CodEntidade = strCodCenCst,
                                                    .CodIndicador = "NPT",
                                                    .CodNamInd = "NPT",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                listIndicadores.Add(ind)
                                            End If
                                            ActualizarIndicador(ind, row("Mes"), dblTotal)
                                        End If
                                        If strStaPedTrb = "T" Or strStaPedTrb = "H" Then
                                            If dblTotal <> 0 Then
                                                ind = ProcurarIndicador(listIndicadores, "C", strCodCenCst, "NPA")
                                                If ind Is Nothing Then
                                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "C",
                                                    .CodEntidade = strCodCenCst,
                                                    .CodIndicador = "NPA",
                                                    .CodNamInd = "NPA",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                    listIndicadores.Add(ind)
                                                End If
                                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                                            End If
                                        ElseIf strStaPedTrb = "N" Then
                                            If dblTotal <> 0 Then
                                                ind = ProcurarIndicador(listIndicadores, "C", strCodCenCst, "NPR")
                                                If ind Is Nothing Then
                                                    ind = New RegIndicador() With {
                                                    .CodTipEntidade = "C",
                                                    .CodEntidade = strCodCenCst,
                                                    .CodIndicador = "NPR",
                                                    .CodNamInd = "NPR",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                    listIndicadores.Add(ind)
                                                End If
                                                ActualizarIndicador(ind, row("Mes"), dblTotal)
                                            End If
                                        End If
                                        ' The walk uses the same dsCenCst rows that produced the
                                        ' tops in listPaiCenCst, so it climbs through the same
                                        ' chain that built the filter.
                                        strCodCenCst = ProcurarPaiCentroCusto(dsCenCst, strCodCenCst)
                                    Loop
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    dsPT.Clear()
                End Using
            End If

            '***************************************************************************************************************************************************************
            '* CALCULA Número de Pedidos por Gerir - Cliente                                                                                                           *
            '***************************************************************************************************************************************************************
            str2 = ""
            For Each str As String In listClientes
                ' The client filter compares exact codes only, under PTs.FlgTipEnt = 'E'. There is
                ' no LIKE clause, because clients have no chain here.
                str2 &= If(str2 = "", "AND PTs.FlgTipEnt = 'E' AND (", "OR ") &
                    "PTs.CodCliNte = '" & Funções.FixString(str) & "' "
            Next
            If str2 <> "" Then
                str1 = "SELECT PTs.CodCliNte, MONTH(PTs.DatNcsPed) AS Mes, PTs.StaPedTrb, " &
                                        "COUNT(PTs.NroPedTrb) AS Total " &
                        "FROM PTs " &
                        "WHERE PTs.DatNcsPed >= " & Funções.FData(New DateTime(Ano, 1, 1)) & " AND PTs.DatNcsPed <= " & Funções.FData(New DateTime(Ano, 12, 31, 23, 59, 59)) & " " & str2 & ") " &
                        "GROUP BY PTs.CodCliNte, MONTH(PTs.DatNcsPed), PTs.StaPedTrb " &
                        "ORDER BY PTs.CodCliNte, MONTH(PTs.DatNcsPed), PTs.StaPedTrb"
                Using dsPT As DataSet = Funções.BDSelect(str1)
                    Try
                        If dsPT.Tables.Count Then
                            For Each row As DataRow In dsPT.Tables.Item(0).Rows
                                Dim strCodCliNte As String
                                Dim strStaPedTrb As String
                                Dim dblTotal As Double

                                If BWIndPT.CancellationPending Then
                                    e.Cancel = True
                                    Continue For
                                End If
                                ' Each client row credits only its own client code, under entity
                                ' type E, with no walk up a chain.
                                If row.IsNull("CodCliNte") = False AndAlso row("CodCliNte") <> "" Then
                                    strCodCliNte = row("CodCliNte")
                                    strStaPedTrb = row("StaPedTrb").ToString.ToUpper
                                    dblTotal = If(row.IsNull("Total"), 0, row("Total"))
                                    '*
                                    If dblTotal <> 0 Then
                                        ind = ProcurarIndicador(listIndicadores, "E", strCodCliNte, "NPT")
                                        If ind Is Nothing Then
                                            ind = New RegIndicador() With {
                                                    .CodTipEntidade = "E",
                                                    .CodEntidade = strCodCliNte,
                                                    .CodIndicador = "NPT",
                                                    .CodNamInd = "NPT",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                            listIndicadores.Add(ind)
                                        End If
                                        ActualizarIndicador(ind, row("Mes"), dblTotal)
                                    End If
                                    If strStaPedTrb = "T" Or strStaPedTrb = "H" Then
                                        If dblTotal <> 0 Then
                                            ind = ProcurarIndicador(listIndicadores, "E", strCodCliNte, "NPA")
                                            If ind Is Nothing Then
                                                ind = New RegIndicador() With {
                                                    .CodTipEntidade = "E",
                                                    .CodEntidade = strCodCliNte,
                                                    .CodIndicador = "NPA",
                                                    .CodNamInd = "NPA",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                listIndicadores.Add(ind)
                                            End If
                                            ActualizarIndicador(ind, row("Mes"), dblTotal)
                                        End If
                                    ElseIf strStaPedTrb = "N" Then
                                        If dblTotal <> 0 Then
                                            ind = ProcurarIndicador(listIndicadores, "E", strCodCliNte, "NPR")
                                            If ind Is Nothing Then
                                                ind = New RegIndicador() With {
                                                    .CodTipEntidade = "E",
                                                    .CodEntidade = strCodCliNte,
                                                    .CodIndicador = "NPR",
                                                    .CodNamInd = "NPR",
                                                    .AnoIndCal = Ano,
                                                    .UndTipInd = "UN"
                                                }
                                                listIndicadores.Add(ind)
                                            End If
                                            ActualizarIndicador(ind, row("Mes"), dblTotal)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    dsPT.Clear()
                End Using
            End If

            '***************************************************************************************************************************************************************
            '* Apagar Indicadores de Pedidos por Gerir                                                                                                                 *
            '***************************************************************************************************************************************************************

            If BWIndPT.CancellationPending Then
                e.Cancel = True
                ' Exit For leaves the year loop completely. The re-queue test and the clean-up
                ' after the loop still run.
                Exit For
            End If

            '* Apagar Indicadores de Pedidos por Gerir - Produto
            str1 = "DELETE FROM Indicadores WHERE AnoIndCal = " & Ano & " AND CodTipEnt = 'P' AND CodTipInd IN ('NPT', 'NPA', 'NPR')"
            ' The deletes run before the inserts and cover whole families, so a member whose
            ' count fell to zero loses its old row instead of keeping a stale one. They run
            ' even when the reads above failed, but not once the run was cancelled.
            Funções.BDDelete(str1)

            '* Apagar Indicadores de Pedidos por Gerir - Sistema
            str2 = ""
            ' The system delete reuses the filter shape of the read, applied to
            ' Indicadores.CodSistem and limited to entity type S and the three indicator codes.
            For Each str As String In listPaiSistema
                str2 &= If(str2 = "", "AND (", "OR ") &
                        "CodSistem = '" & Funções.FixString(str) & "' OR CodSistem LIKE '" & Funções.FixString(str & ".%") & "' "
            Next
            If str2 <> "" Then
                ' The group opened by str2 is closed right after it and before the indicator-code
                ' test, so AnoIndCal, CodTipEnt and CodTipInd apply to every OR alternative.
                str1 = "DELETE FROM Indicadores WHERE AnoIndCal = " & Ano & " AND CodTipEnt = 'S' " & str2 & ") AND CodTipInd IN ('NPT', 'NPA', 'NPR')"
                Funções.BDDelete(str1)
            End If

            '* Apagar Indicadores de Pedidos por Gerir - Objecto
            str2 = ""
            For Each str As String In listPaiObjectos
                ' The delete takes the same second code as the read, but here the group starts
                ' with WHERE because it filters Objectos inside a subquery. Only object codes that
                ' have a row in Objectos can come out of that subquery.
                Dim Cod = ProcurarCodigoEstruturadoObjeto(dsObjecto, str)
                str2 &= If(str2 = "", "WHERE (", "OR ") &
                        "CodObjeto = '" & Funções.FixString(str) & "' " &
                        If(Cod <> "", "OR CodObjLng LIKE '" & Funções.FixString(Cod & ".%") & "' ", "")
            Next
            If str2 <> "" Then
                ' The first closing parenthesis added after str2 ends the WHERE group, and the
                ' second ends the IN list.
                str1 = "DELETE FROM Indicadores WHERE AnoIndCal = " & Ano & " AND CodTipEnt = 'O' AND CodObjeto IN (SELECT CodObjeto FROM Objectos " & str2 & ")) AND CodTipInd IN ('NPT', 'NPA', 'NPR')"
                Funções.BDDelete(str1)
            End If

            '* Apagar Indicadores de Pedidos Recebidos - Centro de Custo
            str2 = ""
            For Each str As String In listPaiCenCst
                str2 &= If(str2 = "", "AND (", "OR ") &
                        "CodCenCst = '" & Funções.FixString(str) & "' OR CodCenCst LIKE '" & Funções.FixString(str & ".%") & "' "
            Next
            If str2 <> "" Then
                ' The cost-centre delete mirrors the read filter on Indicadores.CodCenCst, under
                ' entity type C, for the three indicator codes.
                str1 = "DELETE FROM Indicadores WHERE AnoIndCal = " & Ano & " AND CodTipEnt = 'C' " & str2 & ") AND CodTipInd IN ('NPT', 'NPA', 'NPR')"
                Funções.BDDelete(str1)
            End If

            '* Apagar Indicadores de Pedidos Recebidos - Cliente
            str2 = ""
            For Each str As String In listClientes
                str2 &= If(str2 = "", "AND (", "OR ") &
                        "CodCliNte = '" & Funções.FixString(str) & "' "
            Next
            If str2 <> "" Then
                ' The client delete lists exact client codes under entity type E, matching the
                ' read above.
                str1 = "DELETE FROM Indicadores WHERE AnoIndCal = " & Ano & " AND CodTipEnt = 'E' " & str2 & ") AND CodTipInd IN ('NPT', 'NPA', 'NPR')"
                Funções.BDDelete(str1)
            End If


            '***************************************************************************************************************************************************************
            '* Transferir Indicadores de Pedidos Recebidos para a Base de Dados                                                                                         *
            '***************************************************************************************************************************************************************

            If Propriedades.MotorBD = "JET" Then
                ' Param(34) declares 35 elements, indexes 0 to 34. Names and DbTypes are set once
                ' per year, and only the Valor fields change from one entry to the next.
                Dim Param(34) As Functions.Param

                '* Inicializar parâmetros
                Param(0).Campo = "CodTipEnt" : Param(0).Tipo = System.Data.DbType.String
                ' Indexes 1 to 4 each hold one kind of entity code; which of them gets a value
                ' depends on the entry's type, as assigned below.
                Param(1).Campo = "CodSistem" : Param(1).Tipo = System.Data.DbType.String
                Param(2).Campo = "CodObjeto" : Param(2).Tipo = System.Data.DbType.String
                Param(3).Campo = "CodCenCst" : Param(3).Tipo = System.Data.DbType.String
                Param(4).Campo = "CodCliNte" : Param(4).Tipo = System.Data.DbType.String
                Param(5).Campo = "CodTipInd" : Param(5).Tipo = System.Data.DbType.String
                Param(6).Campo = "CodNamInd" : Param(6).Tipo = System.Data.DbType.String
                ' AnoIndCal and every month and total parameter are typed Double. Each month has a
                ' pair at consecutive indexes, the plain field followed by its Loc field, from 8
                ' to 31, and the two totals sit at 32 and 33.
                Param(7).Campo = "AnoIndCal" : Param(7).Tipo = System.Data.DbType.Double
                Param(8).Campo = "JanIndCal" : Param(8).Tipo = System.Data.DbType.Double
                Param(9).Campo = "JanIndCalLoc" : Param(9).Tipo = System.Data.DbType.Double
                Param(10).Campo = "FevIndCal" : Param(10).Tipo = System.Data.DbType.Double
                Param(11).Campo = "FevIndCalLoc" : Param(11).Tipo = System.Data.DbType.Double
                Param(12).Campo = "MarIndCal" : Param(12).Tipo = System.Data.DbType.Double
                Param(13).Campo = "MarIndCalLoc" : Param(13).Tipo = System.Data.DbType.Double
                Param(14).Campo = "AbrIndCal" : Param(14).Tipo = System.Data.DbType.Double
                Param(15).Campo = "AbrIndCalLoc" : Param(15).Tipo = System.Data.DbType.Double
                Param(16).Campo = "MaiIndCal" : Param(16).Tipo = System.Data.DbType.Double
                Param(17).Campo = "MaiIndCalLoc" : Param(17).Tipo = System.Data.DbType.Double
                Param(18).Campo = "JunIndCal" : Param(18).Tipo = System.Data.DbType.Double
                Param(19).Campo = "JunIndCalLoc" : Param(19).Tipo = System.Data.DbType.Double
                Param(20).Campo = "JulIndCal" : Param(20).Tipo = System.Data.DbType.Double
                Param(21).Campo = "JulIndCalLoc" : Param(21).Tipo = System.Data.DbType.Double
                Param(22).Campo = "AgoIndCal" : Param(22).Tipo = System.Data.DbType.Double
                Param(23).Campo = "AgoIndCalLoc" : Param(23).Tipo = System.Data.DbType.Double
                Param(24).Campo = "SetIndCal" : Param(24).Tipo = System.Data.DbType.Double
                Param(25).Campo = "SetIndCalLoc" : Param(25).Tipo = System.Data.DbType.Double
                Param(26).Campo = "OutIndCal" : Param(26).Tipo = System.Data.DbType.Double
                Param(27).Campo = "OutIndCalLoc" : Param(27).Tipo = System.Data.DbType.Double
                Param(28).Campo = "NovIndCal" : Param(28).Tipo = System.Data.DbType.Double
                Param(29).Campo = "NovIndCalLoc" : Param(29).Tipo = System.Data.DbType.Double
                Param(30).Campo = "DezIndCal" : Param(30).Tipo = System.Data.DbType.Double
                Param(31).Campo = "DezIndCalLoc" : Param(31).Tipo = System.Data.DbType.Double
                Param(32).Campo = "TotIndCal" : Param(32).Tipo = System.Data.DbType.Double
                Param(33).Campo = "TotIndCalLoc" : Param(33).Tipo = System.Data.DbType.Double
                Param(34).Campo = "UndTipInd" : Param(34).Tipo = System.Data.DbType.String

                For Each indreg As RegIndicador In listIndicadores
                    ' A cancel seen here comes after the deletes, so the year keeps only the
                    ' entries inserted before it. In the next year, the check after the reads then
                    ' leaves the year loop.
                    If BWIndPT.CancellationPending Then
                        e.Cancel = True
                        Continue For
                    End If
                    ' The yearly totals are the sums of the twelve month fields, recomputed just
                    ' before writing. Example: January 2 and March 3, with the other months at 0,
                    ' give TotIndCal 5.
                    indreg.TotIndCal = indreg.JanIndCal + indreg.FevIndCal + indreg.MarIndCal + indreg.AbrIndCal + indreg.MaiIndCal + indreg.JunIndCal + indreg.JulIndCal + indreg.AgoIndCal + indreg.SetIndCal + indreg.OutIndCal + indreg.NovIndCal + indreg.DezIndCal
                    indreg.TotIndCalLoc = indreg.JanIndCalLoc + indreg.FevIndCalLoc + indreg.MarIndCalLoc + indreg.AbrIndCalLoc + indreg.MaiIndCalLoc + indreg.JunIndCalLoc + indreg.JulIndCalLoc + indreg.AgoIndCalLoc + indreg.SetIndCalLoc + indreg.OutIndCalLoc + indreg.NovIndCalLoc + indreg.DezIndCalLoc
                    ' An entry whose two totals are both 0 is not written, so after the deletes no
                    ' row stays for it that year.
                    If indreg.TotIndCal = 0 And indreg.TotIndCalLoc = 0 Then
                        Continue For
                    End If
                    ' The entity code goes into the one code column that matches its type (S, O, C
                    ' or E), and the other columns get empty strings. Product entries of type P
                    ' leave all four code columns empty.
                    Param(0).Valor = indreg.CodTipEntidade
                    Param(1).Valor = If(indreg.CodTipEntidade = "S", indreg.CodEntidade, "")
                    Param(2).Valor = If(indreg.CodTipEntidade = "O", indreg.CodEntidade, "")
                    Param(3).Valor = If(indreg.CodTipEntidade = "C", indreg.CodEntidade, "")
                    Param(4).Valor = If(indreg.CodTipEntidade = "E", indreg.CodEntidade, "")
                    Param(5).Valor = indreg.CodIndicador
                    Param(6).Valor = indreg.CodNamInd
                    ' Ano is written instead of indreg.AnoIndCal. The two always agree, because
                    ' the list is cleared each year and every entry is created with AnoIndCal =
                    ' Ano.
                    Param(7).Valor = Ano
                    Param(8).Valor = indreg.JanIndCal
                    Param(9).Valor = indreg.JanIndCalLoc
                    Param(10).Valor = indreg.FevIndCal
                    Param(11).Valor = indreg.FevIndCalLoc
                    Param(12).Valor = indreg.MarIndCal
                    Param(13).Valor = indreg.MarIndCalLoc
                    Param(14).Valor = indreg.AbrIndCal
                    Param(15).Valor = indreg.AbrIndCalLoc
                    Param(16).Valor = indreg.MaiIndCal
                    Param(17).Valor = indreg.MaiIndCalLoc
                    Param(18).Valor = indreg.JunIndCal
                    Param(19).Valor = indreg.JunIndCalLoc
                    Param(20).Valor = indreg.JulIndCal
                    Param(21).Valor = indreg.JulIndCalLoc
                    Param(22).Valor = indreg.AgoIndCal
                    Param(23).Valor = indreg.AgoIndCalLoc
                    Param(24).Valor = indreg.SetIndCal
                    Param(25).Valor = indreg.SetIndCalLoc
                    Param(26).Valor = indreg.OutIndCal
                    Param(27).Valor = indreg.OutIndCalLoc
                    Param(28).Valor = indreg.NovIndCal
                    Param(29).Valor = indreg.NovIndCalLoc
                    Param(30).Valor = indreg.DezIndCal
                    Param(31).Valor = indreg.DezIndCalLoc
                    Param(32).Valor = indreg.TotIndCal
                    Param(33).Valor = indreg.TotIndCalLoc
                    ' Funções.BDInserir then receives the same Param array with fresh values, one
                    ' call per entry that passed the zero test.
                    Param(34).Valor = indreg.UndTipInd
                    '*
                    Funções.BDInserir("Indicadores", Param)
                Next

            ElseIf Propriedades.MotorBD = "SQL" Then
                ' A new SqlBulkCopy is built for each year from Propriedades.Conexão and closed in
                ' the Finally below.
                Dim BulkInsert As New SqlClient.SqlBulkCopy(Propriedades.Conexão)
                With BulkInsert
                    ' Each mapping pairs a DataTable column with the Indicadores column of the
                    ' same name. Every name mapped here must exist in the table returned by
                    ' CriarTabelaIndicadores, or WriteToServer fails.
                    .ColumnMappings.Add("CodTipEnt", "CodTipEnt")
                    .ColumnMappings.Add("CodSistem", "CodSistem")
                    .ColumnMappings.Add("CodObjeto", "CodObjeto")
                    .ColumnMappings.Add("CodCenCst", "CodCenCst")
                    .ColumnMappings.Add("CodCliNte", "CodCliNte")
                    ' CodTipMan and CodTipTrb are mapped here even though the JET path sends no
                    ' value for them; this path fills both with empty strings.
                    .ColumnMappings.Add("CodTipMan", "CodTipMan")
                    .ColumnMappings.Add("CodTipTrb", "CodTipTrb")
                    .ColumnMappings.Add("CodTipInd", "CodTipInd")
                    .ColumnMappings.Add("CodNamInd", "CodNamInd")
                    .ColumnMappings.Add("AnoIndCal", "AnoIndCal")
                    .ColumnMappings.Add("JanIndCal", "JanIndCal")
                    .ColumnMappings.Add("JanIndCalLoc", "JanIndCalLoc")
                    .ColumnMappings.Add("FevIndCal", "FevIndCal")
                    .ColumnMappings.Add("FevIndCalLoc", "FevIndCalLoc")
                    .ColumnMappings.Add("MarIndCal", "MarIndCal")
                    .ColumnMappings.Add("MarIndCalLoc", "MarIndCalLoc")
                    .ColumnMappings.Add("AbrIndCal", "AbrIndCal")
                    .ColumnMappings.Add("AbrIndCalLoc", "AbrIndCalLoc")
                    .ColumnMappings.Add("MaiIndCal", "MaiIndCal")
                    .ColumnMappings.Add("MaiIndCalLoc", "MaiIndCalLoc")
                    .ColumnMappings.Add("JunIndCal", "JunIndCal")
                    .ColumnMappings.Add("JunIndCalLoc", "JunIndCalLoc")
                    .ColumnMappings.Add("JulIndCal", "JulIndCal")
                    .ColumnMappings.Add("JulIndCalLoc", "JulIndCalLoc")
                    .ColumnMappings.Add("AgoIndCal", "AgoIndCal")
                    .ColumnMappings.Add("AgoIndCalLoc", "AgoIndCalLoc")
                    .ColumnMappings.Add("SetIndCal", "SetIndCal")
                    .ColumnMappings.Add("SetIndCalLoc", "SetIndCalLoc")
                    .ColumnMappings.Add("OutIndCal", "OutIndCal")
                    .ColumnMappings.Add("OutIndCalLoc", "OutIndCalLoc")
                    .ColumnMappings.Add("NovIndCal", "NovIndCal")
                    .ColumnMappings.Add("NovIndCalLoc", "NovIndCalLoc")
                    .ColumnMappings.Add("DezIndCal", "DezIndCal")
                    .ColumnMappings.Add("DezIndCalLoc", "DezIndCalLoc")
                    .ColumnMappings.Add("TotIndCal", "TotIndCal")
                    .ColumnMappings.Add("TotIndCalLoc", "TotIndCalLoc")
                    .ColumnMappings.Add("UndTipInd", "UndTipInd")
                End With

                ' The row assignments below use column names of the table from
                ' CriarTabelaIndicadores. A name that table lacks makes the DataRow indexer raise
                ' an ArgumentException.
                Dim tabela As DataTable = CriarTabelaIndicadores()

                For Each indreg As RegIndicador In listIndicadores
                    ' A cancel here skips the remaining entries, but WriteToServer still runs
                    ' afterwards with the rows collected so far.
                    If BWIndPT.CancellationPending Then
                        e.Cancel = True
                        Continue For
                    End If
                    ' The totals and the zero filter are the same as in the JET branch, so both
                    ' paths write the same set of entries.
                    indreg.TotIndCal = indreg.JanIndCal + indreg.FevIndCal + indreg.MarIndCal + indreg.AbrIndCal + indreg.MaiIndCal + indreg.JunIndCal + indreg.JulIndCal + indreg.AgoIndCal + indreg.SetIndCal + indreg.OutIndCal + indreg.NovIndCal + indreg.DezIndCal
                    indreg.TotIndCalLoc = indreg.JanIndCalLoc + indreg.FevIndCalLoc + indreg.MarIndCalLoc + indreg.AbrIndCalLoc + indreg.MaiIndCalLoc + indreg.JunIndCalLoc + indreg.JulIndCalLoc + indreg.AgoIndCalLoc + indreg.SetIndCalLoc + indreg.OutIndCalLoc + indreg.NovIndCalLoc + indreg.DezIndCalLoc
                    If indreg.TotIndCal = 0 And indreg.TotIndCalLoc = 0 Then
                        Continue For
                    End If

                    ' NewRow gives a row with the table's schema, and the row joins the table only
                    ' at Rows.Add.
                    Dim row As DataRow = tabela.NewRow
                    row("CodTipEnt") = indreg.CodTipEntidade
                    row("CodSistem") = If(indreg.CodTipEntidade = "S", indreg.CodEntidade, "")
                    row("CodObjeto") = If(indreg.CodTipEntidade = "O", indreg.CodEntidade, "")
                    row("CodCenCst") = If(indreg.CodTipEntidade = "C", indreg.CodEntidade, "")
                    row("CodCliNte") = If(indreg.CodTipEntidade = "E", indreg.CodEntidade, "")
                    row("CodTipMan") = ""
                    row("CodTipTrb") = ""
                    row("CodTipInd") = indreg.CodIndicador
                    row("CodNamInd") = indreg.CodNamInd
                    ' The year comes from Ano, as in the JET branch, and equals each entry's
                    ' AnoIndCal.
                    row("AnoIndCal") = Ano
                    row("JanIndCal") = indreg.JanIndCal
                    row("JanIndCalLoc") = indreg.JanIndCalLoc
                    row("FevIndCal") = indreg.FevIndCal
                    row("FevIndCalLoc") = indreg.FevIndCalLoc
                    row("MarIndCal") = indreg.MarIndCal
                    row("MarIndCalLoc") = indreg.MarIndCalLoc
                    row("AbrIndCal") = indreg.AbrIndCal
                    row("AbrIndCalLoc") = indreg.AbrIndCalLoc
                    row("MaiIndCal") = indreg.MaiIndCal
                    row("MaiIndCalLoc") = indreg.MaiIndCalLoc
                    row("JunIndCal") = indreg.JunIndCal
                    row("JunIndCalLoc") = indreg.JunIndCalLoc
                    row("JulIndCal") = indreg.JulIndCal
                    row("JulIndCalLoc") = indreg.JulIndCalLoc
                    row("AgoIndCal") = indreg.AgoIndCal
                    row("AgoIndCalLoc") = indreg.AgoIndCalLoc
                    row("SetIndCal") = indreg.SetIndCal
                    row("SetIndCalLoc") = indreg.SetIndCalLoc
                    row("OutIndCal") = indreg.OutIndCal
                    row("OutIndCalLoc") = indreg.OutIndCalLoc
                    row("NovIndCal") = indreg.NovIndCal
                    row("NovIndCalLoc") = indreg.NovIndCalLoc
                    row("DezIndCal") = indreg.DezIndCal
                    row("DezIndCalLoc") = indreg.DezIndCalLoc
                    row("TotIndCal") = indreg.TotIndCal
                    row("TotIndCalLoc") = indreg.TotIndCalLoc
                    row("UndTipInd") = indreg.UndTipInd
                    '*
                    tabela.Rows.Add(row)
                Next
                Try
                    ' WriteToServer sends every collected row of the year into Indicadores in one
                    ' operation.
                    BulkInsert.DestinationTableName = "Indicadores"
                    ' A failed write is raised again by the Catch below, ending the run with
                    ' the error. Because the deletes already ran, the year is then left with
                    ' none of these indicators stored for the affected entities.
                    BulkInsert.WriteToServer(tabela)
                Catch ex As Exception
                    ' Throw with no argument rethrows the same exception with its original stack
                    ' trace. Because it leaves DoWork, BackgroundWorker passes it to
                    ' RunWorkerCompleted as e.Error, and the re-queue and clean-up after the loop
                    ' do not run.
                    Throw
                Finally
                    ' Close runs on success and on failure alike, releasing the bulk copy before
                    ' the next year builds its own.
                    BulkInsert.Close()
                End Try
                ' Clearing the table drops its rows; the next year builds a fresh table through
                ' CriarTabelaIndicadores.
                tabela.Clear()
            End If
        Next

        ' A cancelled run puts its inputs back in the queue, so the next run recalculates them.
        If e.Cancel Then InputIndPTS.AddRange(listPTs)


        ' The lookup datasets and working lists are locals of this handler. Clearing them drops
        ' their contents as the run ends, whether it finished or was cancelled.
        dsSistemas.Clear()
        dsObjecto.Clear()
        dsCenCst.Clear()
        listAnos.Clear()
        listPaiObjectos.Clear()
        listPaiSistema.Clear()
        listPaiCenCst.Clear()
        listClientes.Clear()
    End Sub

End Class
