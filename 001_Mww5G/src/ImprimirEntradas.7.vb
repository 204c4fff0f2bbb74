' Builds and outputs three Crystal Reports listings of stock entries: a detailed list grouped by
' person in charge, a simple entries list, and an entries list by item. Each method follows the
' same sequence. It loads a report template by name through CarregarRelatorio and narrows its
' record selection from the form's OpUm and OpTodos options. It then re-points sort fields from
' OrdImprimir and fills the template's formula fields with quoted text. Finally it shows the
' report in an ImpRel viewer, sends it to the printer, or both, reports any failure in an Erro
' dialog, and always closes and disposes the report and the viewer.
Imports GalteTra.Main
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Prints the detailed entries report ("Entrada2"), grouped on CodFunCnr, as the grup1 formula
    ''' states.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemResponsavel()

        Dim FiltroTexto As String = String.Empty
        Dim Rpt As New ImpRel
        Dim RelDoc As New ReportDocument
        ' CarregarRelatorio runs outside the Try, so an exception while loading the template is
        ' not caught by this method's handler.
        CarregarRelatorio("Entrada2", RelDoc)

        ' Everything below runs only if RelDoc is still set after loading.
        If (Not RelDoc Is Nothing) Then
            Try
                With RelDoc

                    ' OpUm restricts the report to the single entry whose UltEntrda equals
                    ' OpUm.Tag. The clause starts with "AND", so the template's own selection
                    ' formula must already hold a condition for the result to parse. If neither
                    ' option is checked, the selection is left alone and FiltroTexto stays empty.
                    If OpUm.Checked = True Then

                        .RecordSelectionFormula &= "AND {Entradas.UltEntrda} = " & OpUm.Tag
                        FiltroTexto = Funções.LoadImpString("F2038") & " " & Funções.FixString(OpUm.Text)

                    ElseIf OpTodos.Checked = True Then

                        ' Condicao is appended unchanged, with no connector added here, unlike the
                        ' OpUm branch.
                        .RecordSelectionFormula &= Condicao
                        FiltroTexto = Funções.FixString(Filtro)
                        ' FiltroTexto is later placed between single quotes as a Crystal string
                        ' literal. Each carriage return therefore becomes "' + Chr(10) + '", which
                        ' closes the literal, adds a line feed and reopens it. Line feeds are then
                        ' dropped, so a CRLF pair yields one break. For example, "A<CR><LF>B" ends
                        ' up as the formula 'A' + Chr(10) + 'B'.
                        FiltroTexto = Replace(FiltroTexto, vbCr, "' + Chr(10) + '")
                        FiltroTexto = Replace(FiltroTexto, vbLf, "")

                    End If

                    ' The count check keeps the index 2 and index 0 accesses below from failing on
                    ' a template with fewer sort fields.
                    If .DataDefinition.SortFields.Count >= 3 Then

                        ' When the chosen order is CodFunCnr, only the direction of sort field 0
                        ' changes and field 2 keeps its template field.
                        If Not OrdImprimir.Campo = "CodFunCnr" Then

                            ' Ordering by VlrEntrda changes no sort field at all. Any other column
                            ' replaces sort field 2 with OrdImprimir.Tabela.OrdImprimir.Campo. A
                            ' table or field name missing from the report makes the lookup throw,
                            ' and the Catch below handles it.
                            If Not OrdImprimir.Campo = "VlrEntrda" Then
                                .DataDefinition.SortFields(2).Field = RelDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(2).SortDirection = OrdImprimir.Ordem
                            End If

                        Else

                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem

                        End If

                    End If

                    ' Each formula name is matched at most once, and Continue For skips the
                    ' remaining tests. Formulas whose names are not listed keep the text stored in
                    ' the template. Every value is wrapped in single quotes so Crystal reads it as
                    ' a string constant. A quote inside the loaded text would end that constant
                    ' early.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then Formula.Text = "'" & Funções.LoadImpString("F3912") & "'" : Continue For
                        If Formula.Name = "ExiRodEmp" Then Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'" : Continue For

                        If Formula.Name = "res_filtro" Then Formula.Text = "'" & Funções.LoadImpString("F0085") & "'" : Continue For
                        ' res_filtroimp receives the line-break expression built above, so it
                        ' spans several report lines when the filter does.
                        If Formula.Name = "res_filtroimp" Then Formula.Text = "'" & FiltroTexto & "'" : Continue For

                        If Formula.Name = "res_texto" Then Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'" : Continue For
                        If Formula.Name = "res_textoimp" Then Formula.Text = "'" & Funções.FixString(Descritivo) & "'" : Continue For

                        If Formula.Name = "res_grupo" Then Formula.Text = "'" & Funções.LoadImpString("F0908") & "'" : Continue For
                        If Formula.Name = "res_semgrupo" Then Formula.Text = "'" & Funções.LoadImpString("F3910") & "'" : Continue For
                        If Formula.Name = "grupo1" Then Formula.Text = "'CodFunCnr'" : Continue For
                        If Formula.Name = "res_refdoc" Then Formula.Text = "'" & Funções.LoadImpString("F0136") & "'" : Continue For
                        If Formula.Name = "res_data" Then Formula.Text = "'" & Funções.LoadImpString("F0104") & "'" : Continue For
                        If Formula.Name = "res_forncd" Then Formula.Text = "'" & Funções.LoadImpString("F0013") & "'" : Continue For
                        If Formula.Name = "res_enc" Then Formula.Text = "'" & Funções.LoadImpString("F2688") & "'" : Continue For
                        ' res_responsavel uses the same text key as res_grupo, so both labels
                        ' print identically.
                        If Formula.Name = "res_responsavel" Then Formula.Text = "'" & Funções.LoadImpString("F0908") & "'" : Continue For
                        If Formula.Name = "res_dsc" Then Formula.Text = "'" & Funções.LoadImpString("F0137") & "'" : Continue For
                        If Formula.Name = "res_valor" Then Formula.Text = "'" & Funções.LoadImpString("F0103") & "'" : Continue For
                        If Formula.Name = "res_total1" Then Formula.Text = "'" & Funções.LoadImpString("F0142") & ":'" : Continue For
                        If Formula.Name = "res_total2" Then Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'" : Continue For
                        If Formula.Name = "res_ntk" Then Formula.Text = "'" & Funções.LoadImpString("F0020") & "'" : Continue For


                    Next
                    ' Only the subreport named "encomenda" is touched. Its res_enc gets key F2658,
                    ' while the main report's res_enc uses F2688.
                    For Each subrelatorio As ReportDocument In .Subreports
                        If subrelatorio.Name = "encomenda" Then
                            For Each Formula As FormulaFieldDefinition In subrelatorio.DataDefinition.FormulaFields
                                If Formula.Name = "res_enc" Then Formula.Text = "'" & Funções.LoadImpString("F2658") & "'" : Continue For
                            Next
                        End If
                    Next
                End With
                ' ShowDialog blocks until the viewer is closed. If both destinations are checked,
                ' printing therefore starts only after the user closes the preview. If neither is
                ' checked, the report is prepared and then discarded.
                If ParaEcra.Checked = True Then
                    With Rpt
                        .CRViewer.ReportSource = RelDoc
                        .Text = Funções.LoadString("F3912")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(RelDoc)
                End If
            Catch Excepção As Exception
                ' Any exception from selection, sorting, formulas, viewing or printing is shown
                ' with its message in an Erro dialog and is not rethrown, so callers cannot tell
                ' the method failed.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' The single-line If covers both statements, so Close and Dispose run only when
                ' RelDoc is set. Rpt is disposed even when it was never shown.
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                Rpt.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the simple entries report ("Entrada1") with the same filter, output and cleanup steps
    ''' as the detailed report, but without grouping labels.
    ''' </summary>
    Public Sub ImprimirListSimplesEntradasArmazem()

        Dim FiltroTexto As String = String.Empty
        Dim Rpt As New ImpRel
        Dim RelDoc As New ReportDocument
        CarregarRelatorio("Entrada1", RelDoc)

        If (Not RelDoc Is Nothing) Then
            Try
                With RelDoc

                    If OpUm.Checked = True Then

                        .RecordSelectionFormula &= "AND {Entradas.UltEntrda} = " & OpUm.Tag
                        FiltroTexto = Funções.LoadImpString("F2038") & " " & Funções.FixString(OpUm.Text)

                    ElseIf OpTodos.Checked = True Then

                        .RecordSelectionFormula &= Condicao
                        FiltroTexto = Funções.FixString(Filtro)
                        FiltroTexto = Replace(FiltroTexto, vbCr, "' + Chr(10) + '")
                        FiltroTexto = Replace(FiltroTexto, vbLf, "")

                    End If

                    ' Only sort field 1 is replaced, and always with the chosen column. There are
                    ' no CodFunCnr or VlrEntrda exceptions here, and the check requires at least
                    ' two sort fields.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        .DataDefinition.SortFields(1).Field = RelDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Unlike the detailed report, the single total label is named res_total rather
                    ' than res_total1 and res_total2. The title key F3881 is also reused below for
                    ' the viewer caption.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then Formula.Text = "'" & Funções.LoadImpString("F3881") & "'" : Continue For
                        If Formula.Name = "ExiRodEmp" Then Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'" : Continue For

                        If Formula.Name = "res_filtro" Then Formula.Text = "'" & Funções.LoadImpString("F0085") & "'" : Continue For
                        If Formula.Name = "res_filtroimp" Then Formula.Text = "'" & FiltroTexto & "'" : Continue For

                        If Formula.Name = "res_texto" Then Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'" : Continue For
                        If Formula.Name = "res_textoimp" Then Formula.Text = "'" & Funções.FixString(Descritivo) & "'" : Continue For

                        If Formula.Name = "res_refdoc" Then Formula.Text = "'" & Funções.LoadImpString("F0136") & "'" : Continue For
                        If Formula.Name = "res_data" Then Formula.Text = "'" & Funções.LoadImpString("F0104") & "'" : Continue For
                        If Formula.Name = "res_forncd" Then Formula.Text = "'" & Funções.LoadImpString("F0013") & "'" : Continue For
                        If Formula.Name = "res_enc" Then Formula.Text = "'" & Funções.LoadImpString("F2688") & "'" : Continue For
                        If Formula.Name = "res_dsc" Then Formula.Text = "'" & Funções.LoadImpString("F0137") & "'" : Continue For
                        If Formula.Name = "res_valor" Then Formula.Text = "'" & Funções.LoadImpString("F0103") & "'" : Continue For
                        If Formula.Name = "res_total" Then Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'" : Continue For
                        If Formula.Name = "res_ntk" Then Formula.Text = "'" & Funções.LoadImpString("F0020") & "'" : Continue For
                    Next
                    ' As in the detailed report, only the "encomenda" subreport's res_enc label is
                    ' overridden.
                    For Each subrelatorio As ReportDocument In .Subreports
                        If subrelatorio.Name = "encomenda" Then
                            For Each Formula As FormulaFieldDefinition In subrelatorio.DataDefinition.FormulaFields
                                If Formula.Name = "res_enc" Then Formula.Text = "'" & Funções.LoadImpString("F2658") & "'" : Continue For
                            Next
                        End If
                    Next
                End With
                If ParaEcra.Checked = True Then
                    With Rpt
                        .CRViewer.ReportSource = RelDoc
                        .Text = Funções.LoadString("F3881")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(RelDoc)
                End If
            Catch Excepção As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                Rpt.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints entries by item ("Entrada4"). It filters on movement rows rather than entry rows and
    ''' does not touch any subreport.
    ''' </summary>
    Public Sub ImprimirListSimplesEntradasArmazemArtigo()

        Dim FiltroTexto As String = String.Empty
        Dim Rpt As New ImpRel

        Dim RelDoc As New ReportDocument
        CarregarRelatorio("Entrada4", RelDoc)

        If (Not RelDoc Is Nothing) Then

            Try

                With RelDoc

                    If OpUm.Checked = True Then

                        ' This report is built on Movimentos, so the single-record filter compares
                        ' UltMovMto with OpUm.Tag. It is still appended with a leading "AND".
                        .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                        FiltroTexto = Funções.LoadImpString("F3924") & " " & Funções.FixString(OpUm.Text)

                    ElseIf OpTodos.Checked = True Then

                        .RecordSelectionFormula &= Condicao
                        FiltroTexto = Funções.FixString(Filtro)
                        FiltroTexto = Replace(FiltroTexto, vbCr, "' + Chr(10) + '")
                        FiltroTexto = Replace(FiltroTexto, vbLf, "")

                    End If

                    ' Sort field 0, the first sort level, is fully replaced by the chosen column
                    ' and direction.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = RelDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then Formula.Text = "'" & Funções.LoadImpString("F3884") & "'" : Continue For
                        If Formula.Name = "ExiRodEmp" Then Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'" : Continue For

                        If Formula.Name = "res_filtro" Then Formula.Text = "'" & Funções.LoadImpString("F0085") & "'" : Continue For
                        If Formula.Name = "res_filtroimp" Then Formula.Text = "'" & FiltroTexto & "'" : Continue For

                        If Formula.Name = "res_texto" Then Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'" : Continue For
                        If Formula.Name = "res_textoimp" Then Formula.Text = "'" & Funções.FixString(Descritivo) & "'" : Continue For

                        ' idioma passes Propriedades.Idioma into the report as a quoted string,
                        ' unlike the other formulas, which receive loaded labels.
                        If Formula.Name = "idioma" Then Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'" : Continue For

                        If Formula.Name = "res_refdoc" Then Formula.Text = "'" & Funções.LoadImpString("F0136") & "'" : Continue For
                        If Formula.Name = "res_item" Then Formula.Text = "'" & Funções.LoadImpString("F0102") & "'" : Continue For
                        If Formula.Name = "res_data" Then Formula.Text = "'" & Funções.LoadImpString("F0104") & "'" : Continue For
                        If Formula.Name = "res_encomenda" Then Formula.Text = "'" & Funções.LoadImpString("F2688") & "'" : Continue For
                        If Formula.Name = "res_art" Then Formula.Text = "'" & Funções.LoadImpString("F0045") & "'" : Continue For
                        If Formula.Name = "res_forncd" Then Formula.Text = "'" & Funções.LoadImpString("F0013") & "'" : Continue For
                        If Formula.Name = "res_lote" Then Formula.Text = "'" & Funções.LoadImpString("F3373") & "'" : Continue For
                        If Formula.Name = "res_quant" Then Formula.Text = "'" & Funções.LoadImpString("F0117") & "'" : Continue For
                        If Formula.Name = "res_und" Then Formula.Text = "'" & Funções.LoadImpString("F0166") & "'" : Continue For
                        If Formula.Name = "res_cstunit" Then Formula.Text = "'" & Funções.LoadImpString("F0118") & "'" : Continue For
                        If Formula.Name = "res_valor" Then Formula.Text = "'" & Funções.LoadImpString("F0672") & "'" : Continue For
                        If Formula.Name = "res_total" Then Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'" : Continue For
                        If Formula.Name = "res_ntk" Then Formula.Text = "'" & Funções.LoadImpString("F0020") & "'" : Continue For

                    Next
                End With

                ' The viewer caption comes from Funções.LoadString, while the report's res_tit
                ' uses Funções.LoadImpString with the same key F3884.
                If ParaEcra.Checked = True Then
                    With Rpt
                        .CRViewer.ReportSource = RelDoc
                        .Text = Funções.LoadString("F3884")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(RelDoc)
                End If

            Catch Excepção As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs on success and after the error dialog alike, so the report and the viewer
                ' are released on every path that reaches the Try.
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                Rpt.Dispose()
            End Try
        End If
    End Sub

End Class
