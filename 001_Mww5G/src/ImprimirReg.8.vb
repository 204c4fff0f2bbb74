' Prints warehouse and hours reports for the ImprimirReg form through Crystal Reports. Each method
' loads a named layout into a fresh ReportDocument with CarregarRelatorio and narrows its record
' selection. It then fills the report's formula fields with quoted label strings from
' Funções.LoadImpString and with the form's Filtro, Descritivo and company name. The finished
' report goes to the ImpRel viewer when ParaEcra is checked and to ImprimirRelatório when
' ParaImpressora is checked. The form state these methods read (Condição, Filtro, Descritivo,
' OrdImprimir) is used as it stands at call time. Any exception is shown in an Erro dialog, and
' the report is closed and disposed whether or not an error occurred.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the warehouse issue report from the "RegSMF" layout, applying the form's selection,
    ''' sort and filter text before showing or printing it.
    ''' </summary>
    Public Sub ImprimirFichaSaidaArmazemArtigo()
        Dim Filtros As String = String.Empty

        Dim ImpressaoEcra As New ImpRel
        Dim Relatório As New ReportDocument

        ' CarregarRelatorio fills the given ReportDocument with the named layout, and everything
        ' below assumes that layout defines the tables and formula fields it touches.
        CarregarRelatorio("RegSMF", Relatório)

        If Not Relatório Is Nothing Then
            Try
                With Relatório
                    ' Condição is appended to whatever selection formula the layout already
                    ' carries, so it has to start with a connective that joins it to that text.
                    .RecordSelectionFormula += Condição
                    ' Only the first sort field is replaced; a layout with no sort fields keeps
                    ' its own ordering and ignores OrdImprimir entirely.
                    If Relatório.DataDefinition.SortFields.Count >= 1 Then
                        ' When the chosen column is "Entidade", the layout's own sort field is
                        ' kept, but the direction below is still taken from OrdImprimir.
                        If OrdImprimir.Campo <> "Entidade" Then
                            ' Tables and Fields are looked up by name, so a table or column
                            ' missing from the layout throws here and ends in the Erro dialog
                            ' without any output.
                            .DataDefinition.SortFields(0).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' The filter text is rewritten below so it can sit inside a single-quoted
                    ' Crystal string literal in res_filtroimp.
                    Filtros = Funções.FixString(Filtro)

                    ' Each carriage return closes the literal, adds a Crystal line feed, and
                    ' reopens the literal. For example, "A" & vbCrLf & "B" becomes "A' + Chr(10) +
                    ' 'B", which is then wrapped as 'A' + Chr(10) + 'B' and prints as two lines.
                    Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '") 'eliminar o paragrafo da string
                    ' Removes the line feed left behind by each CRLF pair; a bare LF with no CR
                    ' before it is simply dropped, which joins its two lines.
                    Filtros = Replace(Filtros, vbLf, "")
                    ' Formula fields whose names match none of the branches keep the text stored
                    ' in the layout, so a layout may define any subset of these names.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' Every value is wrapped in single quotes so Crystal reads it as a
                            ' string literal rather than as a formula expression.
                            Formula.Text = "'" & Funções.LoadImpString("F2035") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtros
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtros & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            ' Labels ending in ":'" put the colon inside the literal, so the
                            ' report shows it right after the loaded text.
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'" 'idioma para definir alguns titulos não disponiveis no CR
                        ElseIf Formula.Name = "res_doccst" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0041") & "'" 'Documento
                        ElseIf Formula.Name = "res_coddoccst" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0113") & ":'" 'Codigo:
                        ElseIf Formula.Name = "res_dscgastos" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & ":'" 'Desconto:
                        ElseIf Formula.Name = "res_forncd" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & ":'" 'Forncedor:
                        ElseIf Formula.Name = "res_apldirecta" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1982") & "'" 'Aplicação Direta
                        ElseIf Formula.Name = "res_saidaarmazem" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1983") & "'" 'Saida de Armazem
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2006") & ":'" 'Funcionário
                        ElseIf Formula.Name = "res_armaze" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1943") & ":'" 'Armazem:
                        ElseIf Formula.Name = "res_artigo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0045") & "'" 'Artigos
                        ElseIf Formula.Name = "res_art" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0045") & ":'" 'Artigos
                        ElseIf Formula.Name = "res_lote" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3373") & ":'" 'Lote
                        ElseIf Formula.Name = "res_data" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0104") & ":'" 'Data
                        ElseIf Formula.Name = "res_quantidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0117") & "'" 'Quantidade
                        ElseIf Formula.Name = "res_cstartigo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & ":'" 'Custo Artigo
                        ElseIf Formula.Name = "res_valor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0103") & ":'" 'Valor
                        ElseIf Formula.Name = "res_txiva" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0138") & ":'" 'Imposto
                        ElseIf Formula.Name = "res_valoriva" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0092") & ":'" 'Valor Iva
                        ElseIf Formula.Name = "res_valortotal" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0120") & ":'" 'Valor Total
                        ElseIf Formula.Name = "res_input" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0049") & "'" 'Input
                        ElseIf Formula.Name = "res_ot" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0050") & ":'" 'Ordem Trabalho
                        ElseIf Formula.Name = "res_objecto" Then
                            ' The resource key depends on the running product: "F0617" when
                            ' Principal.Produto is "AWW" or "AWWE", and "F0051" for any other
                            ' product.
                            Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'" 'Objecto
                        ElseIf Formula.Name = "res_cencusto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0052") & ":'" 'Centro Custo
                        ElseIf Formula.Name = "res_cliente" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0053") & ":'" 'Cliente
                        ElseIf Formula.Name = "res_rubrica" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0054") & ":'" 'Rubrica
                        ElseIf Formula.Name = "res_obs" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0134") & "'" 'Observações
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'" 'NºTask
                        End If
                    Next
                End With

                ' ShowDialog is modal, so when both options are checked, printing starts only
                ' after the viewer window has been closed.
                If ParaEcra.Checked Then
                    With ImpressaoEcra
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F2035")
                        .ShowDialog()
                    End With
                End If
                ' If neither ParaEcra nor ParaImpressora is checked, the report is built but never
                ' output.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Relatório)
                End If

            Catch ex As Exception
                ' Any failure from loading, formula setup, viewing or printing is reported only
                ' through its message in this dialog and is not rethrown.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' On a single-line If, the colon keeps both Close and Dispose under the condition;
                ' this runs after success and after a caught error alike.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds the warehouse transfer report from the "TransferF" layout, setting labels both in the
    ''' main report and in its "Artigos" subreport.
    ''' </summary>
    Public Sub ImprimirFichaTransferenciaArmazem()
        Dim Filtros As String = String.Empty

        Dim ImpressaoEcra As New ImpRel
        Dim Relatório As New ReportDocument

        CarregarRelatorio("TransferF", Relatório)

        If Not Relatório Is Nothing Then
            Try
                With Relatório
                    ' Condição is appended as in ImprimirFichaSaidaArmazemArtigo, so the same
                    ' selection text drives both reports.
                    .RecordSelectionFormula += Condição
                    If Relatório.DataDefinition.SortFields.Count >= 1 Then
                        ' Unlike the issue report, there is no "Entidade" exception here: the
                        ' first sort field is always replaced whenever one exists, so OrdImprimir
                        ' must name a table and column present in this layout.
                        .DataDefinition.SortFields(0).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Filter text gets the same CR-to-Chr(10) rewriting as the issue report so it
                    ' fits inside one quoted literal.
                    Filtros = Funções.FixString(Filtro)

                    Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '") 'eliminar o paragrafo da string
                    Filtros = Replace(Filtros, vbLf, "")
                    ' The main report's formula fields are set here; the subreport's fields are a
                    ' separate collection and are handled in the next loop.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2114") & "'" 'Transferencia de Armazem
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtros
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtros & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "res_data" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0104") & ":'" 'Data
                        ElseIf Formula.Name = "res_ref1" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0087") & ":'" 'Referencia:
                        ElseIf Formula.Name = "res_ref2" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0088") & ":'" 'Referencia:
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & ":'" 'Desconto:
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0908") & ":'" 'funcionario
                        ElseIf Formula.Name = "res_armaze" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2113") & ":'" 'Armazem
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'" 'NºTask
                        End If
                    Next
                    ' Subreports are matched by name, so only the one called "Artigos" gets its
                    ' column labels, and any other subreport keeps its layout text.
                    For Each subRel As ReportDocument In .Subreports 'Artigos
                        If subRel.Name = "Artigos" Then
                            ' Formulas in a subreport do not inherit main report values, so idioma
                            ' and the column labels must be set here again even though the main
                            ' report has its own.
                            For Each Formula As FormulaFieldDefinition In subRel.DataDefinition.FormulaFields
                                If Formula.Name = "res_artigos" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0431") & "'"
                                ElseIf Formula.Name = "res_item" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0102") & "'" 'Numero
                                ElseIf Formula.Name = "res_cod" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0045") & "'" 'Artigo
                                ElseIf Formula.Name = "res_lorigem" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F3401") & "'" 'Local Origem
                                ElseIf Formula.Name = "res_ldestino" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F3402") & "'" 'Local Destino
                                ElseIf Formula.Name = "res_quant" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0117") & "'" 'Quantidade
                                ElseIf Formula.Name = "res_und" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0166") & "'" 'UM
                                ElseIf Formula.Name = "res_cunit" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0118") & "'" 'Custo Unitario
                                ElseIf Formula.Name = "res_ctotal" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0672") & "'" 'Custo Total
                                ElseIf Formula.Name = "idioma" Then
                                    Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'" 'idioma para definir alguns titulos não disponiveis no CR
                                End If
                            Next
                        End If
                    Next
                End With

                If ParaEcra.Checked Then
                    With ImpressaoEcra
                        .CRViewer.ReportSource = Relatório
                        ' The viewer caption uses LoadString while the report labels use
                        ' LoadImpString, both with the same key.
                        .Text = Funções.LoadString("F2114") 'Ficha de Transferencia de Armazem
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Relatório)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Closing the report here also releases it as the viewer's source, since the
                ' viewer has already been shown and closed by this point.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the hours report grouped by cost centre, using the shared "RelCadapHoras" layout with
    ''' a group column and title of its own.
    ''' </summary>
    Public Sub ImprimirHorasCentroCusto()
        Dim OrdImp As Integer = -1
        Dim Filtros As String = String.Empty

        Dim ImpressaoEcra As New ImpRel
        Dim Relatório As New ReportDocument

        CarregarRelatorio("RelCadapHoras", Relatório)

        If Not Relatório Is Nothing Then
            Try
                ' CarregarHoras receives the grouping column name and returns the integer used to
                ' pick records; if it throws, the catch below shows the error and nothing is
                ' output.
                OrdImp = CarregarHoras("CodCenCst")

                With Relatório
                    ' The added text starts with AND, so the layout's loaded formula must already
                    ' hold a condition for it to join. For example, if OrdImp is 7, the text " AND
                    ' {RelCadapHH.UltRegTrb} = 7" is appended after that condition. Condição is
                    ' not used by the hours reports.
                    .DataDefinition.RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & OrdImp

                    Filtros = Funções.FixString(Filtro)
                    Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '") 'eliminar o paragrafo da string
                    Filtros = Replace(Filtros, vbLf, "")
                    ' Unlike the loops in the warehouse reports, which skip absent names, these
                    ' fields are fetched by name with Item, so the layout has to define each one.
                    .DataDefinition.FormulaFields.Item("res_filtroimp").Text = "'" & Filtros & "'"

                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F3963") & "'" 'Registo de Horas
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtros
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        ' Passes the same column name given to CarregarHoras into the report as a
                        ' quoted literal; the three hours methods differ only in this name, the
                        ' CarregarHoras argument and the title key.
                        .Item("grupo").Text = "'CodCenCst'"
                        .Item("res_hnormal").Text = "'" & Funções.LoadImpString("F3968") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'" 'Nº Task
                    End With

                End With

                ' As in the other methods, the viewer runs modally before any printing.
                If ParaEcra.Checked Then
                    With ImpressaoEcra
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F3963") 'Registo de Horas
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Relatório)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Disposes the viewer form that was created up front, whether or not it was shown.
                ImpressaoEcra.Dispose()
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the hours report grouped by client, using the same layout and steps as
    ''' ImprimirHorasCentroCusto.
    ''' </summary>
    Public Sub ImprimirHorasCliente()
        Dim OrdImp As Integer = -1
        Dim Filtros As String = String.Empty

        Dim ImpressaoEcra As New ImpRel
        Dim Relatório As New ReportDocument

        CarregarRelatorio("RelCadapHoras", Relatório)

        If Not Relatório Is Nothing Then
            Try
                ' The column name passed here must stay the same as the one written into the
                ' "grupo" formula below.
                OrdImp = CarregarHoras("CodCliNte")

                With Relatório
                    ' Appends to the layout's existing selection, like the cost centre version, so
                    ' the loaded formula must not be empty.
                    .DataDefinition.RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & OrdImp

                    Filtros = Funções.FixString(Filtro)
                    Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '") 'eliminar o paragrafo da string
                    Filtros = Replace(Filtros, vbLf, "")
                    .DataDefinition.FormulaFields.Item("res_filtroimp").Text = "'" & Filtros & "'"

                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F3964") & "'" 'Registo de Horas
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtros
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        ' Sends the client column name to the report as a string literal for the
                        ' group formula.
                        .Item("grupo").Text = "'CodCliNte'"
                        .Item("res_hnormal").Text = "'" & Funções.LoadImpString("F3968") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'" 'Nº Task
                    End With
                End With

                If ParaEcra.Checked Then
                    With ImpressaoEcra
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F3964") 'Registo de Horas
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Relatório)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The viewer form and the report are both released here even when an exception was
                ' caught.
                ImpressaoEcra.Dispose()
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the hours report grouped by employee, using the same layout and steps as the other
    ''' two hours methods.
    ''' </summary>
    Public Sub ImprimirHorasFuncionario()
        Dim OrdImp As Integer = -1
        Dim Filtros As String = String.Empty

        Dim ImpressaoEcra As New ImpRel
        Dim Relatório As New ReportDocument

        CarregarRelatorio("RelCadapHoras", Relatório)

        If Not Relatório Is Nothing Then
            Try
                ' Uses the employee column for CarregarHoras, and the returned value filters
                ' records through UltRegTrb below.
                OrdImp = CarregarHoras("CodFunCnr")

                With Relatório
                    ' If the returned value is negative, it is still appended as written, for
                    ' example "= -1".
                    .DataDefinition.RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & OrdImp

                    Filtros = Funções.FixString(Filtro)
                    Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '") 'eliminar o paragrafo da string
                    Filtros = Replace(Filtros, vbLf, "")
                    .DataDefinition.FormulaFields.Item("res_filtroimp").Text = "'" & Filtros & "'"

                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F3962") & "'" 'Registo de Horas
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtros
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        ' Sends the employee column name to the report as a quoted literal,
                        ' matching the CarregarHoras argument above.
                        .Item("grupo").Text = "'CodFunCnr'"
                        .Item("res_hnormal").Text = "'" & Funções.LoadImpString("F3968") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'" 'Nº Task
                    End With
                End With

                If ParaEcra.Checked Then
                    With ImpressaoEcra
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F3962") 'Registo de Horas
                        .ShowDialog()
                    End With
                End If
                ' Printing follows any on-screen view, and is skipped when ParaImpressora is
                ' unchecked.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Relatório)
                End If


            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Cleanup is the same as in the other hours methods: the viewer is disposed first,
                ' then the report is closed and disposed.
                ImpressaoEcra.Dispose()
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
    End Sub

End Class
