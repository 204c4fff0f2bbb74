' Prints stock lots through Crystal Reports in one of four forms: a lot listing, a lot movements
' report, per-lot labels, or total labels with one label per whole unit of stock. The caller fills
' the public filter fields before showing the dialog. OK_Click then dispatches on the chosen
' option and label type, and each print routine loads a report, appends the selection filter,
' fills the report's formula fields with localized text, and sends it to the screen viewer, the
' printer or both. Total labels first write rows into RelArtigoEtq under a new batch number; those
' numbers are kept in Relatorios, and their rows are deleted when the form closes.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Public Class ImprimirLotes

    ''' <summary>
    ''' Helper used for localized strings, database calls and FixString; its Produto is set in Load
    ''' before any string is loaded.
    ''' </summary>
    Private ReadOnly Funções As New Functions
    ''' <summary>
    ''' Supplies the warehouse, language, company name and FecharRelatorios flag; it also gets
    ''' Produto in Load.
    ''' </summary>
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Batch numbers (UltRegTrb values) of the label rows written by ImprimirLotesEtiquetaTotal
    ''' while this form is open; FormClosing deletes the rows for each of them.
    ''' </summary>
    Private ReadOnly Relatorios As New List(Of Integer)
    ''' <summary>
    ''' Guards CBEtiqueta_SelectedValueChanged. Load sets it False while it refills the combo, so
    ''' the programmatic selection neither clears Descritivo nor ticks Opcao3.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Extra text the user types through the Texto button. It is printed in the res_textoimp field
    ''' of the listing and movements reports, and reset to empty whenever the report option or label
    ''' type changes.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Selection formula fragment set by the caller for the OpTodos case. Load strips the
    ''' ///&lt;--&gt;/// marker from it. The listing and per-lot label reports append it as is,
    ''' while the movements report prefixes it with AND.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' SQL clause appended right after the FROM joins of the total-labels query when OpTodos is
    ''' checked, so it has to be a complete clause such as a WHERE condition.
    ''' </summary>
    Public CondRegistos As String
    ''' <summary>
    ''' Readable filter description printed in the res_filtroimp field when OpTodos is checked.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Table, field and direction applied to the first sort field of the listing and per-lot label
    ''' reports.
    ''' </summary>
    Public OrdImprimir As Functions.OrdemImp


    ''' <summary>
    ''' Removes the temporary label rows of every batch this form created, then empties the list so
    ''' a repeated close event deletes nothing more.
    ''' </summary>
    Private Sub ImprimirLotes_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each Linha In Relatorios
            Funções.BDDelete("DELETE FROM RelArtigoEtq WHERE UltRegTrb = " & Linha)
        Next
        Relatorios.Clear()
    End Sub

    ''' <summary>
    ''' Produto is set on both helpers first because the LoadString calls that follow rely on it.
    ''' After localizing the captions and refilling the label type combo, Load removes the
    ''' ///&lt;--&gt;/// marker from Condicao so the fragment can be appended to a selection
    ''' formula.
    ''' </summary>
    Private Sub ImprimirLotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim IDX As Integer = 0
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' --- Inicializações
        Descritivo = ""
        Me.Text = Funções.LoadString("F3942")
        ' --- Relatórios
        GBRelatorio.Text = Funções.LoadString("F0070")
        Opcao1.Text = Funções.LoadString("F0079")
        Opcao2.Text = Funções.LoadString("F3416")
        Opcao3.Text = Funções.LoadString("F1800") & ":"
        Alterar = False
        'Tipo Etiqueta
        With CBEtiqueta
            ' Keeps the current selection when the combo already has items; on the first load the
            ' count is 0, so index 0 is selected.
            IDX = If(.Items.Count <> 0, .SelectedIndex, 0)
            If .Items.Count <> 0 Then
                .Items.Clear()
            End If
            ' Index 0 means per-lot labels and index 1 means total labels; OK_Click depends on
            ' this order.
            .Items.Add(Funções.LoadString("F3257"))
            .Items.Add(Funções.LoadString("F3258"))
            .SelectedIndex = IDX
        End With
        ' Turned back on only after SelectedIndex is set, so from here on a user change of label
        ' type resets Descritivo and selects Opcao3.
        Alterar = True
        ' --- Impressão
        GBListagem.Text = Funções.LoadString("F0072")
        ParaEcra.Text = Funções.LoadString("F0073")
        ParaImpressora.Text = Funções.LoadString("F0074")
        Texto.Text = Funções.LoadString("F0071")
        OK.Text = Funções.LoadString("F0075")
        Cancelar.Text = Funções.LoadString("F0076")
        '
        Condicao = Condicao.Replace("///<-->///", "")
    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opening the label type list implies the label option, so Opcao3 is ticked and the typed text
    ''' is dropped; when Opcao3 is already ticked, nothing changes.
    ''' </summary>
    Private Sub CBEtiqueta_DropDown(sender As System.Object, e As System.EventArgs) Handles CBEtiqueta.DropDown
        If Opcao3.Checked = False Then
            Descritivo = ""
            Opcao3.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' A user change of label type ticks Opcao3 and clears Descritivo; this is ignored while
    ''' Alterar is False during Load.
    ''' </summary>
    Private Sub CBEtiqueta_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBEtiqueta.SelectedValueChanged
        If Alterar = True Then
            Descritivo = ""
            Opcao3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' OK is disabled and the wait cursor is shown while the chosen report runs, so a second click
    ''' cannot start another print before the routine returns.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        Me.Cursor = Cursors.WaitCursor
        OK.Enabled = False

        If Opcao1.Checked Then
            ImprimirLotesListagem()
        ElseIf Opcao2.Checked Then
            ImprimirLotesMovimentos()
        ElseIf Opcao3.Checked Then
            ' Index 0 prints one label per lot from EtqArtLot, and index 1 builds per-unit label
            ' rows first. Any other index, such as -1 with nothing selected, prints nothing.
            If CBEtiqueta.SelectedIndex = 0 Then
                ImprimirLotesEtiqueta()
            ElseIf CBEtiqueta.SelectedIndex = 1 Then
                ImprimirLotesEtiquetaTotal()
            End If
        End If

        OK.Enabled = True
        Me.Cursor = Cursors.Default

        ' When FecharRelatorios is set, the dialog closes with Cancel after a print instead of
        ' staying open for another one.
        If Propriedades.FecharRelatorios = True Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' One handler covers all three options, so switching report type discards the text typed for
    ''' the previous one.
    ''' </summary>
    Private Sub Opcao1_CheckedChanged(sender As Object, e As System.EventArgs) Handles Opcao1.CheckedChanged, Opcao2.CheckedChanged, Opcao3.CheckedChanged
        Descritivo = ""
    End Sub

    ''' <summary>
    ''' The prompt shows the caption of the chosen option, with the label type appended for Opcao3.
    ''' Cancelling the InputBox returns an empty string, which clears Descritivo.
    ''' </summary>
    Private Sub Texto_Click(sender As System.Object, e As System.EventArgs) Handles Texto.Click
        Dim strText As String = String.Empty

        If Opcao1.Checked Then
            strText = Opcao1.Text
        ElseIf Opcao2.Checked Then
            strText = Opcao2.Text
        ElseIf Opcao3.Checked Then
            strText = Opcao3.Text & " " & CBEtiqueta.Text
        End If

        Descritivo = InputBox(strText, Funções.LoadString("F0083"))
    End Sub

    ''' <summary>
    ''' Prints labels from the EtqArtLot report, filtered either by the single lot in OpUm.Tag or by
    ''' Condicao for all lots; only the idioma formula is filled here.
    ''' </summary>
    Sub ImprimirLotesEtiqueta()
        Dim RelViewer As ImpRel
        Dim Relat As CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' --- Etiquetas
        RelViewer = New ImpRel()
        Relat = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("EtqArtLot", Relat)

        If Relat Is Nothing Then Exit Sub

        Try
            With Relat
                If OpUm.Checked = True Then
                    .RecordSelectionFormula &= OpUm.Tag
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula &= Condicao
                End If
                '
                If .DataDefinition.SortFields.Count > 1 Then
                    ' The first sort field is replaced by the caller's OrdImprimir table, field
                    ' and direction only when the report has more than one sort field.
                    .DataDefinition.SortFields(0).Field = Relat.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If

                For Each crFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If crFormulaFieldDefinition.Name = "idioma" Then
                        ' Formula text is a Crystal string literal, so the language value is
                        ' placed between single quotes after FixString.
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    End If
                Next
            End With

            ' Screen and printer output are tested separately; if both are ticked, the report is
            ' shown first and printed after the viewer closes.
            If ParaEcra.Checked Then
                RelViewer.CRViewer.ReportSource = Relat
                RelViewer.Text = Funções.LoadString("F2656")
                RelViewer.ShowDialog()
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relat)
            End If
        Catch ex As Exception
            ' Any failure while filtering or sending output is shown in the Erro form with the
            ' exception message instead of being passed to the caller.
            Dim FrmErro As New Erro With {.Produto = Principal.Produto}
            FrmErro.CodErro.Text = ex.Message
            FrmErro.ShowDialog()
        Finally
            ' Runs on both success and failure, so the report document and viewer form are
            ' released every time.
            If Relat IsNot Nothing Then Relat.Close() : Relat.Dispose()
            RelViewer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Total labels do not filter the lots table directly. Instead, one RelArtigoEtq row is written
    ''' per whole unit of each lot's stock balance under a new batch number, and the EtqArtLotTot
    ''' report is then printed restricted to that batch.
    ''' </summary>
    Sub ImprimirLotesEtiquetaTotal()
        Dim Armazem As String = Propriedades.Armazem
        Dim UltReg As Integer = 0
        Dim Condição As String = String.Empty
        Dim RelViewer As ImpRel
        Dim Relat As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim Inserido As Boolean = False
        ' --- Etiquetas
        RelViewer = New ImpRel()
        Relat = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("EtqArtLotTot", Relat)
        '
        If Relat Is Nothing Then Exit Sub

        Try
            ' --- Condiçao selecionada pelo user
            If OpUm.Checked Then
                ' For a single lot, the condition uses the current warehouse plus the article and
                ' lot codes taken from the first selected item of Lotes.ListView and its second
                ' column. With no item selected, SelectedItems(0) throws, and the Catch below
                ' reports the error.
                Condição = "WHERE Lotes.CodArmaze = '" & Funções.FixString(Armazem) & "' AND Lotes.CodArtigo = '" & Funções.FixString(Lotes.ListView.SelectedItems(0).Text) & "' AND Lotes.CodLotArt = '" & Funções.FixString(Lotes.ListView.SelectedItems(0).SubItems(1).Text) & "'"
            ElseIf OpTodos.Checked Then
                Condição = CondRegistos
            End If
            ' --- Selecionar
            Condição = "SELECT DISTINCT Lotes.CodArtigo, Lotes.CodLotArt, Lotes.SldExsArt " &
                       "FROM ((Lotes LEFT JOIN MestreArtigos ON Lotes.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON " &
                       "MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND " &
                       "MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Condição

            ' The joins make MestreArtigos and ARQ03Func columns available to the appended
            ' condition, while only lot columns are selected. If neither option is checked, the
            ' condition is empty and every lot is read.
            Using Ds As DataSet = Funções.BDSelect(Condição)
                If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                    ' A batch number is taken only when the query returned rows, and every label
                    ' row of this run shares it.
                    UltReg = Funções.CalcularCódigoRelEtiquetaArtigo()

                    For Each Dr As DataRow In Ds.Tables(0).Rows
                        ' Rows with a null or empty article or lot code, or a null balance,
                        ' produce no labels.
                        If Dr.IsNull("CodArtigo") = False AndAlso Dr("CodArtigo") <> "" AndAlso Dr.IsNull("CodLotArt") = False AndAlso Dr("CodLotArt") <> "" AndAlso Dr.IsNull("SldExsArt") = False Then
                            ' --- Garantir que o SldExsArt é inteiro
                            If Math.Floor(Dr("SldExsArt")) <> 0 Then
                                ' Floor turns the balance into a whole label count. A balance of
                                ' 3.7 gives 3, so IDX runs from 0 to 2 and three rows are
                                ' inserted. A balance of 0.4 gives 0 and is skipped. A negative
                                ' balance such as -2.5 gives -3, so the loop 0 To -4 runs no
                                ' times.
                                For IDX As Integer = 0 To Math.Floor(Dr("SldExsArt")) - 1
                                    ' Param(3) holds four entries, indexes 0 to 3, one per
                                    ' inserted column.
                                    Dim Param(3) As Functions.Param
                                    ' Preencher o Insert
                                    Param(0).Campo = "UltRegTrb"
                                    Param(0).Tipo = DbType.Double
                                    Param(0).Valor = UltReg
                                    Param(1).Campo = "CodArmaze"
                                    Param(1).Tipo = DbType.String
                                    Param(1).Valor = Armazem
                                    Param(2).Campo = "CodArtigo"
                                    Param(2).Tipo = DbType.String
                                    Param(2).Valor = Dr("CodArtigo")
                                    Param(3).Campo = "CodLotArt"
                                    Param(3).Tipo = DbType.String
                                    Param(3).Valor = Dr("CodLotArt")

                                    ' Inserido becomes True on the first successful insert and
                                    ' stays True; it decides below whether anything is printed.
                                    If Funções.BDInserir("RelArtigoEtq", Param) = True Then
                                        Inserido = True
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' The batch is recorded even if every insert failed, so any rows it has are
                    ' still deleted on close.
                    Relatorios.Add(UltReg)
                End If

                Ds.Clear()
            End Using

            If Inserido = True Then
                With Relat
                    ' The report reads RelArtigoEtq and is narrowed to this run's batch, so rows
                    ' from earlier runs of the same form are not printed.
                    .RecordSelectionFormula &= "{RelArtigoEtq.UltRegTrb} = " & UltReg


                    For Each crFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If crFormulaFieldDefinition.Name = "idioma" Then
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End If
                    Next
                End With

                If ParaEcra.Checked Then
                    RelViewer.CRViewer.ReportSource = Relat
                    RelViewer.Text = Funções.LoadString("F2656") & " - " & Funções.LoadString("F3258")
                    RelViewer.ShowDialog()
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Relat)
                End If
            Else
                ' Reached when the query found no rows or no row produced a label, for instance
                ' when every balance is below 1.
                MsgBox(Funções.LoadString("F3259"), vbInformation, Funções.LoadString("F0020"))
            End If
        Catch ex As Exception
            Dim FrmErro As New Erro With {.Produto = Principal.Produto}
            FrmErro.CodErro.Text = ex.Message
            FrmErro.ShowDialog()
        Finally
            If Relat IsNot Nothing Then Relat.Close() : Relat.Dispose()
            RelViewer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the Lote1 listing. Besides the lot filter and sort, each formula field whose name is
    ''' matched below gets a localized caption or value; fields with other names keep the report's
    ''' own text.
    ''' </summary>
    Sub ImprimirLotesListagem()
        Dim Selection As String = String.Empty
        Dim RelViewer As ImpRel
        Dim Relat As CrystalDecisions.CrystalReports.Engine.ReportDocument

        RelViewer = New ImpRel()
        Relat = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("Lote1", Relat)

        If Relat Is Nothing Then Exit Sub

        Try
            With Relat

                If OpUm.Checked = True Then
                    .RecordSelectionFormula &= OpUm.Tag
                    ' For one lot, the printed filter line is a localized prefix followed by the
                    ' OpUm caption.
                    Selection = Funções.LoadImpString("F3371") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula &= Condicao
                    Selection = Funções.FixString(Filtro)
                    ' Turns the multi-line filter into a Crystal string expression. For A, CR, LF,
                    ' B, the CR becomes ' + Chr(10) + ' and the LF is dropped, giving A' + Chr(10)
                    ' + 'B. Inside the outer quotes this reads 'A' + Chr(10) + 'B', which prints
                    ' as a line break.
                    Selection = Replace(Selection, Chr(13), "' + Chr(10) + '")
                    Selection = Replace(Selection, Chr(10), "")
                End If

                If .DataDefinition.SortFields.Count > 1 Then
                    .DataDefinition.SortFields(0).Field = Relat.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If

                For Each crFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If crFormulaFieldDefinition.Name = "res_tit" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3417") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "ExiRodEmp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_filtro" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_filtroimp" Then
                        ' Selection was prepared above, so it is placed between the quotes without
                        ' further change.
                        crFormulaFieldDefinition.Text = "'" & Selection & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_texto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_textoimp" Then
                        ' Descritivo is empty unless the user typed text after last choosing this
                        ' option.
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "idioma" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_artigo" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cod" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3368") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_data" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0254") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_exist" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F1951") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_und" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cst" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3208") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_ntk" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With

            If ParaEcra.Checked Then
                RelViewer.CRViewer.ReportSource = Relat
                RelViewer.Text = Funções.LoadString("F3417")
                RelViewer.ShowDialog()
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relat)
            End If
        Catch ex As Exception
            Dim FrmErro As New Erro With {.Produto = Principal.Produto}
            FrmErro.CodErro.Text = ex.Message
            FrmErro.ShowDialog()
        Finally
            If Relat IsNot Nothing Then Relat.Close() : Relat.Dispose()
            RelViewer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the Lote2 movements report. Unlike the listing, the filter is appended with a leading
    ''' AND so it joins the report's own selection formula as an extra condition, and the sort order
    ''' is left as the report defines it.
    ''' </summary>
    Sub ImprimirLotesMovimentos()
        Dim Selection As String = String.Empty
        Dim RelViewer As ImpRel
        Dim Relat As CrystalDecisions.CrystalReports.Engine.ReportDocument

        RelViewer = New ImpRel()
        Relat = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("Lote2", Relat)

        If Relat Is Nothing Then Exit Sub

        Try
            With Relat
                If OpUm.Checked = True Then
                    .RecordSelectionFormula &= "AND " & OpUm.Tag
                    ' The printed filter line is built the same way as in the listing, so a
                    ' one-lot print shows the localized prefix and the OpUm caption.
                    Selection = Funções.LoadImpString("F3371") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula &= "AND " & Condicao
                    Selection = Funções.FixString(Filtro)
                    ' Same line-break conversion as in the listing: each CR becomes a Chr(10) join
                    ' in the formula string, and each LF is removed.
                    Selection = Replace(Selection, Chr(13), "' + Chr(10) + '")
                    Selection = Replace(Selection, Chr(10), "")
                End If
                '
                For Each crFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If crFormulaFieldDefinition.Name = "res_tit" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3416") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "ExiRodEmp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_filtro" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_filtroimp" Then
                        crFormulaFieldDefinition.Text = "'" & Selection & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_texto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_textoimp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "idioma" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cod" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3368") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_data" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_tipmov" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2133") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_entradas" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F1979") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_devfor" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2135") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_saidas" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F1983") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_devarmaze" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2134") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_invent" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2045") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_transfer" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2090") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_dsc" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0137") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_und" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_quant" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0192") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cst1" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3207") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_exist" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F1951") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cst2" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F3208") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_ntk" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With

            ' As in the other routines, screen output opens the viewer modally, and printing
            ' follows only after it is closed when both outputs are ticked.
            If ParaEcra.Checked Then
                RelViewer.CRViewer.ReportSource = Relat
                RelViewer.Text = Funções.LoadString("F3416")
                RelViewer.ShowDialog()
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relat)
            End If
        Catch ex As Exception
            Dim FrmErro As New Erro With {.Produto = Principal.Produto}
            FrmErro.CodErro.Text = ex.Message
            FrmErro.ShowDialog()
        Finally
            If Relat IsNot Nothing Then Relat.Close() : Relat.Dispose()
            RelViewer.Dispose()
        End Try
    End Sub

End Class
