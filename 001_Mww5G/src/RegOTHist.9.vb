' Loads the task list of one order, whose key is read from CodOT.Tag, into LVPreparacoes and fills
' the parallel TrfPrep list. A single query joins each task to its Biblioteca, TiposTrbPdr and
' Fichas rows. Each returned row then yields a ListViewItem, collected in LVIList, and a
' TarefasPrep appended to TrfPrep, and the two are tied together by the UltAptTrf value. The items
' go in as one batch between BeginUpdate and EndUpdate. After that the CSPreparacoes sorter is
' reattached, the list is sorted, its first item is selected and the columns are resized. The
' result depends on shared form state: MotorBD, Idioma, PedidosParam.VerificarOT, the three groups
' already defined on the list, and the sorter.
Imports System.Data.OleDb
Imports WindowsControl
Imports System.Drawing.Printing
Imports ObsaRen
Imports System.Data.SqlClient
Imports GalteTra
Imports Microsoft.SqlServer.Server
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports PluginAcessos
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Security.Cryptography

Partial Public Class RegOTHist
    Inherits Form

#Region "Carregar"

    ''' <summary>
    ''' This fills LVPreparacoes and TrfPrep with the active tasks of the order whose key is in
    ''' CodOT.Tag. Every call starts over: items, TrfPrep and both text boxes are cleared first,
    ''' so a second call reloads instead of appending.
    ''' </summary>
    Public Sub CarregarOTPrep()

        ' Holds the engine-specific filter on the active flag. It is appended right before ORDER
        ' BY, so any value placed here must end with a space or the SQL words run together.
        Dim where As String = String.Empty

        ' One variable is reused for every row. Each pass assigns it a fresh ListViewItem, so the
        ' items already queued in LVIList are not overwritten.
        Dim LVI As ListViewItem
        ' Items are gathered here instead of being added one at a time, so the ListView receives
        ' them all in a single AddRange after the loop has finished.
        Dim LVIList As New List(Of ListViewItem)
        Dim cod_plnman As String = String.Empty

        ' Old items are removed before anything else. A reload that fails in the row loop
        ' therefore shows an empty list, not the tasks of the previously loaded order.
        LVPreparacoes.Items.Clear()
        ' The sorter is detached while loading so items are not sorted as they go in. It is
        ' reattached and applied once at the end.
        LVPreparacoes.ListViewItemSorter = Nothing
        ' This is paired with the EndUpdate after the sort. That EndUpdate still runs when the
        ' row loop throws, because the Catch sits inside.
        LVPreparacoes.BeginUpdate()

        ' TrfPrep is rebuilt alongside the list. Entries are appended in query order, but the
        ' list is re-sorted at the end. A list position therefore need not match a TrfPrep
        ' index; match CodIntPrep against the item's Tag instead.
        TrfPrep.Clear()

        ' The caption is looked up in the string table by key, and a colon is appended. Only the
        ' key is fixed in this code.
        LBTrfPreparacoes.Text = Funcoes.LoadString("F0284") + ":"
        ' Emptied so no text from a previously shown task stays visible while this order loads, or
        ' when the order turns out to have no tasks.
        TrfPreparacoes.Text = ""
        ' The order is historical, so its task text and notes are shown read-only.
        TrfPreparacoes.ReadOnly = True

        ' Same pattern as the task caption above: looked-up text followed by a colon.
        LBObsPreparacoes.Text = Funcoes.LoadString("F0134") + ":"
        ' Emptied for the same reason as the task text box. Nothing in this method fills it again.
        ObsPreparacoes.Text = ""
        ' Read-only is set on every call, so the box cannot be left editable by whatever state the
        ' form was in before.
        ObsPreparacoes.ReadOnly = True

        ' Bit columns need a different literal per engine: JET accepts True, while SQL Server
        ' needs 1. With any other MotorBD value the filter is empty and inactive tasks are
        ' listed too.
        If MotorBD = "JET" Then
            ' JET takes the literal True for a Yes/No column. The trailing space keeps this
            ' fragment apart from the ORDER BY that follows.
            where = "AND TarefasOts.FlgActivo = True "
        ElseIf MotorBD = "SQL" Then
            ' SQL Server compares a bit column with 1 and rejects the word True, hence the
            ' separate literal.
            where = "AND TarefasOts.FlgActivo = 1 "
        End If

        ' The LEFT JOINs keep every task of the order even when it has no Biblioteca,
        ' TiposTrbPdr or Fichas match. The columns from the missing side come back null, and
        ' the checks below turn them into empty text. Task and library description columns are
        ' aliased with T and B prefixes because both tables carry the same DscPlnMan column
        ' names. The code below reads them only by those aliases. ORDER BY NroPlnMan sets the
        ' order in which rows are numbered within each group.
        Dim strSQL As String = "SELECT TarefasOts.UltAptTrf, Fichas.CodFicha_, TarefasOts.NroPlnMan, TarefasOts.CodTipTrf, TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, TarefasOts.DscPlnManBR AS TDscPlnManBR, TarefasOts.DscPlnManCZ AS TDscPlnManCZ, TarefasOts.DscPlnManEN AS TDscPlnManEN, TarefasOts.DscPlnManES AS TDscPlnManES, TarefasOts.DscPlnManFR AS TDscPlnManFR, TarefasOts.DscPlnManIT AS TDscPlnManIT, TarefasOts.DscPlnManNO AS TDscPlnManNO, TarefasOts.DscPlnManPL AS TDscPlnManPL, TarefasOts.DscPlnMan AS TDscPlnMan, TarefasOts.DscPlnManRO AS TDscPlnManRO, TarefasOts.DscPlnManRU AS TDscPlnManRU, TarefasOts.DscPlnManTH AS TDscPlnManTH, TarefasOts.DscPlnManVN AS TDscPlnManVN, TarefasOts.FlgPlnMan, Biblioteca.DscPlnManBR AS BDscPlnManBR, Biblioteca.DscPlnManCZ AS BDscPlnManCZ, Biblioteca.DscPlnManEN AS BDscPlnManEN, Biblioteca.DscPlnManES AS BDscPlnManES, Biblioteca.DscPlnManFR AS BDscPlnManFR, Biblioteca.DscPlnManIT AS BDscPlnManIT, Biblioteca.DscPlnManNO AS BDscPlnManNO, Biblioteca.DscPlnManPL AS BDscPlnManPL, Biblioteca.DscPlnMan AS BDscPlnMan, Biblioteca.DscPlnManRO AS BDscPlnManRO, Biblioteca.DscPlnManRU AS BDscPlnManRU, Biblioteca.DscPlnManTH AS BDscPlnManTH, Biblioteca.DscPlnManVN AS BDscPlnManVN, TarefasOts.CodPlnPrp, TarefasOts.DscPlnPrp, Biblioteca.CodTipPrd, TiposTrbPdr.DscTipPrdBR, TiposTrbPdr.DscTipPrdCZ, TiposTrbPdr.DscTipPrdEN, TiposTrbPdr.DscTipPrdES, TiposTrbPdr.DscTipPrdFR, TiposTrbPdr.DscTipPrdIT, TiposTrbPdr.DscTipPrdNO, TiposTrbPdr.DscTipPrdPL, TiposTrbPdr.DscTipPrd, TiposTrbPdr.DscTipPrdRO, TiposTrbPdr.DscTipPrdRU, TiposTrbPdr.DscTipPrdTH, TiposTrbPdr.DscTipPrdVN, TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManBR, TarefasOts.TxtPlnManCZ, TarefasOts.TxtPlnManEN, TarefasOts.TxtPlnManES, TarefasOts.TxtPlnManFR, TarefasOts.TxtPlnManIT, TarefasOts.TxtPlnManNO, TarefasOts.TxtPlnManPL, TarefasOts.TxtPlnManRO, TarefasOts.TxtPlnManRU, TarefasOts.TxtPlnManTH, TarefasOts.TxtPlnManVN, TarefasOts.ObsPlnMan, TarefasOts.RlzPlnMan, TarefasOts.ResPlnMan, TarefasOts.VerPlnMan " &
                                            "FROM (((TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) LEFT JOIN Fichas ON TarefasOts.UltAptFic = Fichas.UltAptFic) " &
                                            "WHERE TarefasOts.CodOrdClb = '" + FixString(CodOT.Tag) + "' " + where +
                                            "ORDER BY TarefasOts.NroPlnMan"

        ' BDSelect runs the finished string and returns a DataSet. The Using block disposes it
        ' once the rows have been read, whether the loop ended normally or through the Catch.
        ' Anything BDSelect itself raises is outside the Try below.
        Using ds As DataSet = BDSelect(strSQL)

            ' With no result table the loop is skipped, and the list ends up empty but is
            ' still sorted and resized.
            If ds.Tables.Count <> 0 Then
                ' The Try wraps the whole loop and the AddRange together. One row that throws
                ' therefore stops every later row as well, not only itself.
                Try
                    ' Only the first result table is read. Its rows arrive in NroPlnMan order
                    ' because of the ORDER BY in the query.
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' Rows without UltAptTrf are skipped completely and get neither an
                        ' item nor a TrfPrep entry, because that value is the key linking the
                        ' two.
                        If row.IsNull("UltAptTrf") = False Then
                            ' The Tag keeps the UltAptTrf column value as an Object, exactly as
                            ' the DataRow returned it, without converting it to text.
                            LVI = New ListViewItem With {.Tag = row("UltAptTrf")}

                            ' Letters map to fixed group keys: A to "1", B to "2" and C to
                            ' "3". Any other letter, or a null CodTipTrf, lands in "2". The
                            ' groups "1", "2" and "3" must already exist on LVPreparacoes.
                            ' Groups.Item returns Nothing for a missing key, the Items.Count
                            ' call then throws, and the Catch below drops the whole load.
                            If row.IsNull("CodTipTrf") = False AndAlso row("CodTipTrf").ToString.ToUpper = "A" Then
                                ' ToUpper in the test lets a lowercase "a" match too. Setting
                                ' Group adds the item to that group's Items collection at once, so
                                ' the count on the next line already includes this item. The first
                                ' "A" task is numbered "001" and the second "002".
                                LVI.Group = LVPreparacoes.Groups.Item("1")
                                ' The item text is the group's item count padded to three
                                ' digits, so a count of 7 gives "007". It is taken as each row
                                ' is read, so numbers follow NroPlnMan order inside each
                                ' group. They are not recomputed when the sorter reorders the
                                ' list at the end.
                                LVI.Text = LVPreparacoes.Groups.Item("1").Items.Count.ToString("000")
                            ElseIf row.IsNull("CodTipTrf") = False AndAlso row("CodTipTrf").ToString.ToUpper = "B" Then
                                ' "B" goes to group "2", the same group as the fallback branch
                                ' below. Tasks of type B and of any unknown type therefore share
                                ' one numbering sequence: rows typed B, null, B get "001", "002",
                                ' "003".
                                LVI.Group = LVPreparacoes.Groups.Item("2")
                                LVI.Text = LVPreparacoes.Groups.Item("2").Items.Count.ToString("000")
                            ElseIf row.IsNull("CodTipTrf") = False AndAlso row("CodTipTrf").ToString.ToUpper = "C" Then
                                ' "C" tasks get their own sequence in group "3". For example, rows
                                ' typed A, C, A, C in that order get texts 001, 001, 002, 002,
                                ' because each group counts only its own items.
                                LVI.Group = LVPreparacoes.Groups.Item("3")
                                LVI.Text = LVPreparacoes.Groups.Item("3").Items.Count.ToString("000")
                            Else
                                LVI.Group = LVPreparacoes.Groups.Item("2")
                                ' The count is read from group "2" after the item joined it,
                                ' matching the "B" branch exactly.
                                LVI.Text = LVPreparacoes.Groups.Item("2").Items.Count.ToString("000")
                            End If

                            ' This column is empty when the task has no matching Fichas row.
                            LVI.SubItems.Add(If(row.IsNull("CodFicha_") = False, row("CodFicha_"), ""))

                            ' The same string serves as a buffer for both the task column and
                            ' the type column. It is reset before each one so nothing carries
                            ' over from the previous row or column.
                            cod_plnman = ""
                            ' CodTipPrp decides where the task column comes from. "B" builds
                            ' it from CodPlnMan and a translated description, and "P" builds
                            ' it from CodPlnPrp and DscPlnPrp.
                            If row.IsNull("CodTipPrp") = False AndAlso row("CodTipPrp").ToString.ToUpper = "B" Then
                                ' The description is appended only when a code is present.
                                ' With no CodPlnMan the column stays empty even if a
                                ' description exists.
                                If row.IsNull("CodPlnMan") = False AndAlso row("CodPlnMan") <> "" Then
                                    ' The column starts as the bare code. The language branch
                                    ' below appends at most one " - " plus description, because
                                    ' each chain is an ElseIf sequence that stops at the first
                                    ' usable value.
                                    cod_plnman = row("CodPlnMan")

                                    ' The description is picked for the user's language, and
                                    ' the first non-empty value wins. The order is the task's
                                    ' column in that language, then the library's, then the
                                    ' task's unsuffixed column, then the library's. For
                                    ' example, with Idioma 4, CodPlnMan "P01", TDscPlnManFR
                                    ' empty and BDscPlnManFR "Graissage", the column shows
                                    ' "P01 - Graissage". An Idioma outside 0 to 12 uses only
                                    ' the unsuffixed pair.
                                    If Idioma = 0 Then

                                        ' The IsNull test must stay ahead of the comparison.
                                        ' AndAlso stops there, and comparing DBNull with a
                                        ' string throws.
                                        If row.IsNull("TDscPlnManEN") = False AndAlso row("TDscPlnManEN") <> "" Then
                                            ' The + joins the two strings first, since it binds
                                            ' tighter than &. Then & turns the column value into
                                            ' text. With CodPlnMan "P01" and TDscPlnManEN "Lube",
                                            ' the column reads "P01 - Lube".
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManEN")
                                        ElseIf row.IsNull("BDscPlnManEN") = False AndAlso row("BDscPlnManEN") <> "" Then
                                            ' Reached only when the task's own EN text is null or
                                            ' empty, so a library text never replaces a text
                                            ' stored on the task itself.
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManEN")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            ' The unsuffixed task text is tried before the
                                            ' unsuffixed library text. This keeps the
                                            ' task-before-library rule at the fallback level too.
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            ' If all four candidates are null or empty, nothing is
                                            ' appended and the column shows the bare code, for
                                            ' example "P01".
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 1 Then

                                        ' Same four-step order using the ES columns. With
                                        ' TDscPlnManES "X" and BDscPlnManES "Y" both filled, only
                                        ' "X" is shown, giving "P01 - X".
                                        If row.IsNull("TDscPlnManES") = False AndAlso row("TDscPlnManES") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManES")
                                        ElseIf row.IsNull("BDscPlnManES") = False AndAlso row("BDscPlnManES") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManES")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 2 Then

                                        ' Idioma 2 reads the unsuffixed columns directly.
                                        ' These are the same family of columns that is stored
                                        ' below as TxtPlnManPT, so this branch needs only two
                                        ' steps instead of four.
                                        If row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            ' When both unsuffixed texts are empty, Idioma 2 shows
                                            ' the code alone, like every other branch whose chain
                                            ' finds nothing.
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 3 Then

                                        ' The last two steps of every numbered branch repeat the
                                        ' same unsuffixed fallback. A change to the lookup order
                                        ' has to be made in each branch, in the Else, and again in
                                        ' the DscPrep chain further down.
                                        If row.IsNull("TDscPlnManRO") = False AndAlso row("TDscPlnManRO") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManRO")
                                        ElseIf row.IsNull("BDscPlnManRO") = False AndAlso row("BDscPlnManRO") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManRO")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 4 Then

                                        ' This is the branch traced in the example comment above.
                                        ' TDscPlnManFR is empty, so the second step supplies the
                                        ' library text.
                                        If row.IsNull("TDscPlnManFR") = False AndAlso row("TDscPlnManFR") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManFR")
                                        ElseIf row.IsNull("BDscPlnManFR") = False AndAlso row("BDscPlnManFR") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManFR")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 5 Then

                                        ' Same order with the BR columns. An empty TDscPlnManBR
                                        ' and BDscPlnManBR fall through to the unsuffixed pair.
                                        If row.IsNull("TDscPlnManBR") = False AndAlso row("TDscPlnManBR") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManBR")
                                        ElseIf row.IsNull("BDscPlnManBR") = False AndAlso row("BDscPlnManBR") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManBR")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 6 Then

                                        If row.IsNull("TDscPlnManRU") = False AndAlso row("TDscPlnManRU") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManRU")
                                        ElseIf row.IsNull("BDscPlnManRU") = False AndAlso row("BDscPlnManRU") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManRU")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 7 Then

                                        If row.IsNull("TDscPlnManVN") = False AndAlso row("TDscPlnManVN") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManVN")
                                        ElseIf row.IsNull("BDscPlnManVN") = False AndAlso row("BDscPlnManVN") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManVN")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 8 Then

                                        If row.IsNull("TDscPlnManIT") = False AndAlso row("TDscPlnManIT") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManIT")
                                        ElseIf row.IsNull("BDscPlnManIT") = False AndAlso row("BDscPlnManIT") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManIT")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 9 Then

                                        If row.IsNull("TDscPlnManCZ") = False AndAlso row("TDscPlnManCZ") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManCZ")
                                        ElseIf row.IsNull("BDscPlnManCZ") = False AndAlso row("BDscPlnManCZ") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManCZ")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 10 Then

                                        If row.IsNull("TDscPlnManPL") = False AndAlso row("TDscPlnManPL") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManPL")
                                        ElseIf row.IsNull("BDscPlnManPL") = False AndAlso row("BDscPlnManPL") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManPL")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 11 Then

                                        If row.IsNull("TDscPlnManNO") = False AndAlso row("TDscPlnManNO") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManNO")
                                        ElseIf row.IsNull("BDscPlnManNO") = False AndAlso row("BDscPlnManNO") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManNO")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    ElseIf Idioma = 12 Then

                                        If row.IsNull("TDscPlnManTH") = False AndAlso row("TDscPlnManTH") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnManTH")
                                        ElseIf row.IsNull("BDscPlnManTH") = False AndAlso row("BDscPlnManTH") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnManTH")
                                        ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    Else
                                        ' Any Idioma outside 0 to 12 lands here, and the behaviour
                                        ' is the same as the Idioma 2 branch.
                                        If row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("TDscPlnMan")
                                        ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                            cod_plnman = cod_plnman + " - " & row("BDscPlnMan")
                                        End If

                                    End If
                                End If
                                ' The cell is added for every "B" row, even when no code was
                                ' found. An empty code still yields an empty cell, so the later
                                ' columns keep their positions.
                                LVI.SubItems.Add(cod_plnman)
                                ' Gray marks rows whose FlgPlnMan is set, and the same flag is
                                ' kept as TPrep.LigPlnMan. "P" rows always use the default
                                ' text colour.
                                If row.IsNull("FlgPlnMan") = False AndAlso row("FlgPlnMan") Then
                                    ' The colour is set on the item itself. With
                                    ' UseItemStyleForSubItems at its default, the sub-items are
                                    ' drawn in the same colour.
                                    LVI.ForeColor = Color.Gray
                                Else
                                    ' Set explicitly instead of left as is, so a "B" row without
                                    ' the flag looks the same as a "P" row.
                                    LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                End If

                            ElseIf row.IsNull("CodTipPrp") = False AndAlso row("CodTipPrp").ToString.ToUpper = "P" Then
                                ' The "P" text has a single description column and no language
                                ' fallback.
                                If row.IsNull("CodPlnPrp") = False AndAlso row("CodPlnPrp") <> "" Then
                                    ' The code comes from CodPlnPrp, not CodPlnMan. A "P" row that
                                    ' has only CodPlnMan filled shows an empty task column.
                                    cod_plnman = row("CodPlnPrp")
                                    ' Unlike "B", this branch uses the description with no
                                    ' fallback. CodPlnPrp "K7" with an empty DscPlnPrp gives "K7",
                                    ' and with DscPlnPrp "Check" it gives "K7 - Check".
                                    If row.IsNull("DscPlnPrp") = False AndAlso row("DscPlnPrp") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscPlnPrp")
                                    End If
                                End If

                                ' The cell is added even when CodPlnPrp is empty, so "P" rows have
                                ' the same column layout as "B" rows.
                                LVI.SubItems.Add(cod_plnman)
                                ' A "P" row stays in the window text colour even when its
                                ' FlgPlnMan is set. TPrep.LigPlnMan below still records that flag.
                                LVI.ForeColor = System.Drawing.SystemColors.WindowText
                            End If

                            ' The type column comes from Biblioteca.CodTipPrd, so it stays
                            ' empty when the task has no library match. Its description falls
                            ' back from the language column to the unsuffixed DscTipPrd only;
                            ' there is no task-level copy. For example, with Idioma 1,
                            ' CodTipPrd "MEC", DscTipPrdES null and DscTipPrd "Mecânica", the
                            ' column shows "MEC - Mecânica".
                            cod_plnman = ""
                            ' This check does not depend on CodTipPrp. Both "B" and "P" rows show
                            ' a type whenever the task's CodPlnMan found a library entry that
                            ' carries CodTipPrd.
                            If row.IsNull("CodTipPrd") = False AndAlso row("CodTipPrd") <> "" Then
                                ' The code alone remains when no description is found. CodTipPrd
                                ' "MEC" with both descriptions empty shows "MEC".
                                cod_plnman = row("CodTipPrd")

                                ' The type branches have two steps, not four, because only
                                ' TiposTrbPdr supplies type descriptions.
                                If Idioma = 0 Then

                                    If row.IsNull("DscTipPrdEN") = False AndAlso row("DscTipPrdEN") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdEN")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 1 Then

                                    If row.IsNull("DscTipPrdES") = False AndAlso row("DscTipPrdES") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdES")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 2 Then

                                    ' Idioma 2 goes straight to the unsuffixed DscTipPrd, the same
                                    ' column that every other branch uses as its fallback.
                                    If row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 3 Then

                                    If row.IsNull("DscTipPrdRO") = False AndAlso row("DscTipPrdRO") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdRO")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 4 Then

                                    If row.IsNull("DscTipPrdFR") = False AndAlso row("DscTipPrdFR") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdFR")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 5 Then

                                    If row.IsNull("DscTipPrdBR") = False AndAlso row("DscTipPrdBR") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdBR")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 6 Then

                                    If row.IsNull("DscTipPrdRU") = False AndAlso row("DscTipPrdRU") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdRU")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 7 Then

                                    If row.IsNull("DscTipPrdVN") = False AndAlso row("DscTipPrdVN") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdVN")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 8 Then

                                    If row.IsNull("DscTipPrdIT") = False AndAlso row("DscTipPrdIT") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdIT")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 9 Then

                                    If row.IsNull("DscTipPrdCZ") = False AndAlso row("DscTipPrdCZ") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdCZ")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 10 Then

                                    If row.IsNull("DscTipPrdPL") = False AndAlso row("DscTipPrdPL") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdPL")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 11 Then

                                    If row.IsNull("DscTipPrdNO") = False AndAlso row("DscTipPrdNO") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdNO")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                ElseIf Idioma = 12 Then

                                    If row.IsNull("DscTipPrdTH") = False AndAlso row("DscTipPrdTH") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrdTH")
                                    ElseIf row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If

                                Else
                                    ' Any Idioma outside 0 to 12 uses DscTipPrd alone, as Idioma 2
                                    ' does.
                                    If row.IsNull("DscTipPrd") = False AndAlso row("DscTipPrd") <> "" Then
                                        cod_plnman = cod_plnman + " - " & row("DscTipPrd")
                                    End If
                                End If
                            End If
                            ' Added for every item that reaches this point, so each one has a type
                            ' cell, empty or not, before the status cell.
                            LVI.SubItems.Add(cod_plnman)

                            ' Status depends on the group. ImageIndex 0 with F2349 means not
                            ' done, and 1 means done. ImageIndex 2 is used only in group "2",
                            ' for a done task whose ResPlnMan is False. Checked is True
                            ' exactly when the image index is not 0.
                            If LVI.Group.Name = "1" Then
                                ' Groups.Item looks groups up by Name, so the names tested here
                                ' are the keys used when the group was assigned. One of the three
                                ' branches therefore always runs and adds the status cell. In
                                ' group "1", a null RlzPlnMan counts as not done.
                                If row.IsNull("RlzPlnMan") = False AndAlso row("RlzPlnMan") Then
                                    LVI.Checked = True
                                    LVI.ImageIndex = 1
                                    LVI.SubItems.Add(Funcoes.LoadString("F2539"))
                                Else
                                    LVI.Checked = False
                                    LVI.ImageIndex = 0
                                    LVI.SubItems.Add(Funcoes.LoadString("F2349"))
                                End If
                            ElseIf LVI.Group.Name = "2" Then
                                ' Group "2" uses RlzPlnMan for done or not done, and ResPlnMan
                                ' only for the result text shown after a done state.
                                If row.IsNull("RlzPlnMan") = False AndAlso row("RlzPlnMan") Then
                                    LVI.Checked = True
                                    ' A done task with a null ResPlnMan is shown the same as
                                    ' ResPlnMan True. Only an explicit False gives image 2 and
                                    ' F4438.
                                    If row.IsNull("ResPlnMan") = False AndAlso row("ResPlnMan") Then
                                        LVI.ImageIndex = 1
                                        ' The status text joins two looked-up strings with " - ":
                                        ' first the done text, then the result text.
                                        LVI.SubItems.Add(Funcoes.LoadString("F2539") + " - " + Funcoes.LoadString("F0075"))
                                    ElseIf row.IsNull("ResPlnMan") = False AndAlso CBool(row("ResPlnMan")) = False Then
                                        LVI.ImageIndex = 2
                                        LVI.SubItems.Add(Funcoes.LoadString("F2539") + " - " + Funcoes.LoadString("F4438"))
                                    Else
                                        ' Reached only when ResPlnMan is null for a done task.
                                        LVI.ImageIndex = 1
                                        LVI.SubItems.Add(Funcoes.LoadString("F2539") + " - " + Funcoes.LoadString("F0075"))
                                    End If
                                Else
                                    ' A task that is not done gets the plain not-done text, and
                                    ' ResPlnMan is not read at all.
                                    LVI.Checked = False
                                    LVI.ImageIndex = 0
                                    LVI.SubItems.Add(Funcoes.LoadString("F2349"))
                                End If
                            ElseIf LVI.Group.Name = "3" Then
                                ' With PedidosParam.VerificarOT on, group "3" reports
                                ' VerPlnMan and ignores RlzPlnMan. With it off, group "3"
                                ' follows RlzPlnMan like group "1".
                                If PedidosParam.VerificarOT Then
                                    ' With verification on, a task with RlzPlnMan True and
                                    ' VerPlnMan False shows image 0 and the not-done text, because
                                    ' only VerPlnMan is tested here.
                                    If row.IsNull("VerPlnMan") = False AndAlso row("VerPlnMan") Then
                                        LVI.Checked = True
                                        LVI.ImageIndex = 1
                                        LVI.SubItems.Add(Funcoes.LoadString("F2539"))
                                    Else
                                        LVI.Checked = False
                                        LVI.ImageIndex = 0
                                        LVI.SubItems.Add(Funcoes.LoadString("F2349"))
                                    End If
                                Else
                                    ' With verification off, RlzPlnMan True gives image 1 and the
                                    ' done text, whatever VerPlnMan holds.
                                    If row.IsNull("RlzPlnMan") = False AndAlso row("RlzPlnMan") Then
                                        LVI.Checked = True
                                        LVI.ImageIndex = 1
                                        LVI.SubItems.Add(Funcoes.LoadString("F2539"))
                                    Else
                                        LVI.Checked = False
                                        LVI.ImageIndex = 0
                                        LVI.SubItems.Add(Funcoes.LoadString("F2349"))
                                    End If
                                End If
                            End If
                            ' The item is queued before its TPrep is built. If building the TPrep
                            ' throws, the item stays in LVIList, but the skipped AddRange means it
                            ' never reaches the list.
                            LVIList.Add(LVI)

                            ' CodIntPrep holds the same UltAptTrf value as the item's Tag.
                            ' That pair is the only link between a list item and its TPrep
                            ' entry.
                            Dim TPrep As New TarefasPrep With {.CodIntPrep = row("UltAptTrf")}

                            ' Only "B" rows get a DscPrep, chosen by the same language chain
                            ' as the task column but without the code prefix. "P" rows get no
                            ' DscPrep here.
                            If row.IsNull("CodTipPrp") = False AndAlso row("CodTipPrp").ToString.ToUpper = "B" Then
                                ' The language order is the same as for the task column. The
                                ' differences are that no code is prefixed and the value is
                                ' assigned, not appended. For CodPlnMan "P01" and TDscPlnManEN
                                ' "Lube", DscPrep is "Lube".
                                If Idioma = 0 Then

                                    If row.IsNull("TDscPlnManEN") = False AndAlso row("TDscPlnManEN") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManEN")
                                    ElseIf row.IsNull("BDscPlnManEN") = False AndAlso row("BDscPlnManEN") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManEN")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        ' If all four candidates are null or empty, DscPrep is not
                                        ' assigned here and keeps whatever TarefasPrep gave it at
                                        ' creation.
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 1 Then

                                    If row.IsNull("TDscPlnManES") = False AndAlso row("TDscPlnManES") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManES")
                                    ElseIf row.IsNull("BDscPlnManES") = False AndAlso row("BDscPlnManES") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManES")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 2 Then

                                    ' Idioma 2 again reads only the unsuffixed task and library
                                    ' pair, just as in the task column.
                                    If row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 3 Then

                                    If row.IsNull("TDscPlnManRO") = False AndAlso row("TDscPlnManRO") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManRO")
                                    ElseIf row.IsNull("BDscPlnManRO") = False AndAlso row("BDscPlnManRO") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManRO")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 4 Then

                                    If row.IsNull("TDscPlnManFR") = False AndAlso row("TDscPlnManFR") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManFR")
                                    ElseIf row.IsNull("BDscPlnManFR") = False AndAlso row("BDscPlnManFR") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManFR")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 5 Then

                                    If row.IsNull("TDscPlnManBR") = False AndAlso row("TDscPlnManBR") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManBR")
                                    ElseIf row.IsNull("BDscPlnManBR") = False AndAlso row("BDscPlnManBR") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManBR")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 6 Then

                                    If row.IsNull("TDscPlnManRU") = False AndAlso row("TDscPlnManRU") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManRU")
                                    ElseIf row.IsNull("BDscPlnManRU") = False AndAlso row("BDscPlnManRU") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManRU")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 7 Then

                                    If row.IsNull("TDscPlnManVN") = False AndAlso row("TDscPlnManVN") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManVN")
                                    ElseIf row.IsNull("BDscPlnManVN") = False AndAlso row("BDscPlnManVN") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManVN")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 8 Then

                                    If row.IsNull("TDscPlnManIT") = False AndAlso row("TDscPlnManIT") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManIT")
                                    ElseIf row.IsNull("BDscPlnManIT") = False AndAlso row("BDscPlnManIT") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManIT")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 9 Then

                                    If row.IsNull("TDscPlnManCZ") = False AndAlso row("TDscPlnManCZ") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManCZ")
                                    ElseIf row.IsNull("BDscPlnManCZ") = False AndAlso row("BDscPlnManCZ") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManCZ")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 10 Then

                                    If row.IsNull("TDscPlnManPL") = False AndAlso row("TDscPlnManPL") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManPL")
                                    ElseIf row.IsNull("BDscPlnManPL") = False AndAlso row("BDscPlnManPL") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManPL")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 11 Then

                                    If row.IsNull("TDscPlnManNO") = False AndAlso row("TDscPlnManNO") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManNO")
                                    ElseIf row.IsNull("BDscPlnManNO") = False AndAlso row("BDscPlnManNO") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManNO")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                ElseIf Idioma = 12 Then

                                    If row.IsNull("TDscPlnManTH") = False AndAlso row("TDscPlnManTH") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnManTH")
                                    ElseIf row.IsNull("BDscPlnManTH") = False AndAlso row("BDscPlnManTH") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnManTH")
                                    ElseIf row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If

                                Else
                                    ' Any Idioma outside 0 to 12 uses only the unsuffixed pair for
                                    ' DscPrep as well.
                                    If row.IsNull("TDscPlnMan") = False AndAlso row("TDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("TDscPlnMan")
                                    ElseIf row.IsNull("BDscPlnMan") = False AndAlso row("BDscPlnMan") <> "" Then
                                        TPrep.DscPrep = row("BDscPlnMan")
                                    End If
                                End If
                            End If

                            ' A null flag becomes False and null texts become "", so these
                            ' fields never hold DBNull.
                            TPrep.LigPlnMan = If(row.IsNull("FlgPlnMan") = False, row("FlgPlnMan"), False)
                            ' Every language text is copied regardless of Idioma, so each TPrep
                            ' carries all thirteen versions: the twelve suffixed columns plus the
                            ' unsuffixed one stored as PT.
                            TPrep.TxtPlnManBR = If(row.IsNull("TxtPlnManBR") = False, row("TxtPlnManBR"), "")
                            TPrep.TxtPlnManCZ = If(row.IsNull("TxtPlnManCZ") = False, row("TxtPlnManCZ"), "")
                            TPrep.TxtPlnManEN = If(row.IsNull("TxtPlnManEN") = False, row("TxtPlnManEN"), "")
                            TPrep.TxtPlnManES = If(row.IsNull("TxtPlnManES") = False, row("TxtPlnManES"), "")
                            TPrep.TxtPlnManFR = If(row.IsNull("TxtPlnManFR") = False, row("TxtPlnManFR"), "")
                            TPrep.TxtPlnManIT = If(row.IsNull("TxtPlnManIT") = False, row("TxtPlnManIT"), "")
                            TPrep.TxtPlnManNO = If(row.IsNull("TxtPlnManNO") = False, row("TxtPlnManNO"), "")
                            TPrep.TxtPlnManPL = If(row.IsNull("TxtPlnManPL") = False, row("TxtPlnManPL"), "")
                            ' The unsuffixed TxtPlnMan column is stored as the PT text.
                            TPrep.TxtPlnManPT = If(row.IsNull("TxtPlnMan") = False, row("TxtPlnMan"), "")
                            TPrep.TxtPlnManRO = If(row.IsNull("TxtPlnManRO") = False, row("TxtPlnManRO"), "")
                            TPrep.TxtPlnManRU = If(row.IsNull("TxtPlnManRU") = False, row("TxtPlnManRU"), "")
                            TPrep.TxtPlnManTH = If(row.IsNull("TxtPlnManTH") = False, row("TxtPlnManTH"), "")
                            TPrep.TxtPlnManVN = If(row.IsNull("TxtPlnManVN") = False, row("TxtPlnManVN"), "")
                            ' The notes are copied as stored, with a null value turned into ""
                            ' like the texts above.
                            TPrep.ObsPlnMan = If(row.IsNull("ObsPlnMan") = False, row("ObsPlnMan"), "")

                            ' Appended only for rows that also produced an item. After a run with
                            ' no exception, TrfPrep and the list hold the same number of entries.
                            TrfPrep.Add(TPrep)
                        End If
                    Next

                    ' All items go in with a single AddRange, reached only after every row has
                    ' been read. An exception in the loop leaves the list empty, while TrfPrep
                    ' keeps the entries added before it.
                    LVPreparacoes.Items.AddRange(LVIList.ToArray())
                Catch objException As Exception
                    ' The error is shown in a modal dialog. The method then continues to sort,
                    ' select and resize, leaving an empty list on screen.
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    ' Only the exception message is put in the dialog. The failing row and the
                    ' stack are not shown.
                    Erro.CodErro.Text = objException.Message
                    ' ShowDialog blocks until the dialog is closed. The list is still between
                    ' BeginUpdate and EndUpdate at this point, so it does not repaint.
                    Erro.ShowDialog()
                    ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it
                    ' is disposed here explicitly.
                    Erro.Dispose()
                End Try
            End If

            ' Empties the DataSet's tables just before the Using block disposes it.
            ds.Clear()

        End Using

        ' Only the helper list is emptied. The items it held remain in LVPreparacoes.
        LVIList.Clear()

        With LVPreparacoes
            ' Reattaching the sorter only now means the comparer runs once over the complete set
            ' instead of on every insert.
            .ListViewItemSorter = CSPreparacoes
            ' The rows are ordered by whatever CSPreparacoes compares. The "000" texts were fixed
            ' during loading and keep their values after the reorder.
            .Sort()
            ' Closes the BeginUpdate from the start, and the control repaints once with the sorted
            ' contents.
            .EndUpdate()

            ' Selection happens after sorting, so the first item in sorted order is chosen.
            ' With no items nothing is selected, and the text and notes boxes keep the empty
            ' values set above.
            If .Items.Count <> 0 Then
                ' Selected and Focused together make the first row the current row for both mouse
                ' and keyboard use.
                .Items(0).Selected = True
                .Items(0).Focused = True
                ' Scrolls the list so that row is on screen, which matters if the view was
                ' scrolled down before the reload.
                .Items(0).EnsureVisible()
            End If
        End With

        ' Runs last, once the list holds its final sorted content. It also runs when the load
        ' failed and the list is empty.
        RedimListView(LVPreparacoes)

    End Sub

#End Region

End Class
