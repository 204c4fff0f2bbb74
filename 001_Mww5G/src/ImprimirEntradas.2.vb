' Drives the print dialog for warehouse entries and for the article movements of those entries.
' The OK button picks one print routine from the form's Tag, the checked option and the label or
' grouping combo. Each label routine loads a Crystal Reports template and appends a selection to
' its record formula. It then fills the caption formula fields from localized strings, shows the
' report in an ImpRel viewer and/or sends it to the printer, and closes the document at the end.
' Total-label routines first call CarregarEtiquetas, which writes one RelEntradaEtq row per whole
' unit of quantity under a fresh code, and then filter the report on that code.
Imports ObsaRen

Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' The wait cursor and disabled OK button stay in place while the print routine runs, which
        ' also stops a second click from starting another run. Both are restored below once the
        ' chosen routine returns.
        Me.Cursor = Cursors.WaitCursor
        OK.Enabled = False

        ' Tag selects the mode: "Entradas" works on entry documents and "EntradasArtigos" on their
        ' article movements. Any other Tag value prints nothing, and so does a combo SelectedIndex
        ' outside the listed cases, such as -1 when nothing is selected.
        If (Me.Tag) = "Entradas" Then
            If Opcao1.Checked Then
                ImprimirFichaEntradaArmazem()
            ElseIf Opcao2.Checked Then
                If CBEtiqueta.SelectedIndex = 0 Then
                    ImprimirEtiquetaEntradaArmazem()
                ElseIf CBEtiqueta.SelectedIndex = 1 Then
                    ImprimirEtiquetaTotalEntradaArmazem()
                End If
            ElseIf Opcao3.Checked Then
                ImprimirListSimplesEntradasArmazem()
            ElseIf Opcao4.Checked Then
                If CBGrupo.SelectedIndex = 0 Then
                    ImprimirListDetEntradaArmazemFornecedor()
                ElseIf CBGrupo.SelectedIndex = 1 Then
                    ImprimirListDetEntradaArmazemEncomenda()
                ElseIf CBGrupo.SelectedIndex = 2 Then
                    ImprimirListDetEntradaArmazemResponsavel()
                End If
            End If
        End If

        If (Me.Tag) = "EntradasArtigos" Then
            If Opcao1.Checked Then
                ImprimirFichaEntradaArmazemArtigo()
            ElseIf Opcao2.Checked Then
                ' Index 0 prints labels for the chosen movements directly from the template. Index
                ' 1 prints total labels, one per whole unit of quantity, staged through
                ' CarregarEtiquetas.
                Select Case CBEtiqueta.SelectedIndex
                    Case 0
                        ImprimirEtiquetaEntradaArmazemArtigo()
                    Case 1
                        ImprimirEtiquetaTotalEntradaArmazemArtigo()
                End Select
            ElseIf Opcao3.Checked Then
                ImprimirListSimplesEntradasArmazemArtigo()
            ElseIf Opcao4.Checked Then
                ' The combo's positions map one-to-one onto the seven detailed list variants, so
                ' reordering its items changes which report is printed.
                Select Case CBGrupo.SelectedIndex
                    Case 0
                        ImprimirListDetEntradaArmazemArtigoDocEntrada()
                    Case 1
                        ImprimirListDetEntradaArmazemArtigoEncomenda()
                    Case 2
                        ImprimirListDetEntradaArmazemArtigoArtigo()
                    Case 3
                        ImprimirListDetEntradaArmazemArtigoFornecedor()
                    Case 4
                        ImprimirListDetEntradaArmazemArtigoCentroCusto()
                    Case 5
                        ImprimirListDetEntradaArmazemArtigoCliente()
                    Case 6
                        ImprimirListDetEntradaArmazemArtigoRubrica()
                End Select
            End If

        End If

        OK.Enabled = True
        Me.Cursor = Cursors.Default

        ' With the FecharRelatorios setting on, setting DialogResult ends the dialog after one
        ' print run; otherwise the form stays open for further prints.
        If Propriedades.FecharRelatorios Then Me.DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' One handler serves all four options, so a description typed for one kind of printout is
    ''' cleared as soon as another option is picked and is not carried over.
    ''' </summary>
    Private Sub Opcao1_CheckedChanged(sender As Object, e As EventArgs) Handles Opcao1.CheckedChanged, Opcao2.CheckedChanged, Opcao3.CheckedChanged, Opcao4.CheckedChanged
        Descritivo = ""
    End Sub

    ''' <summary>
    ''' The prompt repeats the selected option, plus the chosen label type or grouping for options 2
    ''' and 4, so the user sees which printout the description belongs to. A cancelled InputBox
    ''' returns an empty string, which clears Descritivo.
    ''' </summary>
    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click
        Dim Mensagem As String = String.Empty

        If Opcao1.Checked Then
            Mensagem = Opcao1.Text
        ElseIf Opcao2.Checked Then
            Mensagem = Opcao2.Text + " " + CBEtiqueta.Text
        ElseIf Opcao3.Checked Then
            Mensagem = Opcao3.Text
        ElseIf Opcao4.Checked Then
            Mensagem = Opcao4.Text + " " + CBGrupo.Text
        End If
        Descritivo = InputBox(Mensagem, Funções.LoadString("F0083"))
    End Sub

    ''' <summary>
    ''' Expands movements into label rows. Condicao must be a whole clause starting with WHERE,
    ''' because it is appended straight after FROM Movimentos. CodIntRelatorio is ByRef so the
    ''' caller gets the generated code to filter on, and it is left unchanged when the query returns
    ''' no rows. Returns True only if at least one insert reported success.
    ''' </summary>
    Public Function CarregarEtiquetas(Condicao As String, ByRef CodIntRelatorio As Integer)
        ' SQLP has slots 0 and 1 and is reused, both slots being overwritten before every insert.
        Dim SQLP(1) As Functions.Param

        Dim etq = False
        Using ds As DataSet = Funções.BDSelect("SELECT UltMovMto, QtdMovMto " &
                                           "FROM Movimentos " & Condicao)
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A new code is taken on each call so that this run's rows in RelEntradaEtq
                    ' can be told apart from rows of other runs when the report is filtered.
                    CodIntRelatorio = Funções.CalcularCódigoRelEtiquetaEntradaArmazem()
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' Rows missing either the movement id or the quantity are skipped.
                        If Not dr.IsNull("UltMovMto") AndAlso Not dr.IsNull("QtdMovMto") Then
                            ' Only the whole part of the quantity counts. For example, 3.7 floors
                            ' to 3, and the loop inserts three identical rows (i = 0, 1, 2). A
                            ' quantity of 0.4 floors to 0 and gives no labels. A negative quantity
                            ' gives none either, since the loop's upper bound is then below 0.
                            If Math.Floor(dr("QtdMovMto")) <> 0 Then

                                For i As Integer = 0 To Math.Floor(dr("QtdMovMto")) - 1
                                    SQLP(0).Campo = "UltRegTrb"
                                    SQLP(0).Tipo = DbType.Double
                                    SQLP(0).Valor = CodIntRelatorio
                                    SQLP(1).Campo = "UltMovMto"
                                    SQLP(1).Tipo = DbType.Double
                                    SQLP(1).Valor = dr("UltMovMto")


                                    ' etq latches True after the first successful insert, and
                                    ' later failed inserts do not reset it.
                                    If Funções.BDInserir("RelEntradaEtq", SQLP) Then etq = True

                                Next
                            End If
                        End If
                    Next
                    ' The code is added to Relatorios only after every row has been processed. An
                    ' exception jumps past this to the error dialog, and the function still
                    ' returns whatever etq reached.
                    Relatorios.Add(CodIntRelatorio)

                Catch ex As Exception
                    ' Errors are shown in the Erro dialog instead of being thrown, so callers see
                    ' only the Boolean result.
                    Dim NovoErro As New Erro
                    NovoErro.Produto = Principal.Produto
                    NovoErro.CodErro.Text = ex.Message
                    NovoErro.ShowDialog()
                End Try

            End If
            ds.Clear()
        End Using

        Return etq

    End Function

    ''' <summary>
    ''' Prints entry labels straight from the EtqEnt template, without staging any rows.
    ''' </summary>
    Sub ImprimirEtiquetaEntradaArmazem()
        Dim Rel As New ImpRel()
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("EtqEnt", Report)
        If Not Report Is Nothing Then
            Try

                If OpUm.Checked Then
                    With Report
                        ' The template's existing RecordSelectionFormula is extended, so the
                        ' appended text starts with AND. OpUm filters on the single entry whose
                        ' UltEntrda is held in OpUm.Tag; OpTodos appends the form's Condicao
                        ' instead.
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND {Movimentos.UltEntrda} = " & OpUm.Tag
                    End With
                ElseIf OpTodos.Checked Then
                    With Report
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                    End With
                End If

                ' Caption fields get localized strings wrapped in single quotes so Crystal reads
                ' them as string literals, with the colon inside the quotes. idioma passes the
                ' current language through FixString, and fields with other names keep the
                ' template's text.
                For Each FormField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                    Select Case FormField.Name
                        Case "res_forncd"
                            FormField.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        Case "res_lote"
                            FormField.Text = "'" & Funções.LoadImpString("F3373") & ":'"
                        Case "res_refdoc"
                            FormField.Text = "'" & Funções.LoadImpString("F0136") & ":'"
                        Case "res_val"
                            FormField.Text = "'" & Funções.LoadImpString("F0705") & ":'"
                        Case "idioma"
                            FormField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    End Select
                Next

                ' Screen and printer are checked independently: if both are set, the report is
                ' shown first and printed after the viewer is closed.
                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F3925")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then ImprimirRelatório(Report)

            Catch ex As Exception
                Dim NovoErro As New Erro
                NovoErro.Produto = Principal.Produto
                NovoErro.CodErro.Text = ex.Message
                NovoErro.ShowDialog()
            Finally
                ' Close and Dispose run on every path, including after an error, to release the
                ' report document.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirEtiquetaEntradaArmazem, but the single-record filter is on the movement
    ''' id UltMovMto and the viewer title uses F3926.
    ''' </summary>
    Sub ImprimirEtiquetaEntradaArmazemArtigo()
        Dim Rel As New ImpRel()
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("EtqEnt", Report)
        If Not Report Is Nothing Then
            Try
                If OpUm.Checked Then
                    With Report
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                    End With
                ElseIf OpTodos.Checked Then
                    With Report
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                    End With
                End If


                For Each FormField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                    Select Case FormField.Name
                        Case "res_forncd"
                            FormField.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        Case "res_lote"
                            FormField.Text = "'" & Funções.LoadImpString("F3373") & ":'"
                        Case "res_refdoc"
                            FormField.Text = "'" & Funções.LoadImpString("F0136") & ":'"
                        Case "res_val"
                            FormField.Text = "'" & Funções.LoadImpString("F0705") & ":'"
                        Case "idioma"
                            FormField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    End Select
                Next

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F3926")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then ImprimirRelatório(Report)

            Catch ex As Exception
                Dim NovoErro As New Erro
                NovoErro.Produto = Principal.Produto
                NovoErro.CodErro.Text = ex.Message
                NovoErro.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a WHERE clause over Movimentos, stages one row per unit through CarregarEtiquetas and
    ''' prints the EtqEntTot template limited to that staging code.
    ''' </summary>
    Sub ImprimirEtiquetaTotalEntradaArmazem()
        Dim CodIntRelatorio As Integer = 0
        Dim WHERE As String = String.Empty

        Dim Rel As New ImpRel()
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("EtqEntTot", Report)
        If Not Report Is Nothing Then
            Try
                ' The flag literal depends on the engine: Jet accepts True, while SQL Server
                ' compares the bit column with 1.
                If Propriedades.MotorBD = "JET" Then
                    WHERE = "WHERE FlgCnsLid = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    WHERE = "WHERE FlgCnsLid = 1 "
                End If

                ' For OpTodos the current list query in CondRegistos is reused as a subquery:
                ' everything from the first "FROM" is kept and its ORDER BY is removed, since SQL
                ' Server rejects ORDER BY in an IN subquery without TOP. For example, "SELECT *
                ' FROM Entradas WHERE X ORDER BY Entradas.DatEntrda DESC" becomes "AND UltEntrda
                ' IN (SELECT Entradas.UltEntrda FROM Entradas WHERE X )". IndexOf is
                ' case-sensitive and Replace needs an exact match; if "FROM" is absent,
                ' Substring(-1) throws and the Catch reports it.
                If OpUm.Checked Then
                    WHERE &= "AND UltEntrda = " & OpUm.Tag
                ElseIf OpTodos.Checked Then
                    WHERE &= "AND UltEntrda IN (SELECT Entradas.UltEntrda " &
                             CondRegistos.Substring(CondRegistos.IndexOf("FROM")).Replace("ORDER BY Entradas.DatEntrda DESC", "") &
                             ")"
                End If

                ' Only staged rows carrying this run's CodIntRelatorio are selected, so label rows
                ' left in RelEntradaEtq by other runs are not printed.
                If CarregarEtiquetas(WHERE, CodIntRelatorio) Then
                    With Report
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelEntradaEtq.UltRegTrb} = " & CodIntRelatorio
                    End With

                    For Each FormField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                        Select Case FormField.Name
                            Case "res_forncd"
                                FormField.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                            Case "res_lote"
                                FormField.Text = "'" & Funções.LoadImpString("F3373") & ":'"
                            Case "res_refdoc"
                                FormField.Text = "'" & Funções.LoadImpString("F0136") & ":'"
                            Case "res_val"
                                FormField.Text = "'" & Funções.LoadImpString("F0705") & ":'"
                            Case "idioma"
                                FormField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End Select
                    Next

                    If ParaEcra.Checked Then
                        With Rel
                            .CRViewer.ReportSource = Report
                            .Text = Funções.LoadString("F3925") & " - " & Funções.LoadString("F3923")
                            .ShowDialog()
                        End With
                    End If

                    If ParaImpressora.Checked Then ImprimirRelatório(Report)

                Else
                    ' Nothing was staged, either because no movement matched or because no
                    ' quantity held a whole unit, so an information box is shown instead of the
                    ' report.
                    MsgBox(Funções.LoadString("F3259"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    'Se não existem etiquetas, 
                End If
            Catch ex As Exception
                Dim NovoErro As New Erro
                NovoErro.Produto = Principal.Produto
                NovoErro.CodErro.Text = ex.Message
                NovoErro.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Movement counterpart of ImprimirEtiquetaTotalEntradaArmazem: the filter and subquery use
    ''' UltMovMto, and the report title uses F3926.
    ''' </summary>
    Sub ImprimirEtiquetaTotalEntradaArmazemArtigo()
        Dim CodIntRelatorio As Integer = 0
        Dim WHERE As String = String.Empty

        Dim Rel As New ImpRel()
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("EtqEntTot", Report)
        If Not Report Is Nothing Then
            Try
                If Propriedades.MotorBD = "JET" Then
                    WHERE = "WHERE FlgCnsLid = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    WHERE = "WHERE FlgCnsLid = 1 "
                End If

                ' Same subquery rewrite as the entry version, here on Movimentos, with ORDER BY
                ' Movimentos.DatMovMto DESC removed. With OpUm, the single movement id comes from
                ' OpUm.Tag.
                If OpUm.Checked Then
                    WHERE &= "AND UltMovMto = " & OpUm.Tag
                ElseIf OpTodos.Checked Then
                    WHERE &= "AND UltMovMto IN (SELECT Movimentos.UltMovMto " &
                             CondRegistos.Substring(CondRegistos.IndexOf("FROM")).Replace("ORDER BY Movimentos.DatMovMto DESC", "") &
                             ")"
                End If


                ' The filter uses the code that CarregarEtiquetas passed back through its ByRef
                ' argument. This branch runs only when at least one label row was inserted.
                If CarregarEtiquetas(WHERE, CodIntRelatorio) Then
                    With Report
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelEntradaEtq.UltRegTrb} = " & CodIntRelatorio
                    End With

                    For Each FormField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                        Select Case FormField.Name
                            Case "res_forncd"
                                FormField.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                            Case "res_lote"
                                FormField.Text = "'" & Funções.LoadImpString("F3373") & ":'"
                            Case "res_refdoc"
                                FormField.Text = "'" & Funções.LoadImpString("F0136") & ":'"
                            Case "res_val"
                                FormField.Text = "'" & Funções.LoadImpString("F0705") & ":'"
                            Case "idioma"
                                FormField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End Select
                    Next

                    If ParaEcra.Checked Then
                        With Rel
                            .CRViewer.ReportSource = Report
                            .Text = Funções.LoadString("F3926") & " - " & Funções.LoadString("F3923")
                            .ShowDialog()
                        End With
                    End If

                    If ParaImpressora.Checked Then ImprimirRelatório(Report)

                Else
                    MsgBox(Funções.LoadString("F3259"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    'Se não existem etiquetas, 
                End If
            Catch ex As Exception
                Dim NovoErro As New Erro
                NovoErro.Produto = Principal.Produto
                NovoErro.CodErro.Text = ex.Message
                NovoErro.ShowDialog()
            Finally
                ' The report is released in Finally whether the run printed, showed the no-labels
                ' message or hit an error.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub
End Class
