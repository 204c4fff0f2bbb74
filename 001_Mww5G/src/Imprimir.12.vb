' Builds and outputs two Crystal Reports layouts, a client record sheet and a preventive
' maintenance sheet, from options the user picked on this form. Each method loads a report file
' through Main.CarregarRelatorio, appends the form's Condição to the record selection formula,
' applies the sort chosen in OrdImprimir, and fills the report's label formulas with text loaded
' by key through Funções. The ParaEcrã and ParaImpressora check boxes then decide the output: a
' modal ImpRel viewer, the printer through Main.ImprimirRelatório, both, or neither. Any exception
' after loading is shown in an error dialog, and the viewer form and report are always released at
' the end.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    '********************************************************************
    'OBJECTIVO   : Imprimir 
    '              Paramêtros para as impressões
    'DATA        : Novembro 2006
    '********************************************************************

    '********************************************************************************************
    'OBJECTIVO   : Imprimir Relatório FICHA DE CLIENTES
    'DATA        : Julho de 2010
    '********************************************************************************************
    Public Sub ImprimirFichaCliente()

        ' Holds the Filtro text converted into a Crystal string expression. A line break becomes a
        ' concatenated Chr(10), so the filter prints on several lines.
        Dim Filtro1 As String = String.Empty
        ' Created before the Try even if only printing is chosen, so the Dispose at the end can
        ' run on every path.
        Dim RelForm As ImpRel = New ImpRel()
        Dim Rpt As ReportDocument

        Rpt = New ReportDocument
        ' The report is loaded before the Try, so an error raised by this call propagates to the
        ' caller instead of reaching the error dialog below.
        Main.CarregarRelatorio("Clientes2", Rpt)

        ' Rpt is not Nothing after New. This check can only fail if the load call above assigns
        ' the reference.
        If Not Rpt Is Nothing Then
            ' The selection formula is extended by appending Me.Condição directly, with no
            ' separator added. Condição must supply its own joining operator when the report
            ' already has a formula. SortFields(0) is used without checking the count, so a layout
            ' without a sort field raises an exception here, which is caught below.
            Try

                'Propriedades
                With Rpt.DataDefinition
                    'Utilizar parâmetros
                    .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição

                    'Ordenação
                    .SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    ' Field and direction come from OrdImprimir. The field is found by table and
                    ' field name in the report's database, so a name the layout lacks fails here.
                    .SortFields(0).SortDirection = OrdImprimir.Ordem
                End With

                'Formulas
                With Rpt.DataDefinition.FormulaFields
                    ' Each value is wrapped in single quotes so the formula text is a Crystal
                    ' string literal. Item() looks up by name, so a formula missing from the
                    ' layout throws, the remaining labels stay unset and nothing is output.
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F0258") & "'"
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    Filtro1 = Funções.FixString(Filtro)
                    ' Only carriage returns create a line break in the output. A lone line feed
                    ' with no carriage return is dropped by the next Replace, so those lines join.
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '")
                    ' Removes the line feed left over from each CRLF pair. The inserted text
                    ' "Chr(10)" is plain characters and is not affected.
                    Filtro1 = Replace(Filtro1, Chr(10), "")
                    .Item("res_filtroimp").Text = "'" & Filtro1 & "'"
                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                    .Item("res_ncomercial").Text = "'" & Funções.LoadImpString("F0259") & ":'"
                    .Item("res_contrib").Text = "'" & Funções.LoadImpString("F0260") & ":'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & ":'"
                    .Item("res_fax").Text = "'" & Funções.LoadImpString("F0262") & ":'"
                    .Item("res_email").Text = "'" & Funções.LoadImpString("F0263") & ":'"
                    .Item("res_endereco").Text = "'" & Funções.LoadImpString("F0264") & ":'"
                    .Item("res_codpostal").Text = "'" & Funções.LoadImpString("F0265") & ":'"
                    .Item("res_localidade").Text = "'" & Funções.LoadImpString("F0266") & ":'"
                    .Item("res_estado").Text = "'" & Funções.LoadImpString("F0267") & ":'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & ":'"
                    .Item("res_web").Text = "'" & Funções.LoadImpString("F0269") & ":'"
                    .Item("res_sector").Text = "'" & Funções.LoadImpString("F0270") & ":'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0271") & "'"
                    .Item("res_nomcontacto").Text = "'" & Funções.LoadImpString("F0272") & ":'"
                    .Item("res_funcontacto").Text = "'" & Funções.LoadImpString("F0273") & ":'"
                    ' The same key feeds both the client phone label and the contact phone label.
                    ' Labels in this main report end in a colon.
                    .Item("res_telcontacto").Text = "'" & Funções.LoadImpString("F0261") & ":'"
                    .Item("res_tmvcontacto").Text = "'" & Funções.LoadImpString("F0274") & ":'"
                    .Item("res_emlcontacto").Text = "'" & Funções.LoadImpString("F0263") & ":'"
                    .Item("res_observacoes").Text = "'" & Funções.LoadImpString("F0134") & "'"
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                End With

                ' The "contactos" subreport has its own formula set with the same names, and its
                ' labels have no trailing colon. A subreport with this name must exist, or the
                ' lookup throws.
                With Rpt.Subreports("contactos").DataDefinition.FormulaFields
                    .Item("res_contactos").Text = "'" & Funções.LoadImpString("F0275") & "'"
                    .Item("res_nomcontacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_funcontacto").Text = "'" & Funções.LoadImpString("F0273") & "'"
                    .Item("res_telcontacto").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_tmvcontacto").Text = "'" & Funções.LoadImpString("F0274") & "'"
                    .Item("res_emlcontacto").Text = "'" & Funções.LoadImpString("F0263") & "'"
                End With

                'Destino de Impressão
                If ParaEcrã.Checked = True Then  'Ecrã
                    ' The viewer gets the live report object, so the report must stay open until
                    ' ShowDialog returns. It is only closed after this block.
                    With RelForm
                        .CRViewer.ReportSource = Rpt
                        '2012.09.21
                        .Text = Funções.LoadString("F0258")
                        ' Modal call. If printing is also checked, it starts only after the user
                        ' closes the viewer.
                        .ShowDialog()
                    End With
                End If
                ' Checked on its own, not as an Else, so both destinations can run in one call. If
                ' neither box is checked, the report is prepared but not output.
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception

                ' Shows only the exception message together with Principal.Produto. The method
                ' then falls through to the cleanup below instead of rethrowing.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            End Try
        End If
        ' Runs whether the report was shown, printed, or failed, since the Catch does not leave
        ' the method.
        RelForm.Dispose()
        ' Close then Dispose releases the report's file and engine resources. It runs after any
        ' modal viewer has already closed.
        If Not Rpt Is Nothing Then
            Rpt.Close()
            Rpt.Dispose()
        End If

    End Sub

    '********************************************************************************************
    'OBJECTIVO   : Imprimir Relatório FICHA DE MANUTENÇÂO PREVENTIVA
    'DATA        : Setembro de 2010
    '********************************************************************************************
    Public Sub ImprimirFichaFMP()

        ' Same filter conversion as in ImprimirFichaCliente, built once and used by the
        ' "res_filtroimp" formula in the loop below.
        Dim Filtro1 As String = String.Empty
        Dim RelForm As ImpRel = New ImpRel()
        Dim Rpt As ReportDocument

        Rpt = New ReportDocument
        ' Loaded outside the Try, as in the client sheet, so load errors go to the caller.
        Main.CarregarRelatorio("Fmp2", Rpt)

        ' Same guard as the client sheet. It only matters if the load call reassigns Rpt.
        If Not Rpt Is Nothing Then
            ' The selection formula is set on the ReportDocument itself and extended with
            ' Me.Condição the same way as the client sheet, with no separator added.
            Try

                'Propriedades
                With Rpt
                    'Utilizar parâmetros
                    .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição

                    'Ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' When the chosen field is "Periodicidade", the layout's own first sort
                        ' field is kept, but the chosen direction is still applied on the next
                        ' line.
                        If OrdImprimir.Campo <> "Periodicidade" Then
                            .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Guarded by the Count check above, so a layout with no sort fields skips
                        ' sorting instead of throwing.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '")
                    Filtro1 = Replace(Filtro1, Chr(10), "")

                    ' Formulas are matched by name while iterating. Formulas the layout lacks are
                    ' skipped silently, and formulas not listed here keep their designed text,
                    ' unlike the Item() lookups in the client sheet.
                    For Each ff As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case ff.Name

                            'Preparaçâo do Relatório
                            Case "res_tit" : ff.Text = "'" & Funções.LoadImpString("F0228") & "'"

                            Case "ExiRodEmp" : ff.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro" : ff.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp" : ff.Text = "'" & Filtro1 & "'"

                            Case "res_texto" : ff.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp" : ff.Text = "'" & Funções.FixString(Descritivo) & "'"

                            'Caso adicionemos os idiomas...
                            Case "idioma" : ff.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            ' The label key depends on the product. "AWW" or "AWWE" use one key,
                            ' and every other product uses another. Both branches append a colon.
                            Case "res_objecto" : ff.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0114")) & ":'"

                            Case "res_tiptrabalho" : ff.Text = "'" & Funções.LoadImpString("F0276") & ":'"

                            Case "res_tdm" : ff.Text = "'" & Funções.LoadImpString("F0277") & ":'"

                            Case "res_periodicidade" : ff.Text = "'" & Funções.LoadImpString("F0278") & "'"

                            Case "res_calendario" : ff.Text = "'" & Funções.LoadImpString("F0279") & ":'"

                            Case "registo" : ff.Text = "'" & Funções.LoadImpString("F0112") & "'"

                            ' The period unit words (days, weeks, months) are passed to the report
                            ' as separate formulas, one per unit.
                            Case "dias" : ff.Text = "'" & Funções.LoadImpString("F0280") & "'"

                            Case "semanas" : ff.Text = "'" & Funções.LoadImpString("F0281") & "'"

                            Case "meses" : ff.Text = "'" & Funções.LoadImpString("F0282") & "'"

                            Case "res_prxfmp" : ff.Text = "'" & Funções.LoadImpString("F0283") & ":'"

                                'Objectos Associados
                            Case "res_tarefas" : ff.Text = "'" & Funções.LoadImpString("F0284") & "'"

                            Case "res_biblio" : ff.Text = "'" & Funções.LoadImpString("F1934") & "'"

                            Case "res_ligbiblio" : ff.Text = "'" & Funções.LoadImpString("F1935") & "'"

                            Case "res_total" : ff.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                            Case "res_ntk" : ff.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    Next

                    'SubRelatores
                    For Each subRpt As ReportDocument In .Subreports

                        ' Each subreport is matched by exact name. One whose name matches none of
                        ' the blocks below keeps its designed labels. The blocks are independent
                        ' Ifs, but a subreport has only one name, so at most one block applies.
                        If subRpt.Name = "Prep" Then
                            For Each ff As FormulaFieldDefinition In subRpt.DataDefinition.FormulaFields

                                Select Case ff.Name
                                    'Idioma
                                    Case "idioma" : ff.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                                        'preparação do relatório
                                    Case "res_prep" : ff.Text = "'" & Funções.LoadImpString("F2529") & "'"

                                    Case "res_num" : ff.Text = "'" & Funções.LoadImpString("F0926") & "'"

                                    Case "res_biblio" : ff.Text = "'" & Funções.LoadImpString("F1934") & "'"

                                    Case "res_tipoprep" : ff.Text = "'" & Funções.LoadImpString("F2508") & "'"

                                    Case "res_ligbiblio" : ff.Text = "'" & Funções.LoadImpString("F2567") & "'"

                                    Case "res_sim" : ff.Text = "'" & Funções.LoadImpString("F0067") & "'"

                                    Case "res_nao" : ff.Text = "'" & Funções.LoadImpString("F0068") & "'"

                                End Select

                            Next
                        End If

                        ' Shares the "res_origem", "res_rubrica", "res_custo" and "res_total" keys
                        ' with the PrevAA and PrevOO blocks, so these columns show the same
                        ' headings in each cost subreport.
                        If subRpt.Name = "PrevHH" Then
                            For Each ff As FormulaFieldDefinition In subRpt.DataDefinition.FormulaFields

                                Select Case ff.Name

                                    Case "res_origem" : ff.Text = "'" & Funções.LoadImpString("F0978") & "'"

                                    Case "res_prevh" : ff.Text = "'" & Funções.LoadImpString("F0285") & "'"

                                    Case "res_especialidade" : ff.Text = "'" & Funções.LoadImpString("F0273") & "'"

                                    Case "res_rubrica" : ff.Text = "'" & Funções.LoadImpString("F0054") & "'"

                                    Case "res_hh" : ff.Text = "'" & Funções.LoadImpString("F0286") & "'"

                                    Case "res_custo" : ff.Text = "'" & Funções.LoadImpString("F0128") & "'"

                                    Case "res_total" : ff.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                                End Select

                            Next
                        End If

                        ' Same pattern as PrevHH, with article and quantity headings in place of
                        ' specialty and hours.
                        If subRpt.Name = "PrevAA" Then
                            For Each ff As FormulaFieldDefinition In subRpt.DataDefinition.FormulaFields

                                Select Case ff.Name

                                    Case "res_origem" : ff.Text = "'" & Funções.LoadImpString("F0978") & "'"

                                    Case "res_preva" : ff.Text = "'" & Funções.LoadImpString("F0287") & "'"

                                    Case "res_artigo" : ff.Text = "'" & Funções.LoadImpString("F0045") & "'"

                                    Case "res_rubrica" : ff.Text = "'" & Funções.LoadImpString("F0054") & "'"

                                    Case "res_quant" : ff.Text = "'" & Funções.LoadImpString("F0117") & "'"

                                    Case "res_custo" : ff.Text = "'" & Funções.LoadImpString("F0128") & "'"

                                    Case "res_total" : ff.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                                End Select

                            Next
                        End If


                        ' Same pattern as the other cost subreports, with description and supplier
                        ' headings.
                        If subRpt.Name = "PrevOO" Then
                            For Each ff As FormulaFieldDefinition In subRpt.DataDefinition.FormulaFields

                                Select Case ff.Name

                                    Case "res_origem" : ff.Text = "'" & Funções.LoadImpString("F0978") & "'"

                                    Case "res_prevo" : ff.Text = "'" & Funções.LoadImpString("F0288") & "'"

                                    Case "res_des" : ff.Text = "'" & Funções.LoadImpString("F0137") & "'"

                                    Case "res_fornecedor" : ff.Text = "'" & Funções.LoadImpString("F0013") & "'"

                                    Case "res_rubrica" : ff.Text = "'" & Funções.LoadImpString("F0054") & "'"

                                    Case "res_custo" : ff.Text = "'" & Funções.LoadImpString("F0128") & "'"

                                    Case "res_total" : ff.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                                End Select

                            Next
                        End If

                        ' Unlike the cost subreports, this one sets no "res_total" or "res_origem"
                        ' label.
                        If subRpt.Name = "Leituras" Then
                            For Each ff As FormulaFieldDefinition In subRpt.DataDefinition.FormulaFields

                                Select Case ff.Name

                                    Case "res_leituras" : ff.Text = "'" & Funções.LoadImpString("F2410") & "'"

                                    Case "res_param" : ff.Text = "'" & Funções.LoadImpString("F1234") & "'"

                                    Case "res_un" : ff.Text = "'" & Funções.LoadImpString("F0166") & "'"

                                    Case "res_min" : ff.Text = "'" & Funções.LoadImpString("F2406") & "'"

                                    Case "res_max" : ff.Text = "'" & Funções.LoadImpString("F2407") & "'"

                                End Select

                            Next
                        End If

                        ' Sets the source label and the document headings for the documents
                        ' subreport.
                        If subRpt.Name = "PrevDoc" Then
                            For Each ff As FormulaFieldDefinition In subRpt.DataDefinition.FormulaFields

                                Select Case ff.Name

                                    Case "res_origem" : ff.Text = "'" & Funções.LoadImpString("F0978") & "'"

                                    Case "res_prevdoc" : ff.Text = "'" & Funções.LoadImpString("F0224") & "'"

                                    Case "res_doc" : ff.Text = "'" & Funções.LoadImpString("F0659") & "'"

                                End Select

                            Next
                        End If

                    Next
                End With

                'Destino de Impressão
                If ParaEcrã.Checked = True Then  'Ecrã
                    ' The viewer's title uses the same key as the report title in "res_tit", but
                    ' loads it through LoadString instead of LoadImpString.
                    With RelForm
                        .CRViewer.ReportSource = Rpt
                        '2012.09.21
                        .Text = Funções.LoadString("F0228")
                        ' Modal, so a following print starts only after the viewer closes, and
                        ' cleanup never disposes a report still on screen.
                        .ShowDialog()
                    End With
                End If
                ' Independent of the screen choice, as in the client sheet. Both or neither
                ' destination may run.
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception

                ' Same error dialog as the client sheet. A failure in any formula or subreport
                ' step skips all output.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            End Try
        End If
        ' Reached on success and after a handled exception alike.
        RelForm.Dispose()
        If Not Rpt Is Nothing Then
            ' Releases the report only after every output step has returned.
            Rpt.Close()
            Rpt.Dispose()
        End If

    End Sub

End Class
