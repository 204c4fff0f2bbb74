' Builds and outputs a listing from the "Entrada3" report layout in three variants that differ
' only in the grouping field (CodEntrda, CodRqcEnc or CodForncd), the title key and the group
' caption. Each method runs the same sequence: load the report, extend its record selection from
' the OpUm/OpTodos choice, adjust sorting from OrdImprimir, and fill the formula fields with
' quoted text. It then shows the report in an ImpRel viewer, prints it, or both. All three read
' form state that must be set before a call: OpUm, OpTodos, Condicao, Filtro, Descritivo,
' OrdImprimir, ParaEcra and ParaImpressora. Errors go to an ObsaRen.Erro dialog instead of being
' rethrown, and a Finally block closes and disposes the report.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Variant grouped by CodEntrda, titled with key F3885; only a sort on CodEntrda touches the
    ''' first sort field.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemArtigoDocEntrada()
        Dim Nome As String = String.Empty
        '-- instanciação do report

        Dim frmImp As New ImpRel
        ' The document is created here and filled by CarregarRelatorio. If that call leaves the
        ' reference as Nothing, the method returns before the Try, so neither the error dialog nor
        ' the Finally cleanup runs.
        Dim report As ReportDocument = New ReportDocument
        Main.CarregarRelatorio("Entrada3", report)
        If report Is Nothing Then Return

        Try
            '-- construção de uma fórmula para seleccionar uma entrada (ou um grupo de)

            With report
                'parametro seleccao
                '-- indica se o cliente quer uma entrada ou um grupo
                If OpUm.Checked Then
                    ' The appended text starts with AND, so it narrows whatever selection formula
                    ' the loaded report already holds; with OpUm.Tag = 57 it adds AND
                    ' {Movimentos.UltMovMto} = 57, inserting the Tag as-is.
                    .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                    ' Nome becomes the filter caption later placed in res_filtroimp: a loaded
                    ' label, a space, then OpUm.Text passed through FixString.
                    Nome = Funções.LoadImpString("F3924") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpTodos.Checked Then
                    ' Condicao is appended verbatim, with no AND added here, unlike the OpUm
                    ' branch; with neither option checked the selection is left alone and Nome
                    ' stays empty.
                    .RecordSelectionFormula += Condicao
                    Nome = Funções.FixString(Filtro)
                    ' Each CR becomes the literal text ' + Chr(10) + ' and the following Replace
                    ' drops the LF of each CRLF pair. For "A" CR LF "B" this gives A' + Chr(10) +
                    ' 'B, which becomes 'A' + Chr(10) + 'B' once quoted below. The inserted text
                    ' holds the word Chr(10), not a line-feed character, so the second Replace
                    ' cannot strip it.
                    Nome = Replace(Nome, Chr(13), "' + Chr(10) + '")
                    Nome = Replace(Nome, Chr(10), "")
                End If

                ' Verifica a ordem
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' Trace: Campo = "CodEntrda" only sets the direction of sort field 0; Campo =
                    ' "ValMovMto" leaves both sort fields unchanged; any other Campo replaces sort
                    ' field 1 with Tabela.Campo and applies Ordem.
                    If Not OrdImprimir.Campo = "CodEntrda" Then
                        If Not OrdImprimir.Campo = "ValMovMto" Then
                            ' OrdImprimir.Tabela and Campo must name a table and field present in
                            ' the report; any exception raised here is caught below and shown in
                            ' the error dialog.
                            .DataDefinition.SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    Else
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                ' Each formula field whose name matches a case gets new text, and fields with
                ' other names keep their layout text. Every value is wrapped in single quotes so
                ' the report engine reads it as a string literal.
                For Each formulafield As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If formulafield.Name = "res_tit" Then
                        ' The title uses key F3885, the same key passed to LoadString for the
                        ' viewer caption below.
                        formulafield.Text = "'" & Funções.LoadImpString("F3885") & "'"
                    ElseIf formulafield.Name = "ExiRodEmp" Then
                        ' Company name and language are passed through FixString before quoting,
                        ' as are Descritivo and the filter text.
                        formulafield.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf formulafield.Name = "res_filtro" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf formulafield.Name = "res_filtroimp" Then
                        ' Nome is quoted without another FixString call; after the OpTodos branch
                        ' it may contain ' + Chr(10) + ' pieces that split the literal into parts
                        ' joined by line feeds.
                        formulafield.Text = "'" & Nome & "'"
                    ElseIf formulafield.Name = "res_texto" Then
                        ' res_texto, res_total1 and res_total2 carry a trailing colon inside the
                        ' quotes.
                        formulafield.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf formulafield.Name = "res_textoimp" Then
                        formulafield.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf formulafield.Name = "idioma" Then
                        formulafield.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf formulafield.Name = "res_grupo" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F3865") & "'"
                    ElseIf formulafield.Name = "grupo1" Then
                        ' grupo1 receives the field name itself as a literal, 'CodEntrda', the
                        ' same name tested in the sort block.
                        formulafield.Text = "'CodEntrda'"
                    ElseIf formulafield.Name = "res_data" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf formulafield.Name = "res_refdoc" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0136") & "'"
                    ElseIf formulafield.Name = "res_encomenda" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F2688") & "'"
                    ElseIf formulafield.Name = "res_fornc" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0013") & "'"
                    ElseIf formulafield.Name = "res_artigo" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf formulafield.Name = "res_lote" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F3373") & "'"
                    ElseIf formulafield.Name = "res_quant" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf formulafield.Name = "res_und" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf formulafield.Name = "res_cstunit" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0118") & "'"
                    ElseIf formulafield.Name = "res_valor" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0672") & "'"
                    ElseIf formulafield.Name = "res_total1" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf formulafield.Name = "res_total2" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf formulafield.Name = "res_ntk" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

            End With
            '-- opção do destino da informação
            If ParaEcra.Checked Then
                ' The screen and printer checks are independent. With both checked, the modal
                ' viewer opens first and printing starts only after it closes; with neither, the
                ' report is built and discarded.
                With frmImp
                    .CRViewer.ReportSource = report
                    ' The caption uses LoadString while the report labels use LoadImpString, both
                    ' with key F3885.
                    .Text = Funções.LoadString("F3885")
                    ' ShowDialog blocks until the viewer closes, so the report stays open while
                    ' displayed and the Finally block disposes it only afterwards.
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(report)
            End If
        Catch ex As Exception
            ' Any exception from selection, sorting, formula filling or output is shown by its
            ' message in this dialog and not rethrown, so the caller sees no difference from a
            ' normal return.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' In a single-line If the colon-separated Dispose also belongs to the Then part, so
            ' Close and Dispose both run only for a non-Nothing report.
            If report IsNot Nothing Then report.Close() : report.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the CodEntrda variant, grouped by CodRqcEnc and titled with key F3913; it is
    ''' the only variant that also fills res_semenc.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemArtigoEncomenda()
        Dim Nome As String = String.Empty
        '-- instanciação do report

        Dim frmImp As New ImpRel
        Dim report As ReportDocument = New ReportDocument
        Main.CarregarRelatorio("Entrada3", report)
        If report Is Nothing Then Return

        Try
            '-- construção de uma fórmula para seleccionar uma entrada (ou um grupo de)

            With report
                'parametro seleccao
                '-- indica se o cliente quer uma entrada ou um grupo
                If OpUm.Checked Then
                    ' Selection and filter caption are built exactly as in the CodEntrda variant.
                    .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                    Nome = Funções.LoadImpString("F3924") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula += Condicao
                    Nome = Funções.FixString(Filtro)
                    Nome = Replace(Nome, Chr(13), "' + Chr(10) + '")
                    Nome = Replace(Nome, Chr(10), "")
                End If

                ' Verifica a ordem
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' Here CodRqcEnc is the field that only sets the direction of sort field 0,
                    ' while ValMovMto again leaves sorting unchanged.
                    If Not OrdImprimir.Campo = "CodRqcEnc" Then
                        If Not OrdImprimir.Campo = "ValMovMto" Then
                            .DataDefinition.SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    Else
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                For Each formulafield As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If formulafield.Name = "res_tit" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F3913") & "'"
                    ElseIf formulafield.Name = "ExiRodEmp" Then
                        formulafield.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf formulafield.Name = "res_filtro" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf formulafield.Name = "res_filtroimp" Then
                        formulafield.Text = "'" & Nome & "'"
                    ElseIf formulafield.Name = "res_texto" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf formulafield.Name = "res_textoimp" Then
                        formulafield.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf formulafield.Name = "idioma" Then
                        formulafield.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf formulafield.Name = "res_grupo" Then
                        ' res_grupo and res_encomenda both use key F2688, so the group heading and
                        ' the column label show the same text.
                        formulafield.Text = "'" & Funções.LoadImpString("F2688") & "'"
                    ElseIf formulafield.Name = "res_semenc" Then
                        ' res_semenc is set only in this variant; in the other two a field with
                        ' that name keeps its layout text.
                        formulafield.Text = "'" & Funções.LoadImpString("F3909") & "'"
                    ElseIf formulafield.Name = "grupo1" Then
                        ' 'CodRqcEnc' matches the field tested in the sort block above.
                        formulafield.Text = "'CodRqcEnc'"
                    ElseIf formulafield.Name = "res_data" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf formulafield.Name = "res_refdoc" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0136") & "'"
                    ElseIf formulafield.Name = "res_encomenda" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F2688") & "'"
                    ElseIf formulafield.Name = "res_fornc" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0013") & "'"
                    ElseIf formulafield.Name = "res_artigo" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf formulafield.Name = "res_lote" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F3373") & "'"
                    ElseIf formulafield.Name = "res_quant" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf formulafield.Name = "res_und" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf formulafield.Name = "res_cstunit" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0118") & "'"
                    ElseIf formulafield.Name = "res_valor" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0672") & "'"
                    ElseIf formulafield.Name = "res_total1" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf formulafield.Name = "res_total2" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf formulafield.Name = "res_ntk" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

            End With
            '-- opção do destino da informação
            If ParaEcra.Checked Then
                With frmImp
                    .CRViewer.ReportSource = report
                    ' Caption key F3913 matches the key used for res_tit.
                    .Text = Funções.LoadString("F3913")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(report)
            End If
        Catch ex As Exception
            ' Errors are reported the same way as in the other variants, without rethrowing.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            If report IsNot Nothing Then report.Close() : report.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow grouped by CodForncd and titled with key F3886.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemArtigoFornecedor()
        Dim Nome As String = String.Empty
        '-- instanciação do report

        Dim frmImp As New ImpRel
        Dim report As ReportDocument = New ReportDocument
        Main.CarregarRelatorio("Entrada3", report)
        If report Is Nothing Then Return

        Try
            '-- construção de uma fórmula para seleccionar uma entrada (ou um grupo de)

            With report
                'parametro seleccao
                '-- indica se o cliente quer uma entrada ou um grupo
                If OpUm.Checked Then
                    .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                    Nome = Funções.LoadImpString("F3924") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpTodos.Checked Then
                    ' As in the other variants, Condicao is appended with no operator added here.
                    .RecordSelectionFormula += Condicao
                    Nome = Funções.FixString(Filtro)
                    Nome = Replace(Nome, Chr(13), "' + Chr(10) + '")
                    Nome = Replace(Nome, Chr(10), "")
                End If

                ' Verifica a ordem
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' CodForncd takes the grouping role here: choosing it only sets the direction
                    ' of sort field 0.
                    If Not OrdImprimir.Campo = "CodForncd" Then
                        If Not OrdImprimir.Campo = "ValMovMto" Then
                            ' The secondary sort is replaced only when Campo is neither CodForncd
                            ' nor ValMovMto.
                            .DataDefinition.SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    Else
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                For Each formulafield As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If formulafield.Name = "res_tit" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F3886") & "'"
                    ElseIf formulafield.Name = "ExiRodEmp" Then
                        formulafield.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf formulafield.Name = "res_filtro" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf formulafield.Name = "res_filtroimp" Then
                        formulafield.Text = "'" & Nome & "'"
                    ElseIf formulafield.Name = "res_texto" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf formulafield.Name = "res_textoimp" Then
                        formulafield.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf formulafield.Name = "idioma" Then
                        formulafield.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf formulafield.Name = "res_grupo" Then
                        ' res_grupo reuses key F0013, the same key used for res_fornc.
                        formulafield.Text = "'" & Funções.LoadImpString("F0013") & "'"
                    ElseIf formulafield.Name = "grupo1" Then
                        ' 'CodForncd' matches the field tested in the sort block above.
                        formulafield.Text = "'CodForncd'"
                    ElseIf formulafield.Name = "res_data" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf formulafield.Name = "res_refdoc" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0136") & "'"
                    ElseIf formulafield.Name = "res_encomenda" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F2688") & "'"
                    ElseIf formulafield.Name = "res_fornc" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0013") & "'"
                    ElseIf formulafield.Name = "res_artigo" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf formulafield.Name = "res_lote" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F3373") & "'"
                    ElseIf formulafield.Name = "res_quant" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf formulafield.Name = "res_und" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf formulafield.Name = "res_cstunit" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0118") & "'"
                    ElseIf formulafield.Name = "res_valor" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0672") & "'"
                    ElseIf formulafield.Name = "res_total1" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf formulafield.Name = "res_total2" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf formulafield.Name = "res_ntk" Then
                        formulafield.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

            End With
            '-- opção do destino da informação
            If ParaEcra.Checked Then
                With frmImp
                    .CRViewer.ReportSource = report
                    ' Caption key F3886 matches the key used for res_tit.
                    .Text = Funções.LoadString("F3886")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(report)
            End If
        Catch ex As Exception
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' The report is closed and disposed whether output finished or the error dialog was
            ' shown.
            If report IsNot Nothing Then report.Close() : report.Dispose()
        End Try

    End Sub

End Class
