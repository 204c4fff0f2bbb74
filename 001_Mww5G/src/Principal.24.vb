' Rebuilds the parameter dashboard in TBLLVDashboardParametros for the current user from two
' database reads. The first read lists the user's FuncParamItems rows, and the method turns their
' entity types and codes into a filter for the second read, which fetches twelve months of
' Indicadores values. A second pass over the same rows then builds one block per NroTipInd group:
' a title label, then a list view and/or a column chart chosen by NroTblGrp. Each later row of the
' group adds one list line and/or one chart series to the controls its block created. The table is
' hidden and emptied first and shown again at the end, so each call replaces what the previous
' call built.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window

Imports WindowsControl
Imports ObsaRen
Imports PluginAcessos

Partial Public Class Principal
    Inherits Form

#Region "DashboardParametros"

    ''' <summary>
    ''' Takes no arguments and returns nothing; everything it produces lands in
    ''' TBLLVDashboardParametros. Each control added to the table is preceded by exactly one
    ''' RowStyles.Add, so the nth row style always sizes the nth row: 30 for a title, 250 for a
    ''' list, 300 for a chart. Errors raised while building the dashboard are shown in a dialog and
    ''' not rethrown, so the table is still made visible afterwards, possibly with only part of the
    ''' blocks.
    ''' </summary>
    Public Sub CarregarDashboardParametros()

        ' #### Preencher Lista ####
        Dim Grafico As New Chart
        ' Set only when a new NroTipInd block opens. Later rows of the same block reuse it to
        ' filter indicator rows and to decide which currency columns to read.
        Dim NomeInd As String = String.Empty
        Dim SQL As String = String.Empty
        ' Filter fragments for the second query, one per entity type. An empty fragment means no
        ' row of that type was seen, and it is left out of the WHERE clause.
        Dim SQLCodTipEnt_P As String = String.Empty
        Dim SQLCodTipEnt_S As String = String.Empty
        Dim SQLCodTipEnt_C As String = String.Empty
        ' Indicator rows matching the current parameter row. It is reset to Nothing for every row,
        ' so a row that cannot be matched adds nothing to the list or the chart.
        Dim RowsIndic() As DataRow
        ' Replaced by the second query's result when any fragment is built. Otherwise it stays
        ' this empty set and no block is rendered.
        Dim DSIndic As New DataSet
        ' VB names are case-insensitive, so the Idioma used further down is this same local.
        Dim idioma As Integer = Propriedades.Idioma

        ' Always points at the list view created most recently. Rows that follow a block's first
        ' row append their items to it, so it must survive across loop iterations.
        Dim ListViewMWW As New ListViewMWW
        ' Next free row index in the table. It is incremented after every label, list or chart
        ' added, which keeps controls stacked top to bottom in creation order.
        Dim QtdItemRenderizado As Integer = 0
        ' Last NroTipInd seen. It starts at 0, so on the first row a block opens only when
        ' NroTipInd differs from 0.
        Dim NroTipIndAux As Integer = 0
        Dim NomeSTDParam As String = String.Empty
        ' Running sum of the twelve monthly values of one parameter row; it is reset before each
        ' month loop.
        Dim TotalIndc As Double = 0
        ' Value for one month. It is reset to 0 before each month, so a month with no matching
        ' year row, or a null cell, shows 0.
        Dim DadoMensal As Double = 0

        ' Hidden while its children are disposed and rebuilt, so the half-built dashboard is never
        ' drawn; it is shown again at the end of the method.
        TBLLVDashboardParametros.Visible = False
        ' Walks backwards because disposing a control removes it from its parent's Controls
        ' collection, which would shift later indexes under a forward loop.
        For Idx As Integer = TBLLVDashboardParametros.Controls.Count - 1 To 0 Step -1
            Dim Ctl As Control = TBLLVDashboardParametros.Controls(Idx)
            ' The font is read before Dispose because it is still needed afterwards for Labels.
            Dim Fnt As Font = Ctl.Font
            Ctl.Dispose()
            ' Every Label this method creates gets its own new Font, so the Label's font is owned
            ' here and released with it. Fonts of other control types are not disposed.
            If TypeOf Ctl Is Label Then Fnt.Dispose()
        Next
        ' Clears whatever disposal left behind, and drops the old row styles so the new
        ' RowStyles.Add calls start again at row 0.
        TBLLVDashboardParametros.Controls.Clear()
        TBLLVDashboardParametros.RowStyles.Clear()

        ' Lists every parameter row of the current user with its entity type, system and
        ' cost-center codes, and their descriptions in the user's language. NroTblGrp comes from
        ' FuncParam and is null when no FuncParam row matches all four keys. Ordering by NroTipInd
        ' keeps the rows of one indicator together, which the block-start test in the second pass
        ' depends on.
        SQL = "SELECT " &
              "FuncParamItems.NroTipInd, " &
              "FuncParamItems.CodTipEnt, " &
              "FuncParamItems.CodTipInd, " &
              "FuncParamItems.NroTipEnt, " &
              "FuncParam.NroTblGrp, " &
              "FuncParamItems.CodSistem, " &
              DscParam.DscSistema(idioma) & ", " &
              "FuncParamItems.CodCenCst, " &
              DscParam.DscCentroCusto(idioma) & " " &
              "FROM (((FuncParamItems " &
              "LEFT JOIN FuncParam ON FuncParamItems.CodFunCnr = FuncParam.CodFunCnr AND " &
              "FuncParamItems.NroTipInd = FuncParam.NroTipInd AND " &
              "FuncParamItems.CodTipEnt = FuncParam.CodTipEnt AND " &
              "FuncParamItems.CodTipInd = FuncParam.CodTipInd) " &
              "LEFT JOIN Sistemas ON FuncParamItems.CodSistem = Sistemas.CodSistem) " &
              "LEFT JOIN Cencusto ON FuncParamItems.CodCenCst = Cencusto.CodCenCst) " &
              "WHERE FuncParamItems.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' " &
              "ORDER BY " &
              "FuncParamItems.NroTipInd, " &
              "FuncParamItems.NroTipEnt"

        ' The first result set is disposed when the With block ends, after its explicit Clear.
        Using DSParam As DataSet = BDSelect(SQL)
        With DSParam


            ' An Integer used as a condition, so any table count other than 0 counts as true.
            If .Tables.Count Then

                ' Everything that builds the dashboard runs inside this Try, so any exception
                ' stops the remaining rows and shows the error form instead.
                Try

                    ' Varrer e Agrupar Centro de Custos
                    For Each Row As DataRow In .Tables(0).Rows

                        ' First pass: only collects filter text, creates no controls. Rows with a
                        ' null or unknown CodTipEnt are skipped here.
                        If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "P" Then

                            ' Repeated P rows leave the fragment unchanged, and no code list is
                            ' attached, so every P indicator row is fetched.
                            SQLCodTipEnt_P = If(SQLCodTipEnt_P = "", "CodTipEnt = 'P' ", SQLCodTipEnt_P)

                        ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "S" Then

                            ' The opening bracket wraps the type test together with the optional
                            ' code list that follows.
                            SQLCodTipEnt_S = If(SQLCodTipEnt_S = "", "(CodTipEnt = 'S' ", SQLCodTipEnt_S)

                            If Not Row.IsNull("CodSistem") AndAlso Row("CodSistem") <> "" Then
                                ' The first code is recognised by the fragment still equalling the
                                ' bare opening text. For systems A then B the fragment becomes
                                ' "(CodTipEnt = 'S' AND (CodSistem = 'A' OR CodSistem = 'B' ",
                                ' which the closing step below turns into "(CodTipEnt = 'S' AND
                                ' (CodSistem = 'A' OR CodSistem = 'B'))". Duplicate codes only
                                ' repeat an OR term.
                                SQLCodTipEnt_S &= If(SQLCodTipEnt_S = "(CodTipEnt = 'S' ", "AND (CodSistem = '", "OR CodSistem = '") & FixString(Row("CodSistem")) & "' "
                            End If

                        ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "C" Then

                            ' Same construction as the S fragment, with cost-center codes in place
                            ' of system codes.
                            SQLCodTipEnt_C = If(SQLCodTipEnt_C = "", "(CodTipEnt = 'C' ", SQLCodTipEnt_C)

                            If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then
                                ' If no C row carries a code, the fragment stays "(CodTipEnt = 'C'
                                ' " and closes to "(CodTipEnt = 'C')", which matches C indicator
                                ' rows of every cost center.
                                SQLCodTipEnt_C &= If(SQLCodTipEnt_C = "(CodTipEnt = 'C' ", "AND (CodCenCst = '", "OR CodCenCst = '") & FixString(Row("CodCenCst")) & "' "
                            End If

                        End If

                    Next Row

                    ' The closing brackets end the inner code list, when one was opened, and the
                    ' outer type group opened above. A type with no rows stays empty and adds nothing.
                    SQLCodTipEnt_S = SQLCodTipEnt_S.Trim & If(SQLCodTipEnt_S.Trim <> "", If(SQLCodTipEnt_S.Contains("AND ("), ")) ", ") "), "")

                    ' Example: with cost centers X and Y the result is "(CodTipEnt = 'C' AND
                    ' (CodCenCst = 'X' OR CodCenCst = 'Y'))" followed by a space, which the
                    ' composition below trims.
                    SQLCodTipEnt_C = SQLCodTipEnt_C.Trim & If(SQLCodTipEnt_C.Trim <> "", If(SQLCodTipEnt_C.Contains("AND ("), ")) ", ") "), "")

                    ' When none of the user's rows has type P, S or C, nothing below runs: no
                    ' query, no title, list or chart, so the dashboard is left empty.
                    If SQLCodTipEnt_P <> "" Or SQLCodTipEnt_S <> "" Or SQLCodTipEnt_C <> "" Then

                        ' Fetches indicator rows for the previous and the current calendar year,
                        ' which together cover the twelve displayed months. The fragments are
                        ' joined with OR only between non-empty ones. For P plus system A the
                        ' condition reads "(CodTipEnt = 'P' OR (CodTipEnt = 'S' AND (CodSistem =
                        ' 'A')) )".
                        SQL = "SELECT " &
                              "CodTipEnt, " &
                              "CodSistem, " &
                              "CodCenCst, " &
                              "CodTipInd, " &
                              "AnoIndCal, " &
                              "JanIndCal, JanIndCalLoc, " &
                              "FevIndCal, FevIndCalLoc, " &
                              "MarIndCal, MarIndCalLoc, " &
                              "AbrIndCal, AbrIndCalLoc, " &
                              "MaiIndCal, MaiIndCalLoc, " &
                              "JunIndCal, JunIndCalLoc, " &
                              "JulIndCal, JulIndCalLoc, " &
                              "AgoIndCal, AgoIndCalLoc, " &
                              "SetIndCal, SetIndCalLoc, " &
                              "OutIndCal, OutIndCalLoc, " &
                              "NovIndCal, NovIndCalLoc, " &
                              "DezIndCal, DezIndCalLoc, " &
                              "TotIndCal, TotIndCalLoc " &
                              "FROM Indicadores WHERE " &
                              "(AnoIndCal = " & Now.Date.AddMonths(-12).Year & " OR " &
                              "AnoIndCal = " & Now.Date.Year & ") AND (" &
                                                           SQLCodTipEnt_P &
                                                           If(SQLCodTipEnt_S <> "" And SQLCodTipEnt_P <> "", "OR " & SQLCodTipEnt_S, SQLCodTipEnt_S) &
                                                           If(SQLCodTipEnt_C <> "" And (SQLCodTipEnt_P <> "" Or SQLCodTipEnt_S <> ""), "OR " & SQLCodTipEnt_C.Trim, SQLCodTipEnt_C.Trim) &
                              ")"

                        ' Read once, then filtered in memory for every parameter row through
                        ' DataTable.Select.
                        DSIndic = BDSelect(SQL)

                        ' Second pass over the same ordered rows. Each row may open a new block
                        ' and then contributes its own line and series to the block currently
                        ' open.
                        For Each Row As DataRow In .Tables(0).Rows

                            ' A change of NroTipInd opens a new block. The rows after it that
                            ' share the value reuse the title, list and chart created here.
                            If Not Row.IsNull("NroTipInd") AndAlso Row("NroTipInd") <> NroTipIndAux Then

                                NroTipIndAux = Row("NroTipInd")

                                ' Style for the title row that the label below occupies.
                                TBLLVDashboardParametros.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

                                ' The block's title is built from the indicator code converted by
                                ' Indicadores.ConverterParamAutoIndicador in the user's language.
                                NomeInd = If(Not Row.IsNull("CodTipInd"), Row.Item("CodTipInd"), "")
                                NomeSTDParam = Indicadores.ConverterParamAutoIndicador(NomeInd, Idioma)

                                ' Exact, case-sensitive matches add one LoadString text per known
                                ' indicator code. A code not in this chain keeps only the
                                ' converted name.
                                If NomeInd = "CM" Then
                                    NomeSTDParam &= " - " & LoadString("F1281")
                                ElseIf NomeInd = "CMP" Then
                                    NomeSTDParam &= " - " & LoadString("F1326")
                                ElseIf NomeInd = "CMCD" Then
                                    NomeSTDParam &= " - " & LoadString("F2921")
                                ElseIf NomeInd = "CMC" Then
                                    NomeSTDParam &= " - " & LoadString("F1324")
                                ElseIf NomeInd = "CPI" Then
                                    NomeSTDParam &= " - " & LoadString("F1318")
                                ElseIf NomeInd = "CLM" Then
                                    NomeSTDParam &= " - " & LoadString("F1320")
                                ElseIf NomeInd = "CSE" Then
                                    NomeSTDParam &= " - " & LoadString("F1322")
                                ElseIf NomeInd = "NOT" Then
                                    NomeSTDParam &= " - " & LoadString("F1443")
                                ElseIf NomeInd = "NOTP" Then
                                    NomeSTDParam &= " - " & LoadString("F1445")
                                ElseIf NomeInd = "NOTCD" Then
                                    NomeSTDParam &= " - " & LoadString("F2923")
                                ElseIf NomeInd = "NAV" Then
                                    NomeSTDParam &= " - " & LoadString("F1342")
                                ElseIf NomeInd = "NOTR" Then
                                    NomeSTDParam &= " - " & LoadString("F2367")
                                ElseIf NomeInd = "NOTRP" Then
                                    NomeSTDParam &= " - " & LoadString("F2925")
                                ElseIf NomeInd = "NOTRN" Then
                                    NomeSTDParam &= " - " & LoadString("F2927")
                                ElseIf NomeInd = "NOTRC" Then
                                    NomeSTDParam &= " - " & LoadString("F2929")
                                ElseIf NomeInd = "NPT" Then
                                    NomeSTDParam &= " - " & LoadString("F1447")
                                ElseIf NomeInd = "NPA" Then
                                    NomeSTDParam &= " - " & LoadString("F2931")
                                ElseIf NomeInd = "NPR" Then
                                    NomeSTDParam &= " - " & LoadString("F2933")
                                ElseIf NomeInd = "RF" Then
                                    NomeSTDParam &= " - " & LoadString("F0582")
                                ElseIf NomeInd = "TRQ" Then
                                    NomeSTDParam &= " - " & LoadString("F1457")
                                ElseIf NomeInd = "TF" Then
                                    NomeSTDParam &= " - " & LoadString("F1336")
                                ElseIf NomeInd = "TIA" Then
                                    NomeSTDParam &= " - " & LoadString("F1340")
                                ElseIf NomeInd = "TIM" Then
                                    NomeSTDParam &= " - " & LoadString("F1338")
                                ElseIf NomeInd = "TDE" Then
                                    NomeSTDParam &= " - " & LoadString("F2934")
                                ElseIf NomeInd = "PDI" Then
                                    NomeSTDParam &= " - " & LoadString("F2935")
                                ElseIf NomeInd = "TDM" Then
                                    NomeSTDParam &= " - " & LoadString("F2936")
                                ElseIf NomeInd = "TDM-T" Then
                                    NomeSTDParam &= " - " & LoadString("F5262")
                                ElseIf NomeInd = "TDR" Then
                                    NomeSTDParam &= " - " & LoadString("F2937")
                                ElseIf NomeInd = "TDR-T" Then
                                    NomeSTDParam &= " - " & LoadString("F5263")
                                ElseIf NomeInd = "HHT" Then
                                    NomeSTDParam &= " - " & LoadString("F1334")
                                ElseIf NomeInd = "HHMP" Then
                                    NomeSTDParam &= " - " & LoadString("F1330")
                                ElseIf NomeInd = "HHMN" Then
                                    NomeSTDParam &= " - " & LoadString("F1332")
                                ElseIf NomeInd = "HHMC" Then
                                    NomeSTDParam &= " - " & LoadString("F1328")
                                End If

                                ' The entity-type suffix comes from the block's first row, even if
                                ' later rows of the same NroTipInd have another type.
                                If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "P" Then

                                    NomeSTDParam &= " - " & LoadString("F1454")

                                ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "S" Then

                                    NomeSTDParam &= " - " & LoadString("F0236")

                                ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "C" Then

                                    NomeSTDParam &= " - " & LoadString("F0220")

                                End If

                                ' Full-width title filling the 30-pixel row. Its new Font is what
                                ' the cleanup loop at the next call disposes.
                                Dim Lbl As New Label With
                                    {
                                        .BackColor = Color.White,
                                        .Font = New Font("Segoe UI", 9, FontStyle.Bold),
                                        .TextAlign = ContentAlignment.MiddleCenter,
                                        .Dock = DockStyle.Fill,
                                        .Margin = New Padding(5, 5, 2, 0),
                                        .Text = NomeSTDParam
                                    }

                                ' Single-column layout: every control goes into column 0 at the
                                ' next free row.
                                TBLLVDashboardParametros.Controls.Add(Lbl, 0, QtdItemRenderizado)
                                QtdItemRenderizado += 1

                                ' NroTblGrp 0 gives both a list and a chart, 1 only the list, 2
                                ' only the chart. Any other value, or null, leaves the block with
                                ' its title alone.
                                If Not Row.IsNull("NroTblGrp") AndAlso (Row("NroTblGrp") = 0 Or Row("NroTblGrp") = 1) Then

                                    TBLLVDashboardParametros.RowStyles.Add(New RowStyle(SizeType.Absolute, 250))

                                    ' From here on, the following rows add their items to this new
                                    ' list view.
                                    ListViewMWW = New ListViewMWW
                                    With ListViewMWW
                                        .View = System.Windows.Forms.View.Details
                                        .BorderStyle = BorderStyle.None

                                        ' The first column is labelled by entity type and holds
                                        ' the code and description of each line added later.
                                        If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "P" Then

                                            .Columns.Add(LoadString("F1454"), 300, HorizontalAlignment.Left)

                                        ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "S" Then

                                            .Columns.Add(LoadString("F0236"), 300, HorizontalAlignment.Left)

                                        ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "C" Then

                                            .Columns.Add(LoadString("F0220"), 300, HorizontalAlignment.Left)

                                        End If

                                        ' Twelve month columns from eleven months ago up to the
                                        ' current month, oldest first. If the current month is
                                        ' March, they run April to December of the previous year,
                                        ' then January to March. Each column takes its heading
                                        ' text from the month number, not the year.
                                        For i = -11 To 0
                                            If Now.Date.AddMonths(i).Month = 1 Then
                                                .Columns.Add(LoadString("F1208"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 2 Then
                                                .Columns.Add(LoadString("F1209"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 3 Then
                                                .Columns.Add(LoadString("F1210"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 4 Then
                                                .Columns.Add(LoadString("F1211"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 5 Then
                                                .Columns.Add(LoadString("F1212"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 6 Then
                                                .Columns.Add(LoadString("F1213"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 7 Then
                                                .Columns.Add(LoadString("F1214"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 8 Then
                                                .Columns.Add(LoadString("F1215"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 9 Then
                                                .Columns.Add(LoadString("F1216"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 10 Then
                                                .Columns.Add(LoadString("F1217"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 11 Then
                                                .Columns.Add(LoadString("F1218"), 100, HorizontalAlignment.Right)
                                            ElseIf Now.Date.AddMonths(i).Month = 12 Then
                                                .Columns.Add(LoadString("F1219"), 100, HorizontalAlignment.Right)
                                            End If
                                        Next

                                        ' Last column, filled with the sum of the twelve monthly
                                        ' cells of each line.
                                        .Columns.Add(LoadString("F0100"), 100, HorizontalAlignment.Right)

                                        .FullRowSelect = True
                                        .HideSelection = False
                                        .MultiSelect = False
                                        .Margin = New Padding(5, 0, 2, 0)
                                        .Dock = DockStyle.Fill
                                    End With

                                    TBLLVDashboardParametros.Controls.Add(ListViewMWW, 0, QtdItemRenderizado)

                                    ' Called once the list is in the table and has all its
                                    ' columns.
                                    RedimListView(ListViewMWW)

                                    QtdItemRenderizado += 1

                                End If

                                ' The chart block is created after the list, so for NroTblGrp 0
                                ' the chart sits directly below the list.
                                If Not Row.IsNull("NroTblGrp") AndAlso (Row("NroTblGrp") = 0 Or Row("NroTblGrp") = 2) Then

                                    TBLLVDashboardParametros.RowStyles.Add(New RowStyle(SizeType.Absolute, 300))
                                    Grafico = New Chart

                                    With Grafico
                                        ' A single chart area, so every series of the block is
                                        ' drawn on the same axes.
                                        .ChartAreas.Add(New ChartArea)

                                        .Legends.Add(
                                        New Legend With
                                        {
                                            .Alignment = StringAlignment.Center,
                                            .Docking = Docking.Bottom,
                                            .Font = New Font("Segoe UI", 8.25, FontStyle.Regular)
                                        })

                                        .Margin = New Padding(5, 0, 2, 0)
                                        .Dock = DockStyle.Fill
                                    End With

                                    TBLLVDashboardParametros.Controls.Add(Grafico, 0, QtdItemRenderizado)
                                    QtdItemRenderizado += 1

                                End If

                            End If

                            ' Cleared for every row so a match from a previous row is never
                            ' reused.
                            RowsIndic = Nothing

                            If DSIndic.Tables.Count Then

                                If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "P" Then

                                    ' P rows are matched on type and indicator code only.
                                    RowsIndic = DSIndic.Tables(0).Select("CodTipEnt = 'P' AND CodTipInd = '" & FixString(NomeInd) & "'")

                                ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "S" Then

                                    ' An S row without a system code leaves RowsIndic as Nothing
                                    ' and contributes neither a list line nor a series.
                                    If Not Row.IsNull("CodSistem") AndAlso Row("CodSistem") <> "" Then
                                        RowsIndic = DSIndic.Tables(0).Select("CodTipEnt = 'S' AND CodSistem = '" & FixString(Row("CodSistem")) & "' AND CodTipInd = '" & FixString(NomeInd) & "'")
                                    End If

                                ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "C" Then

                                    If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then
                                        ' Each row is matched on its own cost-center code, so one
                                        ' C block can hold one line and one series per configured
                                        ' cost center.
                                        RowsIndic = DSIndic.Tables(0).Select("CodTipEnt = 'C' AND CodCenCst = '" & FixString(Row("CodCenCst")) & "' AND CodTipInd = '" & FixString(NomeInd) & "'")
                                    End If

                                End If

                            End If

                            ' Select returns an empty array rather than Nothing when no indicator
                            ' row matches, so a configured row without data still adds a line and
                            ' a series of zeros.
                            If RowsIndic IsNot Nothing Then

                                ' #### ListView Parametros-Indicadores Dashboard ####
                                If Not Row.IsNull("NroTblGrp") AndAlso (Row("NroTblGrp") = 0 Or Row("NroTblGrp") = 1) Then

                                    ' One line per parameter row: text first, then twelve month
                                    ' cells and a total, in the same order as the columns.
                                    Dim ListViewItem As New ListViewItem

                                    If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "P" Then

                                        ListViewItem.Text = LoadString("F1454")

                                    ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "S" Then

                                        ' The code is followed directly by the text that
                                        ' DscParam.DscSistema returns for this row, with no
                                        ' separator added here.
                                        ListViewItem.Text = CType(If(Not Row.IsNull("CodSistem"), Row.Item("CodSistem"), ""), String) & DscParam.DscSistema(Row, Idioma, True)

                                    ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "C" Then

                                        ListViewItem.Text = CType(If(Not Row.IsNull("CodCenCst"), Row.Item("CodCenCst"), ""), String) & DscParam.DscCentroCusto(Row, Idioma, True)

                                    End If

                                    TotalIndc = 0

                                    ' The same window as the month columns, so the kth subitem
                                    ' added lands under the kth month heading.
                                    For i = -11 To 0
                                        DadoMensal = 0

                                        ' Each branch reads the column pair of one calendar month;
                                        ' the other branches differ only in the month prefix of
                                        ' the column names.
                                        If Now.Date.AddMonths(i).Month = 1 Then
                                            For Each dr In RowsIndic

                                                ' Picks the row of the year that month falls in.
                                                ' Should several rows match that year, the last one
                                                ' overwrites the earlier values; they are not added
                                                ' together.
                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    ' Indicators whose code starts with C read the
                                                    ' local-currency ...Loc columns when MoedaLocal is
                                                    ' set and differs from MoedaGlobal. All other cases
                                                    ' read the base columns.
                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("JanIndCalLoc"), dr.Item("JanIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("JanIndCal"), dr.Item("JanIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 2 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("FevIndCalLoc"), dr.Item("FevIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("FevIndCal"), dr.Item("FevIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 3 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("MarIndCalLoc"), dr.Item("MarIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("MarIndCal"), dr.Item("MarIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 4 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("AbrIndCalLoc"), dr.Item("AbrIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("AbrIndCal"), dr.Item("AbrIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 5 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("MaiIndCalLoc"), dr.Item("MaiIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("MaiIndCal"), dr.Item("MaiIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 6 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("JunIndCalLoc"), dr.Item("JunIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("JunIndCal"), dr.Item("JunIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 7 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("JulIndCalLoc"), dr.Item("JulIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("JulIndCal"), dr.Item("JulIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 8 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("AgoIndCalLoc"), dr.Item("AgoIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("AgoIndCal"), dr.Item("AgoIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 9 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("SetIndCalLoc"), dr.Item("SetIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("SetIndCal"), dr.Item("SetIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 10 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("OutIndCalLoc"), dr.Item("OutIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("OutIndCal"), dr.Item("OutIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 11 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("NovIndCalLoc"), dr.Item("NovIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("NovIndCal"), dr.Item("NovIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                        ElseIf Now.Date.AddMonths(i).Month = 12 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("DezIndCalLoc"), dr.Item("DezIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("DezIndCal"), dr.Item("DezIndCal"), 0)
                                                    End If

                                                End If

                                            Next

                                        End If

                                        ' Appended once per loop pass, whether or not a value was
                                        ' found, so the line always has exactly twelve month
                                        ' cells.
                                        ListViewItem.SubItems.Add(DadoMensal.ToDecimal)
                                        ' The total adds the displayed months only. For example,
                                        ' twelve months of 10 give 120, and the TotIndCal column
                                        ' is not read.
                                        TotalIndc += DadoMensal

                                    Next i

                                    ' Placed last, after the twelve month cells, under the total
                                    ' column.
                                    ListViewItem.SubItems.Add(TotalIndc.ToDecimal)

                                    ' Added to the list of the block currently open.
                                    ListViewMWW.Items.Add(ListViewItem)

                                End If

                                ' #### Chart Dashboard ####
                                If Not Row.IsNull("NroTblGrp") AndAlso (Row("NroTblGrp") = 0 Or Row("NroTblGrp") = 2) Then

                                    ' The series name is also its lookup key below, so it is the
                                    ' code alone: the LoadString text for P, the system code for
                                    ' S, the cost-center code for C.
                                    If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "P" Then

                                        NomeSTDParam = LoadString("F1454")

                                    ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "S" Then

                                        NomeSTDParam = If(Not Row.IsNull("CodSistem"), Row.Item("CodSistem"), "")

                                    ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "C" Then

                                        NomeSTDParam = If(Not Row.IsNull("CodCenCst"), Row.Item("CodCenCst"), "")

                                    End If

                                    ' Chart series names must be unique. A second row of the block
                                    ' with the same name makes Add throw, which the Catch turns
                                    ' into the error dialog and ends the rendering there.
                                    Grafico.Series.Add(NomeSTDParam)
                                    ' Column chart, one column per month.
                                    Grafico.Series(NomeSTDParam).ChartType = SeriesChartType.Column

                                    TotalIndc = 0

                                    ' Points are added oldest month first, so the x-axis reads
                                    ' left to right in time.
                                    For i = -11 To 0
                                        DadoMensal = 0

                                        If Now.Date.AddMonths(i).Month = 1 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("JanIndCalLoc"), dr.Item("JanIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("JanIndCal"), dr.Item("JanIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            ' The x-value is the month in two digits, a dash, then
                                            ' the year; month 3 of year Y gives "03-Y".
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 2 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("FevIndCalLoc"), dr.Item("FevIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("FevIndCal"), dr.Item("FevIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 3 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("MarIndCalLoc"), dr.Item("MarIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("MarIndCal"), dr.Item("MarIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 4 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("AbrIndCalLoc"), dr.Item("AbrIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("AbrIndCal"), dr.Item("AbrIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 5 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("MaiIndCalLoc"), dr.Item("MaiIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("MaiIndCal"), dr.Item("MaiIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 6 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("JunIndCalLoc"), dr.Item("JunIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("JunIndCal"), dr.Item("JunIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 7 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("JulIndCalLoc"), dr.Item("JulIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("JulIndCal"), dr.Item("JulIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 8 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("AgoIndCalLoc"), dr.Item("AgoIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("AgoIndCal"), dr.Item("AgoIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 9 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("SetIndCalLoc"), dr.Item("SetIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("SetIndCal"), dr.Item("SetIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 10 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("OutIndCalLoc"), dr.Item("OutIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("OutIndCal"), dr.Item("OutIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 11 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("NovIndCalLoc"), dr.Item("NovIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("NovIndCal"), dr.Item("NovIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                        ElseIf Now.Date.AddMonths(i).Month = 12 Then
                                            For Each dr In RowsIndic

                                                If Not dr.IsNull("AnoIndCal") AndAlso dr("AnoIndCal") = Now.Date.AddMonths(i).Year Then

                                                    If NomeInd.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                        DadoMensal = If(Not dr.IsNull("DezIndCalLoc"), dr.Item("DezIndCalLoc"), 0)
                                                    Else
                                                        DadoMensal = If(Not dr.IsNull("DezIndCal"), dr.Item("DezIndCal"), 0)
                                                    End If

                                                End If

                                            Next
                                            Grafico.Series(NomeSTDParam).Points.AddXY(Now.Date.AddMonths(i).Month.ToString("00") & "-" & Now.Date.AddMonths(i).Year.ToString, DadoMensal)

                                            ' Only reached in the December branch. Any twelve
                                            ' consecutive months contain exactly one December, so
                                            ' every series gets its legend text once.
                                            Grafico.Series(NomeSTDParam).LegendText = NomeSTDParam

                                        End If

                                        TotalIndc += DadoMensal

                                    Next i

                                End If

                            End If

                        Next Row

                        ' Empties the indicator rows once every block has been drawn.
                        DSIndic.Clear()

                    End If

                Catch ex As Exception
                    ' Any exception from the two loops ends in this modal error form showing only
                    ' its message. The method then carries on to the cleanup and shows the table.
                    Dim Frm As New ObsaRen.Erro With {.Produto = Produto}
                    Frm.CodErro.Text = ex.Message
                    Frm.ShowDialog()
                End Try

            End If
            ' Empties the parameter rows before the Using block disposes the set.
            .Clear()
        End With
        End Using

        ' Shown again after both a normal run and a caught error, revealing every block built so
        ' far.
        TBLLVDashboardParametros.Visible = True

    End Sub

#End Region

End Class
