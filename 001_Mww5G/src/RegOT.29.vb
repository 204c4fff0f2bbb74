' Builds the preparation-task view of one work order from a single query over TarefasOts,
' left-joined to Biblioteca and TiposTrbPdr, and filtered by the order code and, on Jet or SQL
' Server, by the active flag. Each row with an UltAptTrf yields three objects from the same
' values: a ListViewItem with four subitems, a LogTarefasOTS entry and a TarefasPrep entry. The
' Origem argument decides where they go. The origin pass resets and fills LVPreparacoes and
' appends to LogPrepOrigem, while the destination pass only appends to LogPrepDestino. Both passes
' add to TrfPrep, which only the origin pass empties, so an origin call followed by a destination
' call leaves entries from both.
Imports Microsoft.VisualBasic.CompilerServices
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports WindowsControl
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the preparation tasks of the order whose code is held in CodOT.Tag. With Origem True
    ''' it rebuilds LVPreparacoes, TrfPrep and the detail labels, and appends each task to
    ''' LogPrepOrigem. With Origem False the control is left untouched and each task goes to
    ''' LogPrepDestino. Both passes add to TrfPrep.
    ''' </summary>
    Public Sub CarregarOTPrep(ByVal Origem As Boolean)
        ' One variable serves twice: first as the optional active-row clause, then as the complete
        ' SELECT text handed to Funções.BDSelect.
        Dim StrTarefas As String = String.Empty
        ' Collects the items built for every row on both passes. On the origin pass each item
        ' carries a group and a three-digit number. On a destination pass its Text stays empty and
        ' it has no group, because those assignments sit inside the Origem tests.
        Dim lista As New List(Of ListViewItem)

        ' Scratch text reused for two subitems of every row: first the plan code with its chosen
        ' description, then the product type code with its description text.
        Dim ListLingua As String = String.Empty

        ' Everything in this block prepares the screen for a fresh order. A destination pass skips
        ' it and goes straight to the query, so the control, the detail boxes and TrfPrep keep
        ' what the last origin pass left.
        If Origem Then
            ' Only the items are cleared, not LVPreparacoes.Groups, so the groups keyed "1", "2"
            ' and "3" that the row loop looks up by key survive each reload.
            LVPreparacoes.Items.Clear()
            ' The sorter is removed while loading and set again at 732, once all items are in.
            LVPreparacoes.ListViewItemSorter = Nothing
            ' This BeginUpdate is paired with the EndUpdate at 734. Both run only when Origem is
            ' True, and they must stay paired.
            LVPreparacoes.BeginUpdate()
            ' TrfPrep is emptied only on the origin pass.
            TrfPrep.Clear()
            ' Labels are refilled from resource strings, and the detail boxes are emptied and made
            ' read-only, so no text from a previous order remains.
            LBTrfPreparacoes.Text = (LoadString("F0284") + ":")
            ' TrfPreparacoes is emptied here and nothing later in this method writes to it, so
            ' after a load it stays blank until other code fills it.
            TrfPreparacoes.Text = ""
            ' ReadOnly is set on both detail boxes and is never turned off in this method, so
            ' after an origin load they remain non-editable until other code changes them.
            TrfPreparacoes.ReadOnly = True
            LBObsPreparacoes.Text = (LoadString("F0134") + ":")
            ' Only emptied here. The ObsPlnMan values read in the loop go into the log and TrfPrep
            ' records, not into this box.
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
        End If

        ' Jet and SQL Server spell the true literal differently. Any other MotorBD leaves the
        ' filter empty, so inactive tasks are returned as well.
        If MotorBD = "JET" Then
            ' The clause starts with AND because it follows the CodOrdClb condition in the WHERE
            ' clause, and it ends with a space so it does not run into ORDER BY.
            StrTarefas = "AND TarefasOts.FlgActivo = True "
        ElseIf MotorBD = "SQL" Then
            ' SQL Server has no True keyword in this form, so the flag is compared with the number
            ' 1 instead.
            StrTarefas = "AND TarefasOts.FlgActivo = 1 "
        End If

        ' The right-hand side reads StrTarefas, which still holds the active-row filter, before
        ' the assignment replaces it with the whole query. The filter therefore ends up just
        ' before ORDER BY. The T and B aliases separate the description columns that TarefasOts
        ' and Biblioteca share by name, and the loop reads them only through these aliases. Both
        ' joins are LEFT, so a task with no Biblioteca row or no TiposTrbPdr row is still
        ' returned, with the B columns and CodTipPrd null. The parentheses around the joins are
        ' needed because Jet requires them when a query has more than one join.
        StrTarefas = "SELECT TarefasOts.UltAptTrf, " & _
                        "TarefasOts.UltAptFic, " & _
                        "TarefasOts.NroPlnMan, " & _
                        "TarefasOts.CodTipTrf, " & _
                        "TarefasOts.CodTipPrp, " & _
                        "TarefasOts.CodPlnMan, " & _
                        "TarefasOts.DscPlnManBA AS TDscPlnManBA, " & _
                        "TarefasOts.DscPlnManBR AS TDscPlnManBR, " & _
                        "TarefasOts.DscPlnManCN AS TDscPlnManCN, " & _
                        "TarefasOts.DscPlnManCZ AS TDscPlnManCZ, " & _
                        "TarefasOts.DscPlnManDE AS TDscPlnManDE, " & _
                        "TarefasOts.DscPlnManEN AS TDscPlnManEN, " & _
                        "TarefasOts.DscPlnManES AS TDscPlnManES, " & _
                        "TarefasOts.DscPlnManFR AS TDscPlnManFR, " & _
                        "TarefasOts.DscPlnManHR AS TDscPlnManHR, " & _
                        "TarefasOts.DscPlnManHU AS TDscPlnManHU, " & _
                        "TarefasOts.DscPlnManIT AS TDscPlnManIT, " & _
                        "TarefasOts.DscPlnManNL AS TDscPlnManNL, " & _
                        "TarefasOts.DscPlnManNO AS TDscPlnManNO, " & _
                        "TarefasOts.DscPlnManPL AS TDscPlnManPL, " & _
                        "TarefasOts.DscPlnMan AS TDscPlnMan, " & _
                        "TarefasOts.DscPlnManRO AS TDscPlnManRO, " & _
                        "TarefasOts.DscPlnManRU AS TDscPlnManRU, " & _
                        "TarefasOts.DscPlnManSA AS TDscPlnManSA, " & _
                        "TarefasOts.DscPlnManSR AS TDscPlnManSR, " & _
                        "TarefasOts.DscPlnManTH AS TDscPlnManTH, " & _
                        "TarefasOts.DscPlnManVN AS TDscPlnManVN, " & _
                        "TarefasOts.FlgPlnMan, " & _
                        "Biblioteca.DscPlnManBA AS BDscPlnManBA, " & _
                        "Biblioteca.DscPlnManBR AS BDscPlnManBR, " & _
                        "Biblioteca.DscPlnManCN AS BDscPlnManCN, " & _
                        "Biblioteca.DscPlnManCZ AS BDscPlnManCZ, " & _
                        "Biblioteca.DscPlnManDE AS BDscPlnManDE, " & _
                        "Biblioteca.DscPlnManEN AS BDscPlnManEN, " & _
                        "Biblioteca.DscPlnManES AS BDscPlnManES, " & _
                        "Biblioteca.DscPlnManFR AS BDscPlnManFR, " & _
                        "Biblioteca.DscPlnManHR AS BDscPlnManHR, " & _
                        "Biblioteca.DscPlnManHU AS BDscPlnManHU, " & _
                        "Biblioteca.DscPlnManIT AS BDscPlnManIT, " & _
                        "Biblioteca.DscPlnManNL AS BDscPlnManNL, " & _
                        "Biblioteca.DscPlnManNO AS BDscPlnManNO, " & _
                        "Biblioteca.DscPlnManPL AS BDscPlnManPL, " & _
                        "Biblioteca.DscPlnMan AS BDscPlnMan, " & _
                        "Biblioteca.DscPlnManRO AS BDscPlnManRO, " & _
                        "Biblioteca.DscPlnManRU AS BDscPlnManRU, " & _
                        "Biblioteca.DscPlnManSA AS BDscPlnManSA, " & _
                        "Biblioteca.DscPlnManSR AS BDscPlnManSR, " & _
                        "Biblioteca.DscPlnManTH AS BDscPlnManTH, " & _
                        "Biblioteca.DscPlnManVN AS BDscPlnManVN, " & _
                        "TarefasOts.CodPlnPrp, " & _
                        "TarefasOts.DscPlnPrp, " & _
                        "Biblioteca.CodTipPrd, " & _
                        DscTipPreparacao(Idioma) & ", " & _
                        "TarefasOts.TxtPlnMan, " & _
                        "TarefasOts.TxtPlnManBA, " & _
                        "TarefasOts.TxtPlnManBR, " & _
                        "TarefasOts.TxtPlnManCN, " & _
                        "TarefasOts.TxtPlnManCZ, " & _
                        "TarefasOts.TxtPlnManDE, " & _
                        "TarefasOts.TxtPlnManEN, " & _
                        "TarefasOts.TxtPlnManES, " & _
                        "TarefasOts.TxtPlnManFR, " & _
                        "TarefasOts.TxtPlnManHR, " & _
                        "TarefasOts.TxtPlnManHU, " & _
                        "TarefasOts.TxtPlnManIT, " & _
                        "TarefasOts.TxtPlnManNL, " & _
                        "TarefasOts.TxtPlnManNO, " & _
                        "TarefasOts.TxtPlnManPL, " & _
                        "TarefasOts.TxtPlnManRO, " & _
                        "TarefasOts.TxtPlnManRU, " & _
                        "TarefasOts.TxtPlnManSA, " & _
                        "TarefasOts.TxtPlnManSR, " & _
                        "TarefasOts.TxtPlnManTH, " & _
                        "TarefasOts.TxtPlnManVN, " & _
                        "TarefasOts.ObsPlnMan, " & _
                        "TarefasOts.RlzPlnMan, " & _
                        "TarefasOts.ResPlnMan " & _
                    "FROM ((TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) " & _
                    "WHERE TarefasOts.CodOrdClb = '" & Funções.FixString(CStr(CodOT.Tag)) & "' " & _
                        StrTarefas & _
                    "ORDER BY TarefasOts.NroPlnMan"
        ' Only the first table of the result is read. The order code comes from CodOT.Tag, passes
        ' through Funções.FixString, and is placed in quotes in the WHERE clause.
        Using TabTarefas As DataSet = Funções.BDSelect(StrTarefas)

            ' Count is an Integer used as a Boolean. With zero tables the loop is skipped; with
            ' any other count only the first table is read.
            If TabTarefas.Tables.Count Then
                ' The Try covers the row loop and the AddRange only. An exception thrown by
                ' Funções.BDSelect while running the query happens before this point, is not
                ' caught here and leaves the method.
                Try
                    ' Every column is read by name, so the order of columns in the SELECT does not
                    ' matter, but each name and alias used below must match it exactly. NroPlnMan
                    ' appears only in ORDER BY and is not read inside the loop.
                    For Each rowTarefa As DataRow In TabTarefas.Tables(0).Rows
                        ' Rows with a null UltAptTrf are skipped entirely. They produce no list
                        ' item, no log entry and no TrfPrep entry.
                        If rowTarefa.IsNull("UltAptTrf") = False Then

                            ' Built for every qualifying row on either pass. Its subitems are
                            ' added in a fixed order: FMP code, plan text, type text, status text.
                            ' That order must match the column order of LVPreparacoes, and every
                            ' branch below adds exactly one subitem at each step so the columns
                            ' stay aligned.
                            Dim ITarefa As New ListViewItem
                            ' Tag keeps the raw database value. InfoTarefa stores the same value
                            ' as a Double, and TarefasPrep stores it as an Integer at 440.
                            ITarefa.Tag = rowTarefa.Item("UltAptTrf")
                            ' The log record for this row. It is filled alongside the list item
                            ' from the same row values and added to LogPrepOrigem or
                            ' LogPrepDestino once the row is complete.
                            Dim InfoTarefa As New LogTarefasOTS
                            ' CDbl accepts any numeric database type here, so an integer key of 42
                            ' is logged as 42.0.
                            InfoTarefa.UltAptTrf = CDbl(rowTarefa.Item("UltAptTrf"))
                            ' Type codes are compared case-insensitively. A null code, or any code
                            ' other than A, B or C, is filed as B in group "2". Groups keyed "1",
                            ' "2" and "3" must already exist in LVPreparacoes. A missing key
                            ' returns Nothing, and reading its Items then throws.
                            If rowTarefa.IsNull("CodTipTrf") = False AndAlso _
                                rowTarefa.Item("CodTipTrf").ToString.ToUpper = "A" Then
                                ' On the destination pass the item gets no group and no number. It
                                ' is still built and added to lista, but never reaches the
                                ' control.
                                If Origem Then

                                    ' For a row with CodTipTrf "a", ToUpper gives "A", so it joins
                                    ' group "1". A value such as "A " with a trailing space
                                    ' matches none of the three tests and falls to group "2".
                                    ITarefa.Group = LVPreparacoes.Groups("1")
                                    ' Group is assigned first, so the group's item collection
                                    ' already holds this item when its count is read. The first
                                    ' row of a group shows "001", the second "002", and so on.
                                    ' Rows arrive ordered by NroPlnMan, so the numbers follow that
                                    ' order within each group.
                                    ITarefa.Text = LVPreparacoes.Groups("1").Items.Count.ToString("000")
                                End If
                                ' Each branch logs an upper-case letter whatever case the database
                                ' held, so every LogTarefasOTS entry built here holds only "A",
                                ' "B" or "C".
                                InfoTarefa.CodTipTrf = "A"
                            ElseIf rowTarefa.IsNull("CodTipTrf") = False AndAlso _
                                rowTarefa.Item("CodTipTrf").ToString.ToUpper = "B" Then
                                ' Apart from the group key and the logged letter, the A, B and C
                                ' branches are identical. A new task type would need another
                                ' branch and another group in LVPreparacoes.
                                If Origem Then
                                    ITarefa.Group = LVPreparacoes.Groups("2")
                                    ' Group "2" takes both real B rows and unclassified rows, so
                                    ' they share one numbering sequence. A B row, then a null-code
                                    ' row, then another B row are numbered 001, 002 and 003.
                                    ITarefa.Text = LVPreparacoes.Groups("2").Items.Count.ToString("000")
                                End If
                                InfoTarefa.CodTipTrf = "B"

                            ElseIf rowTarefa.IsNull("CodTipTrf") = False AndAlso _
                                rowTarefa.Item("CodTipTrf").ToString.ToUpper = "C" Then
                                If Origem Then
                                    ITarefa.Group = LVPreparacoes.Groups("3")
                                    ' Each group counts on its own, so the first C row shows "001"
                                    ' even if A and B rows came before it. ToString("000") pads to
                                    ' three digits but does not cut longer values, so a thousandth
                                    ' row shows "1000".
                                    ITarefa.Text = LVPreparacoes.Groups("3").Items.Count.ToString("000")
                                End If
                                InfoTarefa.CodTipTrf = "C"

                            Else
                                If Origem Then
                                    ITarefa.Group = LVPreparacoes.Groups("2")
                                    ITarefa.Text = LVPreparacoes.Groups("2").Items.Count.ToString("000")
                                End If
                                ' A missing or unknown code is logged as "B", so the log alone
                                ' cannot tell such a row apart from a genuine B row.
                                InfoTarefa.CodTipTrf = "B"

                            End If
                            ' Whenever UltAptFic is set, the subitem shows RegFMP.CodFMP, not the
                            ' row's own value.
                            ITarefa.SubItems.Add(If(rowTarefa.IsNull("UltAptFic") = False, RegFMP.CodFMP, ""))
                            ' A null UltAptFic is logged as -1.
                            InfoTarefa.UltAptFic = CDbl(If(rowTarefa.IsNull("UltAptFic") = False, rowTarefa.Item("UltAptFic"), -1))
                            ' ListLingua is reused across rows and across the description and type
                            ' columns, so it is reset before each use.
                            ListLingua = ""

                            ' CodTipPrp decides how the plan column is built. "B" uses the plan
                            ' code with a language-dependent description, "P" uses CodPlnPrp and
                            ' DscPlnPrp, and anything else, null included, leaves the column
                            ' empty. As with CodTipTrf, "b" counts as "B".
                            If rowTarefa.IsNull("CodTipPrp") = False AndAlso _
                                rowTarefa.Item("CodTipPrp").ToString.ToUpper = "B" Then

                                ' The logged CodTipPrp is upper case, like CodTipTrf. For rows
                                ' matching neither B nor P it is never assigned, so those log
                                ' entries keep the default of LogTarefasOTS.
                                InfoTarefa.CodTipPrp = "B"
                                ' The null test comes first, so the comparison with "" is reached
                                ' only for non-null values. The code alone is the start of the
                                ' column text, for example "X".
                                If rowTarefa.IsNull("CodPlnMan") = False AndAlso rowTarefa.Item("CodPlnMan") <> "" Then
                                    ' CodPlnMan is logged only when present and non-empty. P rows
                                    ' and other rows never set it, so in the log only B rows carry
                                    ' a plan code.
                                    InfoTarefa.CodPlnMan = CStr(rowTarefa.Item("CodPlnMan"))
                                    ' The column text starts as the bare code. Each language
                                    ' branch below appends at most one " - " and one description,
                                    ' so the result is either the code alone or the code plus a
                                    ' single text.
                                    ListLingua = CStr(rowTarefa.Item("CodPlnMan"))
                                    ' Idioma picks the description suffix: 0 EN, 1 ES, 2 none, 3
                                    ' RO, 4 FR, 5 BR, 6 RU, 7 VN, 8 IT, 9 CZ, 10 PL, 11 NO, 12 TH,
                                    ' 13 DE, 14 CN, 15 SA, 16 NL, 17 HU, 18 HR, 19 BA, 20 SR. Any
                                    ' other value behaves like 2. Each branch takes the first
                                    ' non-empty value in this order: task text in that language,
                                    ' library text in that language, unsuffixed task text,
                                    ' unsuffixed library text. If none is found, the column shows
                                    ' only the code, for example "X" rather than "X - text". The
                                    ' same chain is repeated for DscPrep at 443, and the two must
                                    ' stay in step.
                                    If Idioma = 0 Then
                                        ' With Idioma 0 and CodPlnMan "X", if TDscPlnManEN is ""
                                        ' and BDscPlnManEN holds "Valve", the column reads "X -
                                        ' Valve". The unsuffixed columns are used only when both
                                        ' English values are null or empty.
                                        If rowTarefa.IsNull("TDscPlnManEN") = False AndAlso rowTarefa.Item("TDscPlnManEN") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManEN")
                                        ElseIf rowTarefa.IsNull("BDscPlnManEN") = False AndAlso rowTarefa.Item("BDscPlnManEN") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManEN")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 1 Then
                                        ' Within a language the task text wins over the library
                                        ' text, but a library text in the chosen language beats
                                        ' the task's unsuffixed text. A Spanish library
                                        ' description is shown even when the task has its own text
                                        ' without suffix.
                                        If rowTarefa.IsNull("TDscPlnManES") = False AndAlso rowTarefa.Item("TDscPlnManES") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManES")
                                        ElseIf rowTarefa.IsNull("BDscPlnManES") = False AndAlso rowTarefa.Item("BDscPlnManES") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManES")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 2 Then
                                        ' With Idioma 2 the unsuffixed columns are both the
                                        ' language text and the fallback, so only two candidates
                                        ' are tried: the task's text first, then the library's.
                                        If rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 3 Then
                                        ' The mapping from Idioma to suffix is not alphabetical. A
                                        ' change to that mapping has to be repeated branch by
                                        ' branch here and in the DscPrep chain further down.
                                        If rowTarefa.IsNull("TDscPlnManRO") = False AndAlso rowTarefa.Item("TDscPlnManRO") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManRO")
                                        ElseIf rowTarefa.IsNull("BDscPlnManRO") = False AndAlso rowTarefa.Item("BDscPlnManRO") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManRO")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 4 Then
                                        If rowTarefa.IsNull("TDscPlnManFR") = False AndAlso rowTarefa.Item("TDscPlnManFR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManFR")
                                        ElseIf rowTarefa.IsNull("BDscPlnManFR") = False AndAlso rowTarefa.Item("BDscPlnManFR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManFR")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 5 Then
                                        If rowTarefa.IsNull("TDscPlnManBR") = False AndAlso rowTarefa.Item("TDscPlnManBR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManBR")
                                        ElseIf rowTarefa.IsNull("BDscPlnManBR") = False AndAlso rowTarefa.Item("BDscPlnManBR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManBR")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 6 Then
                                        If rowTarefa.IsNull("TDscPlnManRU") = False AndAlso rowTarefa.Item("TDscPlnManRU") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManRU")
                                        ElseIf rowTarefa.IsNull("BDscPlnManRU") = False AndAlso rowTarefa.Item("BDscPlnManRU") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManRU")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 7 Then
                                        If rowTarefa.IsNull("TDscPlnManVN") = False AndAlso rowTarefa.Item("TDscPlnManVN") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManVN")
                                        ElseIf rowTarefa.IsNull("BDscPlnManVN") = False AndAlso rowTarefa.Item("BDscPlnManVN") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManVN")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 8 Then
                                        If rowTarefa.IsNull("TDscPlnManIT") = False AndAlso rowTarefa.Item("TDscPlnManIT") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManIT")
                                        ElseIf rowTarefa.IsNull("BDscPlnManIT") = False AndAlso rowTarefa.Item("BDscPlnManIT") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManIT")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 9 Then
                                        If rowTarefa.IsNull("TDscPlnManCZ") = False AndAlso rowTarefa.Item("TDscPlnManCZ") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManCZ")
                                        ElseIf rowTarefa.IsNull("BDscPlnManCZ") = False AndAlso rowTarefa.Item("BDscPlnManCZ") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManCZ")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 10 Then
                                        If rowTarefa.IsNull("TDscPlnManPL") = False AndAlso rowTarefa.Item("TDscPlnManPL") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManPL")
                                        ElseIf rowTarefa.IsNull("BDscPlnManPL") = False AndAlso rowTarefa.Item("BDscPlnManPL") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManPL")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 11 Then
                                        If rowTarefa.IsNull("TDscPlnManNO") = False AndAlso rowTarefa.Item("TDscPlnManNO") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManNO")
                                        ElseIf rowTarefa.IsNull("BDscPlnManNO") = False AndAlso rowTarefa.Item("BDscPlnManNO") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManNO")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 12 Then
                                        If rowTarefa.IsNull("TDscPlnManTH") = False AndAlso rowTarefa.Item("TDscPlnManTH") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManTH")
                                        ElseIf rowTarefa.IsNull("BDscPlnManTH") = False AndAlso rowTarefa.Item("BDscPlnManTH") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManTH")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 13 Then
                                        If rowTarefa.IsNull("TDscPlnManDE") = False AndAlso rowTarefa.Item("TDscPlnManDE") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManDE")
                                        ElseIf rowTarefa.IsNull("BDscPlnManDE") = False AndAlso rowTarefa.Item("BDscPlnManDE") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManDE")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 14 Then
                                        If rowTarefa.IsNull("TDscPlnManCN") = False AndAlso rowTarefa.Item("TDscPlnManCN") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManCN")
                                        ElseIf rowTarefa.IsNull("BDscPlnManCN") = False AndAlso rowTarefa.Item("BDscPlnManCN") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManCN")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 15 Then
                                        If rowTarefa.IsNull("TDscPlnManSA") = False AndAlso rowTarefa.Item("TDscPlnManSA") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManSA")
                                        ElseIf rowTarefa.IsNull("BDscPlnManSA") = False AndAlso rowTarefa.Item("BDscPlnManSA") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManSA")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 16 Then
                                        If rowTarefa.IsNull("TDscPlnManNL") = False AndAlso rowTarefa.Item("TDscPlnManNL") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManNL")
                                        ElseIf rowTarefa.IsNull("BDscPlnManNL") = False AndAlso rowTarefa.Item("BDscPlnManNL") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManNL")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 17 Then
                                        If rowTarefa.IsNull("TDscPlnManHU") = False AndAlso rowTarefa.Item("TDscPlnManHU") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManHU")
                                        ElseIf rowTarefa.IsNull("BDscPlnManHU") = False AndAlso rowTarefa.Item("BDscPlnManHU") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManHU")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 18 Then
                                        If rowTarefa.IsNull("TDscPlnManHR") = False AndAlso rowTarefa.Item("TDscPlnManHR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManHR")
                                        ElseIf rowTarefa.IsNull("BDscPlnManHR") = False AndAlso rowTarefa.Item("BDscPlnManHR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManHR")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 19 Then
                                        If rowTarefa.IsNull("TDscPlnManBA") = False AndAlso rowTarefa.Item("TDscPlnManBA") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManBA")
                                        ElseIf rowTarefa.IsNull("BDscPlnManBA") = False AndAlso rowTarefa.Item("BDscPlnManBA") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManBA")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    ElseIf Idioma = 20 Then
                                        If rowTarefa.IsNull("TDscPlnManSR") = False AndAlso rowTarefa.Item("TDscPlnManSR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnManSR")
                                        ElseIf rowTarefa.IsNull("BDscPlnManSR") = False AndAlso rowTarefa.Item("BDscPlnManSR") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnManSR")
                                        ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    Else
                                        If rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("TDscPlnMan")
                                        ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                            ListLingua &= " - " & rowTarefa.Item("BDscPlnMan")
                                        End If
                                    End If
                                End If
                                ' This Add runs whether or not CodPlnMan was present, so a B row
                                ' with no code still gets an empty plan subitem and the type and
                                ' status values keep their own columns.
                                ITarefa.SubItems.Add(ListLingua)
                                ' Rows flagged FlgPlnMan are shown in gray. A null flag counts as
                                ' not flagged. The same flag is stored again at 398 and at 657 as
                                ' LigPlnMan.
                                ITarefa.ForeColor = If(rowTarefa.IsNull("FlgPlnMan") = False AndAlso CBool(rowTarefa.Item("FlgPlnMan")), Color.Gray, SystemColors.WindowText)
                                ' The log stores a strict Boolean. CBool treats any non-zero
                                ' numeric flag as True, so a stored 1 or -1 both grey the row and
                                ' log True.
                                InfoTarefa.FlgPlnMan = (rowTarefa.IsNull("FlgPlnMan") = False AndAlso CBool(rowTarefa.Item("FlgPlnMan")))
                            ElseIf rowTarefa.IsNull("CodTipPrp") = False AndAlso _
                            rowTarefa.Item("CodTipPrp").ToString.ToUpper = "P" Then
                                ' P rows log their CodPlnPrp and DscPlnPrp pair, but not CodPlnMan
                                ' and not FlgPlnMan, which are set only in the B branch.
                                InfoTarefa.CodTipPrp = "P"
                                ' P rows show CodPlnPrp, followed by " - " and DscPlnPrp when that
                                ' is not empty, for example "P1 - text". With an empty code the
                                ' column stays empty even if DscPlnPrp is set. The log at 408 and
                                ' 409 still stores both values, with null becoming "".
                                If rowTarefa.IsNull("CodPlnPrp") = False AndAlso rowTarefa.Item("CodPlnPrp") <> "" Then
                                    ' Joined with &, so a non-text code is turned into its string
                                    ' form. With CodPlnPrp "P1" and an empty DscPlnPrp the column
                                    ' shows just "P1".
                                    ListLingua = rowTarefa.Item("CodPlnPrp") & _
                                                If(rowTarefa.IsNull("DscPlnPrp") = False AndAlso rowTarefa.Item("DscPlnPrp") <> "", " - " & rowTarefa.Item("DscPlnPrp"), "")
                                End If
                                ITarefa.SubItems.Add(ListLingua)
                                ' P rows are never greyed, even when FlgPlnMan is set. The flag
                                ' still reaches LigPlnMan in the TarefasPrep record built further
                                ' down.
                                ITarefa.ForeColor = SystemColors.WindowText
                                InfoTarefa.CodPlnPrp = CStr(If(rowTarefa.IsNull("CodPlnPrp") = False, rowTarefa.Item("CodPlnPrp"), ""))
                                InfoTarefa.DscPlnPrp = CStr(If(rowTarefa.IsNull("DscPlnPrp") = False, rowTarefa.Item("DscPlnPrp"), ""))
                            Else
                                ' Rows whose CodTipPrp is null or neither B nor P still get a
                                ' subitem holding the empty ListLingua, so their type and status
                                ' land in the same columns as other rows. Their ForeColor is not
                                ' assigned and keeps the ListViewItem default.
                                ITarefa.SubItems.Add(ListLingua)
                            End If

                            ' This reset is needed because ListLingua still holds the plan text. A
                            ' row with no CodTipPrd gets an empty type column.
                            ListLingua = ""
                            ' CodTipPrd comes from Biblioteca through the left join, so it is null
                            ' for tasks without a library entry.
                            If rowTarefa.IsNull("CodTipPrd") = False AndAlso rowTarefa.Item("CodTipPrd") <> "" Then
                                ' The type column joins the CodTipPrd code directly with the text
                                ' that the three-argument DscTipPreparacao returns for this row
                                ' and Idioma. No separator is inserted here, so any spacing
                                ' between the two comes from that call.
                                ListLingua = rowTarefa.Item("CodTipPrd") & DscTipPreparacao(rowTarefa, Idioma, True)
                            End If
                            ' The third subitem of every row. A status subitem follows in each
                            ' branch below, so every item ends with exactly four subitems.
                            ITarefa.SubItems.Add(ListLingua)

                            ' Done tasks are checked. ResPlnMan True or null shows image 1 with
                            ' the F0075 text, and False shows image 2 with F4438. Pending tasks
                            ' show image 0 and F2349.
                            If rowTarefa.IsNull("RlzPlnMan") = False AndAlso CBool(rowTarefa.Item("RlzPlnMan")) Then
                                ' Checked is set before the item belongs to any ListView, so
                                ' setting it here raises no check events on LVPreparacoes.
                                ITarefa.Checked = True
                                ' ResPlnMan is consulted only for done rows. A pending task gets
                                ' the same image and text whatever its result flag holds.
                                If rowTarefa.IsNull("ResPlnMan") = False AndAlso CBool(rowTarefa.Item("ResPlnMan")) Then
                                    ' Image indexes 0, 1 and 2 refer to the image list assigned to
                                    ' LVPreparacoes. Reordering that list would change the icon
                                    ' shown for each state.
                                    ITarefa.ImageIndex = 1
                                    ' Done rows show two resource strings joined with " - ": the
                                    ' F2539 text first, then the result text, F0075 or F4438.
                                    ITarefa.SubItems.Add(LoadString("F2539") & " - " & LoadString("F0075"))
                                ElseIf rowTarefa.IsNull("ResPlnMan") = False AndAlso (CBool(rowTarefa.Item("ResPlnMan")) = False) Then
                                    ITarefa.ImageIndex = 2
                                    ITarefa.SubItems.Add(LoadString("F2539") & " - " & LoadString("F4438"))
                                Else
                                    ITarefa.ImageIndex = 1
                                    ITarefa.SubItems.Add(LoadString("F2539") & " - " & LoadString("F0075"))
                                End If
                            Else
                                ' Pending rows stay unchecked, so the check box in LVPreparacoes
                                ' matches RlzPlnMan as read here, with a null value counted as
                                ' pending.
                                ITarefa.Checked = False
                                ITarefa.ImageIndex = 0
                                ' Pending rows show the F2349 text alone, without the F2539 prefix
                                ' that done rows carry.
                                ITarefa.SubItems.Add(LoadString("F2349"))
                            End If
                            lista.Add(ITarefa)
                            ' A null value reads as False for both flags. A done task with a null
                            ' result therefore shows image 1 above but is logged with ResPlnMan
                            ' False.
                            InfoTarefa.RlzPlnMan = rowTarefa.IsNull("RlzPlnMan") = False AndAlso CBool(rowTarefa.Item("RlzPlnMan"))
                            ' Both values come straight from the row, not from the list item, so
                            ' they are the same on either pass.
                            InfoTarefa.ResPlnMan = rowTarefa.IsNull("ResPlnMan") = False AndAlso CBool(rowTarefa.Item("ResPlnMan"))

                            ' The second record for this row, collected in TrfPrep rather than in
                            ' either log. It holds the identifier as an Integer, the chosen
                            ' description and all the text fields, keyed by the same UltAptTrf
                            ' value that the list item keeps in Tag.
                            Dim InfoTarefaPrep As New TarefasPrep
                            ' CInt rounds a fractional value to the nearest even integer, so 2.5
                            ' becomes 2. It throws OverflowException outside the Int32 range, and
                            ' that exception ends the loop in the Catch at 717.
                            InfoTarefaPrep.CodIntPrep = CInt(rowTarefa.Item("UltAptTrf"))
                            ' Only B rows get a DscPrep. P rows and rows of any other type leave
                            ' it unset, even though a plan text may have been shown for them in
                            ' the list.
                            If rowTarefa.IsNull("CodTipPrp") = False AndAlso _
                            rowTarefa.Item("CodTipPrp").ToString.ToUpper = "B" Then
                                ' This uses the same order and language map as the display chain
                                ' at 182. Unlike that chain, it runs even when CodPlnMan is empty.
                                ' DscPrep is left unset when every candidate is null or empty.
                                If Idioma = 0 Then
                                    ' DscPrep receives the bare description, without the plan code
                                    ' and without " - ". For CodPlnMan "X" and TDscPlnManEN
                                    ' "Valve", the list shows "X - Valve" while DscPrep holds
                                    ' "Valve".
                                    If rowTarefa.IsNull("TDscPlnManEN") = False AndAlso rowTarefa.Item("TDscPlnManEN") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManEN")
                                    ElseIf rowTarefa.IsNull("BDscPlnManEN") = False AndAlso rowTarefa.Item("BDscPlnManEN") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManEN")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 1 Then
                                    If rowTarefa.IsNull("TDscPlnManES") = False AndAlso rowTarefa.Item("TDscPlnManES") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManES")
                                    ElseIf rowTarefa.IsNull("BDscPlnManES") = False AndAlso rowTarefa.Item("BDscPlnManES") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManES")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 2 Then
                                    ' As in the display chain, Idioma 2 tries only the unsuffixed
                                    ' task text and then the unsuffixed library text.
                                    If rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 3 Then
                                    If rowTarefa.IsNull("TDscPlnManRO") = False AndAlso rowTarefa.Item("TDscPlnManRO") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManRO")
                                    ElseIf rowTarefa.IsNull("BDscPlnManRO") = False AndAlso rowTarefa.Item("BDscPlnManRO") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManRO")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 4 Then
                                    If rowTarefa.IsNull("TDscPlnManFR") = False AndAlso rowTarefa.Item("TDscPlnManFR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManFR")
                                    ElseIf rowTarefa.IsNull("BDscPlnManFR") = False AndAlso rowTarefa.Item("BDscPlnManFR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManFR")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 5 Then
                                    If rowTarefa.IsNull("TDscPlnManBR") = False AndAlso rowTarefa.Item("TDscPlnManBR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManBR")
                                    ElseIf rowTarefa.IsNull("BDscPlnManBR") = False AndAlso rowTarefa.Item("BDscPlnManBR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManBR")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 6 Then
                                    If rowTarefa.IsNull("TDscPlnManRU") = False AndAlso rowTarefa.Item("TDscPlnManRU") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManRU")
                                    ElseIf rowTarefa.IsNull("BDscPlnManRU") = False AndAlso rowTarefa.Item("BDscPlnManRU") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManRU")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 7 Then
                                    If rowTarefa.IsNull("TDscPlnManVN") = False AndAlso rowTarefa.Item("TDscPlnManVN") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManVN")
                                    ElseIf rowTarefa.IsNull("BDscPlnManVN") = False AndAlso rowTarefa.Item("BDscPlnManVN") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManVN")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 8 Then
                                    If rowTarefa.IsNull("TDscPlnManIT") = False AndAlso rowTarefa.Item("TDscPlnManIT") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManIT")
                                    ElseIf rowTarefa.IsNull("BDscPlnManIT") = False AndAlso rowTarefa.Item("BDscPlnManIT") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManIT")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 9 Then
                                    If rowTarefa.IsNull("TDscPlnManCZ") = False AndAlso rowTarefa.Item("TDscPlnManCZ") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManCZ")
                                    ElseIf rowTarefa.IsNull("BDscPlnManCZ") = False AndAlso rowTarefa.Item("BDscPlnManCZ") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManCZ")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 10 Then
                                    If rowTarefa.IsNull("TDscPlnManPL") = False AndAlso rowTarefa.Item("TDscPlnManPL") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManPL")
                                    ElseIf rowTarefa.IsNull("BDscPlnManPL") = False AndAlso rowTarefa.Item("BDscPlnManPL") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManPL")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 11 Then
                                    If rowTarefa.IsNull("TDscPlnManNO") = False AndAlso rowTarefa.Item("TDscPlnManNO") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManNO")
                                    ElseIf rowTarefa.IsNull("BDscPlnManNO") = False AndAlso rowTarefa.Item("BDscPlnManNO") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManNO")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 12 Then
                                    If rowTarefa.IsNull("TDscPlnManTH") = False AndAlso rowTarefa.Item("TDscPlnManTH") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManTH")
                                    ElseIf rowTarefa.IsNull("BDscPlnManTH") = False AndAlso rowTarefa.Item("BDscPlnManTH") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManTH")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 13 Then
                                    If rowTarefa.IsNull("TDscPlnManDE") = False AndAlso rowTarefa.Item("TDscPlnManDE") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManDE")
                                    ElseIf rowTarefa.IsNull("BDscPlnManDE") = False AndAlso rowTarefa.Item("BDscPlnManDE") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManDE")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 14 Then
                                    If rowTarefa.IsNull("TDscPlnManCN") = False AndAlso rowTarefa.Item("TDscPlnManCN") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManCN")
                                    ElseIf rowTarefa.IsNull("BDscPlnManCN") = False AndAlso rowTarefa.Item("BDscPlnManCN") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManCN")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 15 Then
                                    If rowTarefa.IsNull("TDscPlnManSA") = False AndAlso rowTarefa.Item("TDscPlnManSA") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManSA")
                                    ElseIf rowTarefa.IsNull("BDscPlnManSA") = False AndAlso rowTarefa.Item("BDscPlnManSA") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManSA")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 16 Then
                                    If rowTarefa.IsNull("TDscPlnManNL") = False AndAlso rowTarefa.Item("TDscPlnManNL") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManNL")
                                    ElseIf rowTarefa.IsNull("BDscPlnManNL") = False AndAlso rowTarefa.Item("BDscPlnManNL") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManNL")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 17 Then
                                    If rowTarefa.IsNull("TDscPlnManHU") = False AndAlso rowTarefa.Item("TDscPlnManHU") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManHU")
                                    ElseIf rowTarefa.IsNull("BDscPlnManHU") = False AndAlso rowTarefa.Item("BDscPlnManHU") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManHU")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 18 Then
                                    If rowTarefa.IsNull("TDscPlnManHR") = False AndAlso rowTarefa.Item("TDscPlnManHR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManHR")
                                    ElseIf rowTarefa.IsNull("BDscPlnManHR") = False AndAlso rowTarefa.Item("BDscPlnManHR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManHR")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 19 Then
                                    If rowTarefa.IsNull("TDscPlnManBA") = False AndAlso rowTarefa.Item("TDscPlnManBA") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManBA")
                                    ElseIf rowTarefa.IsNull("BDscPlnManBA") = False AndAlso rowTarefa.Item("BDscPlnManBA") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManBA")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                ElseIf Idioma = 20 Then
                                    If rowTarefa.IsNull("TDscPlnManSR") = False AndAlso rowTarefa.Item("TDscPlnManSR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnManSR")
                                    ElseIf rowTarefa.IsNull("BDscPlnManSR") = False AndAlso rowTarefa.Item("BDscPlnManSR") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnManSR")
                                    ElseIf rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                Else
                                    ' An Idioma outside 0 to 20 lands here, so DscPrep is still
                                    ' filled from the unsuffixed texts when either one exists.
                                    If rowTarefa.IsNull("TDscPlnMan") = False AndAlso rowTarefa.Item("TDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("TDscPlnMan")
                                    ElseIf rowTarefa.IsNull("BDscPlnMan") = False AndAlso rowTarefa.Item("BDscPlnMan") <> "" Then
                                        InfoTarefaPrep.DscPrep = rowTarefa.Item("BDscPlnMan")
                                    End If
                                End If
                            End If
                            ' A null FlgPlnMan is stored as False.
                            InfoTarefaPrep.LigPlnMan = CBool(If(rowTarefa.IsNull("FlgPlnMan") = False, rowTarefa.Item("FlgPlnMan"), False))

                            ' Null texts become "". Every column read by name must be in the
                            ' SELECT at 47. A missing one throws ArgumentException, which is
                            ' caught at 717.
                            InfoTarefaPrep.TxtPlnManBA = CStr(If(rowTarefa.IsNull("TxtPlnManBA") = False, rowTarefa.Item("TxtPlnManBA"), ""))
                            ' Each text field follows one pattern: a null column becomes "", so
                            ' these TarefasPrep fields never hold DBNull. CStr turns any non-text
                            ' value into its string form.
                            InfoTarefaPrep.TxtPlnManBR = CStr(If(rowTarefa.IsNull("TxtPlnManBR") = False, rowTarefa.Item("TxtPlnManBR"), ""))
                            InfoTarefaPrep.TxtPlnManCN = CStr(If(rowTarefa.IsNull("TxtPlnManCN") = False, rowTarefa.Item("TxtPlnManCN"), ""))
                            InfoTarefaPrep.TxtPlnManCZ = CStr(If(rowTarefa.IsNull("TxtPlnManCZ") = False, rowTarefa.Item("TxtPlnManCZ"), ""))
                            InfoTarefaPrep.TxtPlnManDE = CStr(If(rowTarefa.IsNull("TxtPlnManDE") = False, rowTarefa.Item("TxtPlnManDE"), ""))
                            ' Every language text is copied, not only the one matching Idioma, so
                            ' the record holds all translations whatever language the screen uses.
                            InfoTarefaPrep.TxtPlnManEN = CStr(If(rowTarefa.IsNull("TxtPlnManEN") = False, rowTarefa.Item("TxtPlnManEN"), ""))
                            InfoTarefaPrep.TxtPlnManES = CStr(If(rowTarefa.IsNull("TxtPlnManES") = False, rowTarefa.Item("TxtPlnManES"), ""))
                            InfoTarefaPrep.TxtPlnManFR = CStr(If(rowTarefa.IsNull("TxtPlnManFR") = False, rowTarefa.Item("TxtPlnManFR"), ""))
                            InfoTarefaPrep.TxtPlnManHR = CStr(If(rowTarefa.IsNull("TxtPlnManHR") = False, rowTarefa.Item("TxtPlnManHR"), ""))
                            InfoTarefaPrep.TxtPlnManHU = CStr(If(rowTarefa.IsNull("TxtPlnManHU") = False, rowTarefa.Item("TxtPlnManHU"), ""))
                            InfoTarefaPrep.TxtPlnManIT = CStr(If(rowTarefa.IsNull("TxtPlnManIT") = False, rowTarefa.Item("TxtPlnManIT"), ""))
                            InfoTarefaPrep.TxtPlnManNL = CStr(If(rowTarefa.IsNull("TxtPlnManNL") = False, rowTarefa.Item("TxtPlnManNL"), ""))
                            InfoTarefaPrep.TxtPlnManNO = CStr(If(rowTarefa.IsNull("TxtPlnManNO") = False, rowTarefa.Item("TxtPlnManNO"), ""))
                            InfoTarefaPrep.TxtPlnManPL = CStr(If(rowTarefa.IsNull("TxtPlnManPL") = False, rowTarefa.Item("TxtPlnManPL"), ""))
                            ' The unsuffixed TxtPlnMan is stored in the PT field. Idioma 2
                            ' likewise reads only the unsuffixed descriptions.
                            InfoTarefaPrep.TxtPlnManPT = CStr(If(rowTarefa.IsNull("TxtPlnMan") = False, rowTarefa.Item("TxtPlnMan"), ""))
                            InfoTarefaPrep.TxtPlnManRO = CStr(If(rowTarefa.IsNull("TxtPlnManRO") = False, rowTarefa.Item("TxtPlnManRO"), ""))
                            InfoTarefaPrep.TxtPlnManRU = CStr(If(rowTarefa.IsNull("TxtPlnManRU") = False, rowTarefa.Item("TxtPlnManRU"), ""))
                            InfoTarefaPrep.TxtPlnManSA = CStr(If(rowTarefa.IsNull("TxtPlnManSA") = False, rowTarefa.Item("TxtPlnManSA"), ""))
                            InfoTarefaPrep.TxtPlnManSR = CStr(If(rowTarefa.IsNull("TxtPlnManSR") = False, rowTarefa.Item("TxtPlnManSR"), ""))
                            InfoTarefaPrep.TxtPlnManTH = CStr(If(rowTarefa.IsNull("TxtPlnManTH") = False, rowTarefa.Item("TxtPlnManTH"), ""))
                            InfoTarefaPrep.TxtPlnManVN = CStr(If(rowTarefa.IsNull("TxtPlnManVN") = False, rowTarefa.Item("TxtPlnManVN"), ""))

                            ' ObsPlnMan follows the same null-to-empty rule. No CodTipPrp is
                            ' assigned to this record, so B rows can be told apart here only by a
                            ' DscPrep that was set.
                            InfoTarefaPrep.ObsPlnMan = CStr(If(rowTarefa.IsNull("ObsPlnMan") = False, rowTarefa.Item("ObsPlnMan"), ""))
                            ' TrfPrep gets entries on both passes but is cleared only when Origem
                            ' is True, at 32. A destination pass therefore appends to whatever the
                            ' origin pass left.
                            TrfPrep.Add(InfoTarefaPrep)

                            ' InfoTarefa holds the same texts as InfoTarefaPrep. Here TxtPlnMan
                            ' keeps its own name instead of being stored as PT.
                            InfoTarefa.TxtPlnMan = CStr(If(rowTarefa.IsNull("TxtPlnMan") = False, rowTarefa.Item("TxtPlnMan"), ""))
                            ' InfoTarefa gets the same null-to-empty texts. A new language column
                            ' has to be added to the SELECT and to both assignment blocks to keep
                            ' the two records in step.
                            InfoTarefa.TxtPlnManBA = CStr(If(rowTarefa.IsNull("TxtPlnManBA") = False, rowTarefa.Item("TxtPlnManBA"), ""))
                            InfoTarefa.TxtPlnManBR = CStr(If(rowTarefa.IsNull("TxtPlnManBR") = False, rowTarefa.Item("TxtPlnManBR"), ""))
                            InfoTarefa.TxtPlnManCN = CStr(If(rowTarefa.IsNull("TxtPlnManCN") = False, rowTarefa.Item("TxtPlnManCN"), ""))
                            InfoTarefa.TxtPlnManCZ = CStr(If(rowTarefa.IsNull("TxtPlnManCZ") = False, rowTarefa.Item("TxtPlnManCZ"), ""))
                            InfoTarefa.TxtPlnManDE = CStr(If(rowTarefa.IsNull("TxtPlnManDE") = False, rowTarefa.Item("TxtPlnManDE"), ""))
                            InfoTarefa.TxtPlnManEN = CStr(If(rowTarefa.IsNull("TxtPlnManEN") = False, rowTarefa.Item("TxtPlnManEN"), ""))
                            InfoTarefa.TxtPlnManES = CStr(If(rowTarefa.IsNull("TxtPlnManES") = False, rowTarefa.Item("TxtPlnManES"), ""))
                            InfoTarefa.TxtPlnManFR = CStr(If(rowTarefa.IsNull("TxtPlnManFR") = False, rowTarefa.Item("TxtPlnManFR"), ""))
                            InfoTarefa.TxtPlnManHR = CStr(If(rowTarefa.IsNull("TxtPlnManHR") = False, rowTarefa.Item("TxtPlnManHR"), ""))
                            InfoTarefa.TxtPlnManHU = CStr(If(rowTarefa.IsNull("TxtPlnManHU") = False, rowTarefa.Item("TxtPlnManHU"), ""))
                            InfoTarefa.TxtPlnManIT = CStr(If(rowTarefa.IsNull("TxtPlnManIT") = False, rowTarefa.Item("TxtPlnManIT"), ""))
                            InfoTarefa.TxtPlnManNL = CStr(If(rowTarefa.IsNull("TxtPlnManNL") = False, rowTarefa.Item("TxtPlnManNL"), ""))
                            InfoTarefa.TxtPlnManNO = CStr(If(rowTarefa.IsNull("TxtPlnManNO") = False, rowTarefa.Item("TxtPlnManNO"), ""))
                            InfoTarefa.TxtPlnManPL = CStr(If(rowTarefa.IsNull("TxtPlnManPL") = False, rowTarefa.Item("TxtPlnManPL"), ""))
                            InfoTarefa.TxtPlnManRO = CStr(If(rowTarefa.IsNull("TxtPlnManRO") = False, rowTarefa.Item("TxtPlnManRO"), ""))
                            InfoTarefa.TxtPlnManRU = CStr(If(rowTarefa.IsNull("TxtPlnManRU") = False, rowTarefa.Item("TxtPlnManRU"), ""))
                            InfoTarefa.TxtPlnManSA = CStr(If(rowTarefa.IsNull("TxtPlnManSA") = False, rowTarefa.Item("TxtPlnManSA"), ""))
                            InfoTarefa.TxtPlnManSR = CStr(If(rowTarefa.IsNull("TxtPlnManSR") = False, rowTarefa.Item("TxtPlnManSR"), ""))
                            InfoTarefa.TxtPlnManTH = CStr(If(rowTarefa.IsNull("TxtPlnManTH") = False, rowTarefa.Item("TxtPlnManTH"), ""))
                            InfoTarefa.TxtPlnManVN = CStr(If(rowTarefa.IsNull("TxtPlnManVN") = False, rowTarefa.Item("TxtPlnManVN"), ""))
                            ' The same observation text goes into both records, so the log entry
                            ' and the TrfPrep entry of a row always agree on it.
                            InfoTarefa.ObsPlnMan = CStr(If(rowTarefa.IsNull("ObsPlnMan") = False, rowTarefa.Item("ObsPlnMan"), ""))

                            ' LogPrepOrigem and LogPrepDestino are not cleared in this method.
                            ' Each call appends one entry for every row that has an UltAptTrf.
                            If Origem Then
                                ' On the origin pass this log gets one entry per qualifying task,
                                ' in NroPlnMan order, which is the list's order before
                                ' CSPreparacoes sorts it.
                                LogPrepOrigem.Add(InfoTarefa)
                            Else
                                ' On a destination pass this log and TrfPrep are the only places
                                ' the row's data reaches.
                                LogPrepDestino.Add(InfoTarefa)
                            End If
                        End If
                    Next
                    ' A destination pass fills lista but never adds it, so after such a call the
                    ' control shows exactly what the last origin pass left.
                    If Origem Then
                        ' Items reach the control in a single AddRange, and only after every row
                        ' has succeeded. An exception on any row leaves the list empty, while the
                        ' logs and TrfPrep keep the rows read before the failure.
                        LVPreparacoes.Items.AddRange(lista.ToArray)
                    End If
                Catch ex As Exception
                    ' Errors are shown in the Erro dialog and not rethrown, so the checks,
                    ' sorting, selection and EndUpdate below still run.
                    Dim _Erro As New Erro
                    ' The dialog receives the product identifier and the exception message. The
                    ' row that failed and its values are not passed on.
                    _Erro.Produto = Produto
                    _Erro.CodErro.Text = ex.Message
                    ' ShowDialog blocks until the user closes the dialog. Execution then continues
                    ' after the Try with whatever the loop had stored before the failure.
                    _Erro.ShowDialog()
                End Try
            End If
            ' The table is emptied before Using disposes the DataSet.
            TabTarefas.Clear()
        End Using
        ' Clearing lista does not remove the items already handed to LVPreparacoes by AddRange.
        lista.Clear()

        ' The closing steps run only on the origin pass, which is the only pass that suspended
        ' drawing. A destination pass has nothing to resume or reorder.
        If Origem Then
            ' VerificarResPrep and VerificarModoFalhaDiag run after the items are in the control,
            ' while updates are still suspended and before the sorter is set.
            VerificarResPrep()
            ' VerificarResPrep runs first and VerificarModoFalhaDiag second. Both see the items in
            ' load order, before CSPreparacoes sorts them.
            VerificarModoFalhaDiag()
            With LVPreparacoes
                ' Assigning the sorter and calling Sort orders the items once, after all of them
                ' are loaded.
                .ListViewItemSorter = CSPreparacoes
                ' Sort applies CSPreparacoes to all items at once. The three-digit numbers were
                ' fixed at load time, so sorting can change where an item appears but never
                ' renumbers its text.
                .Sort()
                ' EndUpdate comes after the sort so the reordered list is drawn once. It runs even
                ' after a handled error, because the Catch does not leave the method.
                .EndUpdate()
                ' Count is used as a Boolean. When there are items, the first one after sorting is
                ' selected, focused and scrolled into view.
                If .Items.Count Then
                    ' Index 0 is the first item after sorting, not the first row of the query, so
                    ' which task ends up selected depends on CSPreparacoes.
                    .Items.Item(0).Selected = True
                    ' Selection and focus are separate states of a ListView item, so both are set.
                    ' Keyboard navigation then starts from this item.
                    .Items.Item(0).Focused = True
                    ' Scrolls the list so the first item is in view, which matters when the
                    ' control was scrolled down while showing a previous order.
                    .Items.Item(0).EnsureVisible()
                End If
                ' CBTarefas is hidden when the order has no listed tasks.
                CBTarefas.Visible = If(.Items.Count = 0, False, True)
            End With


            ' RedimListView runs after EndUpdate, on the final set of items.
            RedimListView(LVPreparacoes)

        End If
    End Sub

End Class
