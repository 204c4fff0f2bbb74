' Builds and outputs three detailed stock-entry listings through Crystal Reports. Each method
' follows the same path: load a report template with CarregarRelatorio, narrow its record
' selection from the form's option buttons, adjust sort fields from OrdImprimir, fill the report's
' formula fields with localized captions and filter text, then send the report to a modal viewer,
' a printer, or both. All three read form state that must be set before a call: OpUm, OpTodos,
' Condicao, Filtro, Descritivo, OrdImprimir, ParaEcra and ParaImpressora. The second and third
' methods load the same template, Entrada2, and differ in grouping column, captions and sort key.
' Errors end in an error dialog instead of propagating, and a Finally block releases the report
' and viewer once loading has succeeded.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces the listing from template Entrada3, grouped by CodConta_, with the first sort field
    ''' tied to CodArtigo. It is the only one of the three that also passes the interface language
    ''' to the report, through the idioma formula.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemArtigoRubrica()

        ' Holds the human-readable filter description. It stays empty when neither OpUm nor
        ' OpTodos is checked, so res_filtroimp then prints as an empty string.
        Dim Filtr As String = String.Empty

        ' The viewer form is created before the Try so the Finally block can dispose it whether or
        ' not it was ever shown.
        Dim ImpRel As New ImpRel
        Dim Rel As New ReportDocument
        ' Fills Rel from the named template. Everything below works on whatever selection formula,
        ' sort fields and formula fields that template already defines.
        Call CarregarRelatorio("Entrada3", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        ' The appended text starts with AND, so it is joined to the condition
                        ' already in the template's selection formula. OpUm.Tag is concatenated
                        ' unquoted, so its value has to read as a literal the formula accepts as
                        ' it stands.
                        .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                        ' For a single selection, the caption is a localized prefix followed by
                        ' the option's own text.
                        Filtr = Funções.LoadImpString("F3924") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condicao is appended exactly as built elsewhere in the class, with no
                        ' separator added here, so any leading AND has to be part of it.
                        .RecordSelectionFormula &= Condicao
                        Filtr = Funções.FixString(Filtro)
                        ' Turns line breaks into Crystal formula syntax inside the quoted literal.
                        ' For example, "A" & vbCrLf & "B" becomes A' + Chr(10) + ' followed by a
                        ' line feed and B. The next line removes that line feed, leaving A' +
                        ' Chr(10) + 'B, which the quoting below turns into 'A' + Chr(10) + 'B'.
                        Filtr = Replace(Filtr, vbCr, "' + Chr(10) + '")
                        ' Removes the leftover line feeds from CRLF pairs so each break is emitted
                        ' only once. The replacement text above holds the characters Chr(10), not
                        ' a line feed, so it survives this step.
                        Filtr = Replace(Filtr, Chr(10), "")
                    End If
                    ' Guards index 1 below. With fewer sort fields, the template's own sort is
                    ' kept untouched.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        Select Case OrdImprimir.Campo
                            ' For this column, only the direction of the first sort field changes;
                            ' its field stays as the template defines it.
                            Case "CodArtigo"
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            ' Left empty on purpose so this column does not fall into Case Else.
                            ' The template's sort is kept as is.
                            Case "ValMovMto"
                            Case Else
                                ' Replaces the second sort field with column OrdImprimir.Campo of
                                ' table OrdImprimir.Tabela, looked up by name in the report's
                                ' database. Any exception raised here is caught below and shown in
                                ' the error dialog.
                                .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End Select
                    End If
                    ' Formula fields are matched by exact name, and any field not named here keeps
                    ' the template's text. Each value is wrapped in single quotes so Crystal reads
                    ' it as a string literal rather than as an expression.
                    For Each campoformula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If campoformula.Name = "res_tit" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F4182") & "'"   'Entradas
                        ElseIf campoformula.Name = "ExiRodEmp" Then
                            campoformula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf campoformula.Name = "res_filtro" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0085") & "'"   'Filtragem:
                        ElseIf campoformula.Name = "res_filtroimp" Then
                            ' Filtr goes in without another FixString pass. This keeps the ' +
                            ' Chr(10) + ' sequences built above, which must act as formula syntax.
                            campoformula.Text = "'" & Filtr & "'"
                        ElseIf campoformula.Name = "res_texto" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf campoformula.Name = "res_textoimp" Then
                            campoformula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf campoformula.Name = "idioma" Then
                            campoformula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf campoformula.Name = "res_grupo" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf campoformula.Name = "res_semenc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F4185") & "'"
                        ElseIf campoformula.Name = "grupo1" Then
                            ' Unlike the other captions, grupo1 receives a literal column name
                            ' rather than a localized string.
                            campoformula.Text = "'CodConta_'"
                        ElseIf campoformula.Name = "res_data" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf campoformula.Name = "res_refdoc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf campoformula.Name = "res_encomenda" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf campoformula.Name = "res_fornc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf campoformula.Name = "res_artigo" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf campoformula.Name = "res_lote" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F3373") & "'"
                        ElseIf campoformula.Name = "res_quant" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf campoformula.Name = "res_und" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf campoformula.Name = "res_cstunit" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf campoformula.Name = "res_valor" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0672") & "'"
                        ElseIf campoformula.Name = "res_total1" Then
                            ' The colon sits inside the quotes, so it becomes part of the printed
                            ' caption.
                            campoformula.Text = "'" & Funções.LoadImpString("F0142") & ":'"   'Total
                        ElseIf campoformula.Name = "res_total2" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf campoformula.Name = "res_ntk" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' ParaEcra and ParaImpressora are tested independently. With both checked, the
                ' modal viewer opens first and printing starts only after it is closed. With
                ' neither checked, the report is built and then discarded.
                If ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Rel
                        ' The window title comes from LoadString with the same key used for
                        ' res_tit, while the report captions come from LoadImpString.
                        .Text = Funções.LoadString("F4182") 'Entradas
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Call ImprimirRelatório(Rel)

            Catch Ex As Exception
                ' Shows the exception message in an error form. Nothing is rethrown, so the caller
                ' sees a normal return.
                Dim F As New ObsaRen.Erro
                F.Produto = Principal.Produto
                F.CodErro.Text = Ex.Message
                F.ShowDialog()
            Finally
                ' In a single-line If, both statements after Then are conditional, so Close and
                ' Dispose run only when Rel is set.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
                ' Disposed even when the viewer was never shown, because it was created
                ' unconditionally above.
                ImpRel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Produces the listing grouped by order (CodRqcEnc) from template Entrada2. It also sets a
    ''' caption inside the template's encomenda subreport.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemEncomenda()

        Dim Filtr As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim Rel As New ReportDocument
        Call CarregarRelatorio("Entrada2", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        ' Filters on Entradas.UltEntrda, where the Entrada3 listing used
                        ' Movimentos.UltMovMto, because this template reads a different table.
                        .RecordSelectionFormula &= "AND {Entradas.UltEntrda} = " & OpUm.Tag
                        Filtr = Funções.LoadImpString("F2038") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula &= Condicao
                        Filtr = Funções.FixString(Filtro)
                        Filtr = Replace(Filtr, vbCr, "' + Chr(10) + '")
                        Filtr = Replace(Filtr, Chr(10), "")
                    End If
                    ' Needs three sort fields because the user-chosen column goes into index 2,
                    ' while index 0 is only ever changed in direction.
                    If .DataDefinition.SortFields.Count >= 3 Then
                        Select Case OrdImprimir.Campo
                            Case "CodRqcEnc"
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            ' VlrEntrda is skipped for the same reason ValMovMto is skipped in the
                            ' first listing: the template's sort is kept.
                            Case "VlrEntrda"
                            Case Else
                                .DataDefinition.SortFields(2).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(2).SortDirection = OrdImprimir.Ordem
                        End Select
                    End If

                    For Each campoformula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If campoformula.Name = "res_tit" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F3911") & "'"   'Entradas por Encomenda
                        ElseIf campoformula.Name = "ExiRodEmp" Then
                            campoformula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf campoformula.Name = "res_filtro" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0085") & "'"   'Filtragem:
                        ElseIf campoformula.Name = "res_filtroimp" Then
                            campoformula.Text = "'" & Filtr & "'"
                        ElseIf campoformula.Name = "res_texto" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf campoformula.Name = "res_textoimp" Then
                            campoformula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf campoformula.Name = "res_grupo" Then
                            ' res_grupo and res_enc both use key F2688, so the group header and
                            ' the column caption show the same text.
                            campoformula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf campoformula.Name = "res_semgrupo" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F3909") & "'"
                        ElseIf campoformula.Name = "grupo1" Then
                            ' Names the order column as the grouping field, matching the first
                            ' sort field whose direction is set for CodRqcEnc.
                            campoformula.Text = "'CodRqcEnc'"
                        ElseIf campoformula.Name = "res_refdoc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf campoformula.Name = "res_data" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf campoformula.Name = "res_forncd" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf campoformula.Name = "res_enc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf campoformula.Name = "res_responsavel" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf campoformula.Name = "res_dsc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf campoformula.Name = "res_valor" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf campoformula.Name = "res_total1" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0142") & ":'"   'Total
                        ElseIf campoformula.Name = "res_total2" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf campoformula.Name = "res_ntk" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    ' Subreports have their own formula fields that the loop above does not reach.
                    ' Only the one named encomenda is touched, and only its res_enc field; any
                    ' other subreport keeps its template text.
                    For Each Relat As ReportDocument In .Subreports
                        If Relat.Name = "encomenda" Then
                            For Each Campoformula As FormulaFieldDefinition In Relat.DataDefinition.FormulaFields
                                If Campoformula.Name = "res_enc" Then
                                    Campoformula.Text = "'" & Funções.LoadImpString("F2658") & "'"  '"Encomenda"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F3911") 'Entradas por Encomenda
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Call ImprimirRelatório(Rel)

            Catch Ex As Exception
                Dim F As New ObsaRen.Erro
                F.Produto = Principal.Produto
                F.CodErro.Text = Ex.Message
                F.ShowDialog()
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Produces the listing grouped by supplier (CodForNcd) from the same Entrada2 template as the
    ''' order listing. It uses the same filter column and subreport step but a different grouping,
    ''' sort key and captions.
    ''' </summary>
    Public Sub ImprimirListDetEntradaArmazemFornecedor()

        Dim Filtr As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim Rel As New ReportDocument
        Call CarregarRelatorio("Entrada2", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "AND {Entradas.UltEntrda} = " & OpUm.Tag
                        Filtr = Funções.LoadImpString("F2038") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula &= Condicao
                        Filtr = Funções.FixString(Filtro)
                        Filtr = Replace(Filtr, vbCr, "' + Chr(10) + '")
                        Filtr = Replace(Filtr, Chr(10), "")
                    End If
                    ' As in the order listing, index 2 is the user-chosen sort slot, so at least
                    ' three sort fields are required.
                    If .DataDefinition.SortFields.Count >= 3 Then
                        Select Case OrdImprimir.Campo
                            ' Sorting on the supplier column only flips the direction of the first
                            ' sort field, which stays as the template defines it.
                            Case "CodForNcd"
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            Case "VlrEntrda"
                            Case Else
                                .DataDefinition.SortFields(2).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(2).SortDirection = OrdImprimir.Ordem
                        End Select
                    End If
                    For Each campoformula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If campoformula.Name = "res_tit" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F3882") & "'"   'Entradas por Fornecedor
                        ElseIf campoformula.Name = "ExiRodEmp" Then
                            campoformula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf campoformula.Name = "res_filtro" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0085") & "'"   'Filtragem:
                        ElseIf campoformula.Name = "res_filtroimp" Then
                            campoformula.Text = "'" & Filtr & "'"
                        ElseIf campoformula.Name = "res_texto" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf campoformula.Name = "res_textoimp" Then
                            campoformula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf campoformula.Name = "res_grupo" Then
                            ' res_grupo and res_forncd share key F0013, so the group header and
                            ' the supplier column carry the same caption.
                            campoformula.Text = "'" & Funções.LoadImpString("F0013") & "'"   'Fornecedor
                        ElseIf campoformula.Name = "res_semgrupo" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F2037") & "'"
                        ElseIf campoformula.Name = "grupo1" Then
                            ' Names the supplier column as the grouping field in place of
                            ' CodRqcEnc used by the order listing.
                            campoformula.Text = "'CodForNcd'"
                        ElseIf campoformula.Name = "res_refdoc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf campoformula.Name = "res_data" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf campoformula.Name = "res_forncd" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf campoformula.Name = "res_enc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf campoformula.Name = "res_responsavel" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf campoformula.Name = "res_dsc" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf campoformula.Name = "res_valor" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf campoformula.Name = "res_total1" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0142") & ":'"   'Total
                        ElseIf campoformula.Name = "res_total2" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf campoformula.Name = "res_ntk" Then
                            campoformula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    ' The shared template carries the encomenda subreport too, so its res_enc
                    ' caption is set here exactly as in the order listing.
                    For Each Relat As ReportDocument In .Subreports
                        If Relat.Name = "encomenda" Then
                            For Each Campoformula As FormulaFieldDefinition In Relat.DataDefinition.FormulaFields
                                If Campoformula.Name = "res_enc" Then
                                    Campoformula.Text = "'" & Funções.LoadImpString("F2658") & "'"  '"Encomenda"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Rel
                        ' The title reuses key F3882 from res_tit, with LoadString instead of
                        ' LoadImpString.
                        .Text = Funções.LoadString("F3882")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Call ImprimirRelatório(Rel)

            Catch Ex As Exception
                Dim F As New ObsaRen.Erro
                F.Produto = Principal.Produto
                F.CodErro.Text = Ex.Message
                F.ShowDialog()
            Finally
                ' Close and Dispose are both conditional on Rel being set, as in the other two
                ' methods.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub
End Class
