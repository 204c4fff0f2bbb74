' Fills the form's parameter list view in one of two ways: with a fixed catalogue of automatically
' computed indicator parameters, or with rows read from the ParamLeitura table. Each row shows the
' parameter code, a description and a unit. Both routines detach the list's sorter before adding
' items. They then reattach the shared comparer CSParam, sort, set the header sort icon, report
' the item count in StatusLabel, focus the list and let Funções.RedimListView resize the columns.
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports WindowsControl

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the automatic parameter list by appending items to whatever LVParam already holds,
    ''' since nothing here clears it first. Units fall into three groups: the configured monetary
    ''' unit for cost entries, "UN" for counts and "H" for times.
    ''' </summary>
    Public Sub CarregarParamAutomaticos()
        Dim Itens As ListViewItem = New ListViewItem()
        ' Read once and reused for every monetary entry below.
        Dim UnidadeM As String = Propriedades.UnidadeMonetária

        ' With a sorter attached, the ListView re-sorts on every insertion. Detaching it keeps the
        ' adds cheap, and one sort runs at the end.
        LVParam.ListViewItemSorter = Nothing

        ' Tag keeps the raw code for later lookups, while Text is the code translated for the
        ' current Idioma. Sorting uses column 0, so the final order follows the translated text,
        ' not the code.
        Itens = New ListViewItem With {.Tag = "CM", .Text = Indicadores.ConverterParamAutoIndicador("CM", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1281"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        'CMP
        Itens = New ListViewItem With {.Tag = "CMP", .Text = Indicadores.ConverterParamAutoIndicador("CMP", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1326"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        'CMCD
        Itens = New ListViewItem With {.Tag = "CMCD", .Text = Indicadores.ConverterParamAutoIndicador("CMCD", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2921"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        ''CMC
        Itens = New ListViewItem With {.Tag = "CMC", .Text = Indicadores.ConverterParamAutoIndicador("CMC", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1324"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        ''CPI
        Itens = New ListViewItem With {.Tag = "CPI", .Text = Indicadores.ConverterParamAutoIndicador("CPI", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1318"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        ''CLM
        Itens = New ListViewItem With {.Tag = "CLM", .Text = Indicadores.ConverterParamAutoIndicador("CLM", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1320"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        ''CSE
        Itens = New ListViewItem With {.Tag = "CSE", .Text = Indicadores.ConverterParamAutoIndicador("CSE", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1322"))
        Itens.SubItems.Add(UnidadeM)
        LVParam.Items.Add(Itens)

        ''NOT
        Itens = New ListViewItem With {.Tag = "NOT", .Text = Indicadores.ConverterParamAutoIndicador("NOT", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1443"))
        ' Count-type parameters use the literal unit "UN" instead of the monetary unit.
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NOTP
        Itens = New ListViewItem With {.Tag = "NOTP", .Text = Indicadores.ConverterParamAutoIndicador("NOTP", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1445"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NOTCD
        Itens = New ListViewItem With {.Tag = "NOTCD", .Text = Indicadores.ConverterParamAutoIndicador("NOTCD", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2923"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NAV
        Itens = New ListViewItem With {.Tag = "NAV", .Text = Indicadores.ConverterParamAutoIndicador("NAV", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1342"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NOTR
        Itens = New ListViewItem With {.Tag = "NOTR", .Text = Indicadores.ConverterParamAutoIndicador("NOTR", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2367"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NOTRP
        Itens = New ListViewItem With {.Tag = "NOTRP", .Text = Indicadores.ConverterParamAutoIndicador("NOTRP", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2925"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NOTRN
        Itens = New ListViewItem With {.Tag = "NOTRN", .Text = Indicadores.ConverterParamAutoIndicador("NOTRN", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2927"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NOTRC
        Itens = New ListViewItem With {.Tag = "NOTRC", .Text = Indicadores.ConverterParamAutoIndicador("NOTRC", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2929"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NPT
        Itens = New ListViewItem With {.Tag = "NPT", .Text = Indicadores.ConverterParamAutoIndicador("NPT", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1447"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NPA
        Itens = New ListViewItem With {.Tag = "NPA", .Text = Indicadores.ConverterParamAutoIndicador("NPA", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2931"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''NPR
        Itens = New ListViewItem With {.Tag = "NPR", .Text = Indicadores.ConverterParamAutoIndicador("NPR", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2933"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''RF
        Itens = New ListViewItem With {.Tag = "RF", .Text = Indicadores.ConverterParamAutoIndicador("RF", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F0582"))
        Itens.SubItems.Add("UN")
        LVParam.Items.Add(Itens)

        ''TRQ
        Itens = New ListViewItem With {.Tag = "TRQ", .Text = Indicadores.ConverterParamAutoIndicador("TRQ", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1457"))
        ' Time-type parameters from here to the end use the literal unit "H".
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TF
        Itens = New ListViewItem With {.Tag = "TF", .Text = Indicadores.ConverterParamAutoIndicador("TF", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1336"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TIA
        Itens = New ListViewItem With {.Tag = "TIA", .Text = Indicadores.ConverterParamAutoIndicador("TIA", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1340"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TIM
        Itens = New ListViewItem With {.Tag = "TIM", .Text = Indicadores.ConverterParamAutoIndicador("TIM", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1338"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TDE
        Itens = New ListViewItem With {.Tag = "TDE", .Text = Indicadores.ConverterParamAutoIndicador("TDE", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2934"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''PDI
        Itens = New ListViewItem With {.Tag = "PDI", .Text = Indicadores.ConverterParamAutoIndicador("PDI", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2935"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TDM
        Itens = New ListViewItem With {.Tag = "TDM", .Text = Indicadores.ConverterParamAutoIndicador("TDM", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2936"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TDMT
        Itens = New ListViewItem With {.Tag = "TDM-T", .Text = Indicadores.ConverterParamAutoIndicador("TDM-T", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F5262"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TDR
        Itens = New ListViewItem With {.Tag = "TDR", .Text = Indicadores.ConverterParamAutoIndicador("TDR", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F2937"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''TDRT
        Itens = New ListViewItem With {.Tag = "TDR-T", .Text = Indicadores.ConverterParamAutoIndicador("TDR-T", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F5263"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''HHT
        Itens = New ListViewItem With {.Tag = "HHT", .Text = Indicadores.ConverterParamAutoIndicador("HHT", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1334"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''HHMP
        Itens = New ListViewItem With {.Tag = "HHMP", .Text = Indicadores.ConverterParamAutoIndicador("HHMP", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1330"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''HHMN
        Itens = New ListViewItem With {.Tag = "HHMN", .Text = Indicadores.ConverterParamAutoIndicador("HHMN", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1332"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        ''HHMC
        Itens = New ListViewItem With {.Tag = "HHMC", .Text = Indicadores.ConverterParamAutoIndicador("HHMC", Idioma)}
        Itens.SubItems.Add(Funções.LoadString("F1328"))
        Itens.SubItems.Add("H")
        LVParam.Items.Add(Itens)

        With LVParam
            ' Sets the comparer to plain text comparison (neither date nor numeric) on the first
            ' column, ascending, whatever state a previous load left it in.
            CSParam.Data = False
            CSParam.Numeric = False
            CSParam.SortColumn = 0
            CSParam.Order = SortOrder.Ascending

            ' Reattaching the sorter must come before Sort, or Sort has no comparer to use.
            .ListViewItemSorter = CSParam
            .Sort()
            ' Casts the WinForms SortOrder to the extension's own enum, which relies on the two
            ' enums sharing numeric values.
            .SetSortIcon(CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))

            ' Status shows the total, for example "33 " followed by the F1399 text when the list
            ' started empty.
            StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1399")

            .Select()
            .Focus()
        End With

        ' Column widths are recalculated only after every item is in place, so they fit the final
        ' contents.
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Reloads the list from ParamLeitura. Condicao is appended verbatim after the table name, so
    ''' it must be empty or a clause that can follow FROM, such as a WHERE or ORDER BY.
    ''' </summary>
    Public Sub CarregarParamLeitura(ByVal Condicao As String)
        Dim rwParam As DataRow

        Dim Itens As ListViewItem
        Dim ItensList As New List(Of ListViewItem)

        ' Detaches the sorter and wipes old rows, then suspends redrawing until EndUpdate further
        ' down.
        LVParam.ListViewItemSorter = Nothing
        LVParam.Items.Clear()
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        ' Lets the cleared list and blank status repaint before the query blocks the UI thread.
        Application.DoEvents()

        ' The Using block disposes the DataSet when the block ends, even if an error occurs.
        Using rsParam As DataSet = Funções.BDSelect("SELECT CodPonto_, DscPonto_, UndPonto_ FROM ParamLeitura " & Condicao)
            ' A result with no tables skips the item building, but the sort and status update
            ' below still run.
            If rsParam.Tables.Count <> 0 Then
                Try
                    For Each rwParam In rsParam.Tables(0).Rows
                        ' Null columns become empty strings. Unlike the automatic list, no Tag is
                        ' set, so the code lives only in Text.
                        Itens = New ListViewItem With {.Text = If(Not rwParam.IsNull("CodPonto_"), rwParam.Item("CodPonto_"), "")}
                        Itens.SubItems.Add(If(Not rwParam.IsNull("DscPonto_"), rwParam.Item("DscPonto_"), ""))
                        Itens.SubItems.Add(If(Not rwParam.IsNull("UndPonto_"), rwParam.Item("UndPonto_"), ""))
                        ' Items are gathered in a list first so the ListView receives them in a
                        ' single AddRange.
                        ItensList.Add(Itens)
                    Next rwParam
                    LVParam.Items.AddRange(ItensList.ToArray())
                Catch ex As Exception
                    ' Any failure while building the rows shows the message in an error dialog. If
                    ' the failure happens inside the loop, the rows collected so far are never
                    ' added, and execution continues to the sort below.
                    Dim form = New Erro() With {.Produto = Principal.Produto}
                    form.CodErro.Text = ex.Message
                    form.ShowDialog()
                End Try
            End If
            ' Empties the DataSet's tables before the Using block disposes it.
            rsParam.Clear()
        End Using

        With LVParam
            ' Reuses CSParam with its current column and order, which are not reset here, so the
            ' list keeps the last sort that was applied.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))

            ' EndUpdate comes after the sort so the list repaints once, already ordered.
            .EndUpdate()
            ' Zero rows leave the status blank. Otherwise it shows the count with the F2395 text,
            ' which differs from the automatic list's label.
            StatusLabel.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F2395"))

            .Select()
            .Focus()
        End With

        ' Resizes the columns to fit the newly loaded rows.
        Funções.RedimListView(LVParam)
    End Sub

End Class
