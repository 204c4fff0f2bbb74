' Builds, previews and prints Crystal Reports listings of hour records on a form that shares its
' state across partial class files. Each of the three methods follows the same path. It loads a
' report through Main.CarregarRelatorio and appends the form's Condição to the record selection
' formula. It may change the sort fields, then fills the report's formula fields with translated
' labels and form values. Finally it sends the report to the ImpRel viewer, to
' Main.ImprimirRelatório, or to both. The form fields Condição, Filtro, Descritivo, Produto,
' MoedaLocal, MoedaGlobal and OrdImprimir, and the ParaEcra, ParaImpressora and CBDetalhado check
' boxes, must already hold the user's choices before any method is called.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the per-employee hours report from the fixed report name "RelFuncHH". It never
    ''' touches the sort fields, so the order comes from the report design. It narrows the selection
    ''' only when the form's Tag is "RegHH" or "RegHOrg".
    ''' </summary>
    Public Sub ImprimirListDetRegHHFuncionarioDia()         ' Imprimir lista de registos de horas detalhada

        ' Holds the filter text only while it is being rewritten into a Crystal string expression
        ' for the "res_filtroimp" formula.
        Dim FiltroReport As String = String.Empty
        Dim Rel0 As New ImpRel
        ' The document is created here and loaded in place by Main.CarregarRelatorio. It is closed
        ' and disposed in the Finally block, whatever the outcome.
        Dim Report As New ReportDocument

        ' Abrir o relatório apropriado ao tipo de documento

        Main.CarregarRelatorio("RelFuncHH", Report)

        ' Se o relatório foi bem carregado, abrir preparar o seu preview e impressão

        If (Not Report Is Nothing) Then

            ' Everything from the selection formula to printing sits inside this Try. Any failure,
            ' such as a missing table or a bad formula, ends in the error dialog rather than
            ' escaping to the caller.
            Try

                With Report
                    With .DataDefinition

                        ' Indicar os critérios de selecção dos campos e a ordem

                        If Me.Tag = "RegHH" Then
                            ' The appended text starts directly with "AND", with no leading space.
                            ' So Condição must end in a complete expression followed by a
                            ' separator, or the combined formula will not parse. The extra clause
                            ' drops records whose CodFunCnr is null or empty.
                            .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodFunCnr}) AND {Cadap.CodFunCnr} <> '' "
                        ElseIf Me.Tag = "RegHOrg" Then
                            ' Adds the same clause for "RegHOrg". Any other Tag value appends
                            ' nothing, and the report keeps only the selection formula it was
                            ' designed with.
                            .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodFunCnr}) AND {Cadap.CodFunCnr} <> '' "

                        End If

                    End With

                    ' Passa parâmetros de filtro, impressão, títulos e outros.

                    For Each Frm As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Visits every formula field in the report. Fields whose names match none
                        ' of the branches keep the text stored in the report design.
                        With Frm
                            If .Name = "res_tit" Then
                                ' Each value is wrapped in single quotes so Crystal evaluates the
                                ' formula as a string literal rather than as an expression.
                                Frm.Text = "'" & Funções.LoadImpString("F2985") & "'"   'Relatório de registos filtrado
                            ElseIf Frm.Name = "ExiRodEmp" Then
                                Frm.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"   'Nome da empresa de rodapé
                            ElseIf Frm.Name = "res_filtro" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0085") & "'"   'Filtro:
                            ElseIf Frm.Name = "res_filtroimp" Then
                                ' Turns the multi-line filter description into one Crystal
                                ' expression that keeps its line breaks.
                                FiltroReport = Funções.FixString(Filtro)
                                ' Each carriage return closes the literal, concatenates a line
                                ' feed and reopens it. For example, "A" CR LF "B" becomes A' +
                                ' Chr(10) + ' LF B.
                                FiltroReport = Replace(FiltroReport, Chr(13), "' + Chr(10) + '")
                                ' Removes the real line feeds left over from CR LF pairs. The text
                                ' "Chr(10)" inserted above is not a line-feed character, so it
                                ' survives. The example ends as A' + Chr(10) + 'B, and once
                                ' wrapped in quotes gives 'A' + Chr(10) + 'B'. A bare line feed
                                ' with no carriage return is simply dropped, which joins its two
                                ' lines.
                                FiltroReport = Replace(FiltroReport, Chr(10), "")
                                Frm.Text = "'" & FiltroReport & "'"
                            ElseIf Frm.Name = "res_texto" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0083") & ":'"   'Texto:
                            ElseIf Frm.Name = "res_textoimp" Then
                                Frm.Text = "'" & Funções.FixString(Descritivo) & "'"   'Descritivo
                            ElseIf Frm.Name = "moeda" Then
                                ' Reports "Local" only when a local currency is set and differs
                                ' from the global one. An empty MoedaLocal, or one equal to
                                ' MoedaGlobal, gives "Global".
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then       ' Moeda local definida?
                                    Frm.Text = "'" & "Local" & "'"   'Moeda Local
                                Else
                                    Frm.Text = "'" & "Global" & "'"   'Moeda global
                                End If
                            ElseIf Frm.Name = "res_data" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0104") & "'"   'Data

                            ElseIf Frm.Name = "res_inicio" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0123") & "'"  ' Entrada 
                            ElseIf Frm.Name = "res_fim" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0124") & "'"   'Saída

                            ElseIf Frm.Name = "res_ot" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0050") & "'"   'Ordem de Trabalho
                            ElseIf Frm.Name = "res_objecto" Then
                                ' Products "AWW" and "AWWE" label this column with string F0617.
                                ' Every other product uses F0051.
                                If Produto = "AWW" Or Produto = "AWWE" Then
                                    Frm.Text = "'" & Funções.LoadImpString("F0617") & "'" 'Equipamento /viatura
                                Else
                                    Frm.Text = "'" & Funções.LoadImpString("F0051") & "'" 'Objecto
                                End If
                            ElseIf Frm.Name = "res_entidade" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0105") & "'"   'Funcionário
                            ElseIf Frm.Name = "res_rubrica" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0054") & "'"   'Rubrica
                            ElseIf Frm.Name = "res_hh" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0125") & "'" 'Horas Homem
                            ElseIf Frm.Name = "res_tot" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0103") & "'" 'Valor
                            ElseIf Frm.Name = "res_subtotal" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0142") & ":'" 'SubTotal:
                            ElseIf Frm.Name = "res_total" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0100") & ":'"   'Total
                            ElseIf Frm.Name = "detalhe" Then
                                ' The report reads this flag as the string '1' or '0', taken from
                                ' the CBDetalhado check box.
                                If CBDetalhado.Checked Then
                                    Frm.Text = "'1'"   'registos SEM detalhe
                                Else
                                    Frm.Text = "'0'"   'registos COM detalhe
                                End If
                            ElseIf Frm.Name = "res_ntk" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0020") & "'" 'NTK
                            End If
                        End With

                    Next
                End With

                ' Preparar a impressão para o destino correcto e abrir o ecran de impressão se for o caso

                If ParaEcra.Checked Then   ' vídeo
                    ' ShowDialog is modal, so any printing below waits until the user closes the
                    ' preview window.
                    With Rel0
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2985") 'Relatório de registos filtrado
                        .ShowDialog()
                    End With
                End If

                ' Screen and printer are checked separately. With both ticked, the report is
                ' previewed and then printed. With neither ticked, nothing is output, but the
                ' report is still closed.
                If ParaImpressora.Checked Then   ' Impressora
                    Main.ImprimirRelatório(Report)
                End If

            Catch E As Exception
                ' The exception message is shown in the Erro dialog for the current product. The
                ' method then returns normally.
                Dim Er As New Erro With {.Produto = Produto}
                Er.CodErro.Text = E.Message
                Er.ShowDialog()
            Finally
                ' In a single-line If, both statements after the colon belong to the Then part, so
                ' Dispose runs only together with Close.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Prints hour records grouped by object, equipment or vehicle, using the report named by the
    ''' caller. That report must define at least two sort fields, because both index 0 and index 1
    ''' are used below.
    ''' </summary>
    Public Sub ImprimirListDetRegHHObjecto(ByVal ReportName As String)         ' Imprimir lista de registos de horas detalhada

        ' Used only to build the "res_filtroimp" text, in the same way as in the other two
        ' methods.
        Dim FiltroReport As String = String.Empty
        Dim Rel0 As New ImpRel
        Dim Report As New ReportDocument

        ' Abrir o relatório apropriado ao tipo de documento

        Main.CarregarRelatorio(ReportName, Report)

        ' Se o relatório foi bem carregado, abrir preparar o seu preview e impressão

        If (Not Report Is Nothing) Then

            ' Covers the selection formula, the sort changes, formula filling and output, so
            ' errors from any of them reach the error dialog.
            Try

                With Report
                    With .DataDefinition

                        ' Indicar os critérios de selecção dos campos e a ordem

                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' "

                        ' When the chosen order is the grouping field CodObjeto, only the
                        ' direction of the first sort field changes and the second keeps its
                        ' designed field. For example, OrdImprimir.Campo "CodObjeto" with a
                        ' descending order flips the group order only.
                        If OrdImprimir.Campo = "CodObjeto" Then  ' Por ordem de Equipamento/Viatura
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        Else
                            ' "Entidade" is not looked up as a database field. For it, the
                            ' designed second sort field stays and only its direction is set.
                            If OrdImprimir.Campo <> "Entidade" Then
                                ' Replaces the second sort field with the column named by
                                ' OrdImprimir.Tabela and OrdImprimir.Campo. If that table or field
                                ' is not in the report, the lookup throws and the error dialog
                                ' appears.
                                .SortFields(1).Field = CType(Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            End If
                            ' The direction is applied to the second sort field in both cases,
                            ' after any field change above.
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If

                    End With

                    ' Passa parâmetros de filtro, impressão, títulos e outros.

                    For Each Frm As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        With Frm
                            If .Name = "res_tit" Then
                                ' The title depends on the product. "AWW" and "AWWE" use string
                                ' F1567, all others F0742. The viewer caption further down makes
                                ' the same choice.
                                If Produto = "AWW" Or Produto = "AWWE" Then
                                    Frm.Text = "'" & Funções.LoadImpString("F1567") & "'" 'Relatório de registo para faturação de objecto / equipamento / viatura) filtrado
                                Else
                                    Frm.Text = "'" & Funções.LoadImpString("F0742") & "'" 'Relatório de registo para faturação por objecto  filtrado
                                End If
                            ElseIf Frm.Name = "ExiRodEmp" Then
                                Frm.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"   'Nome da empresa de rodapé
                            ElseIf Frm.Name = "res_filtro" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0085") & "'"   'Filtro:
                            ElseIf Frm.Name = "res_filtroimp" Then
                                ' The same filter rewrite as in the employee report: each carriage
                                ' return becomes a Crystal line-feed concatenation, and stray line
                                ' feeds are removed.
                                FiltroReport = Funções.FixString(Filtro)
                                FiltroReport = Replace(FiltroReport, Chr(13), "' + Chr(10) + '")
                                FiltroReport = Replace(FiltroReport, Chr(10), "")
                                Frm.Text = "'" & FiltroReport & "'"
                            ElseIf Frm.Name = "res_texto" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0083") & ":'"   'Texto:
                            ElseIf Frm.Name = "res_textoimp" Then
                                Frm.Text = "'" & Funções.FixString(Descritivo) & "'"   'Descritivo
                            ElseIf Frm.Name = "moeda" Then
                                ' "Local" only when MoedaLocal is non-empty and not equal to
                                ' MoedaGlobal. Otherwise the formula is "Global".
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then       ' Moeda local definida?
                                    Frm.Text = "'" & "Local" & "'"   'Moeda Local
                                Else
                                    Frm.Text = "'" & "Global" & "'"   'Moeda global
                                End If
                            ElseIf Frm.Name = "res_grupo" Then
                                ' The group heading label follows the same product rule as
                                ' "res_objecto" below.
                                If Produto = "AWW" Or Produto = "AWWE" Then
                                    Frm.Text = "'" & Funções.LoadImpString("F0617") & "'" 'Equipamento /viatura
                                Else
                                    Frm.Text = "'" & Funções.LoadImpString("F0051") & "'" 'Objecto
                                End If
                            ElseIf Frm.Name = "grupo1" Then
                                ' Passes the literal field name CodObjeto, matching the field in
                                ' the selection clause and in the first sort test.
                                Frm.Text = "'" & "CodObjeto" & "'" 'Equipamento/Viatura ou objecto

                            ElseIf Frm.Name = "res_data" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0104") & "'"   'Data

                            ElseIf Frm.Name = "res_inicio" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0123") & "'"  ' Entrada 
                            ElseIf Frm.Name = "res_fim" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0124") & "'"   'Saída

                            ElseIf Frm.Name = "res_item" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0102") & "'" 'Nº Registo             
                            ElseIf Frm.Name = "res_doccst" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0069") & "'" 'Doc. Custo
                            ElseIf Frm.Name = "res_ot" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0050") & "'"   'Ordem de Trabalho
                            ElseIf Frm.Name = "res_objecto" Then
                                If Produto = "AWW" Or Produto = "AWWE" Then
                                    Frm.Text = "'" & Funções.LoadImpString("F0617") & "'" 'Equipamento /viatura
                                Else
                                    Frm.Text = "'" & Funções.LoadImpString("F0051") & "'" 'Objecto
                                End If
                            ElseIf Frm.Name = "res_cencusto" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0105") & "'"   'Funcionário
                            ElseIf Frm.Name = "res_rubrica" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0054") & "'"   'Rubrica
                            ElseIf Frm.Name = "res_mob" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0125") & "'"  'Mobilização
                            ElseIf Frm.Name = "res_valor" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0103") & "'" 'Valor
                            ElseIf Frm.Name = "res_total1" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0142") & ":'" 'SubTotal:
                            ElseIf Frm.Name = "res_total2" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0100") & ":'"   'Total
                            ElseIf Frm.Name = "detalhe" Then
                                ' The ticked CBDetalhado check box gives '1' and the unticked one
                                ' gives '0'.
                                If CBDetalhado.Checked Then
                                    Frm.Text = "'1'"   'registos SEM detalhe
                                Else
                                    Frm.Text = "'0'"   'registos COM detalhe
                                End If
                            ElseIf Frm.Name = "res_ntk" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0020") & "'" 'NTK
                            End If
                        End With

                    Next
                End With

                ' Preparar a impressão para o destino correcto e abrir o ecran de impressão se for o caso

                If ParaEcra.Checked Then   ' vídeo
                    With Rel0
                        .CRViewer.ReportSource = Report
                        ' The window caption uses the same string key as the "res_tit" formula,
                        ' but loaded through LoadString instead of LoadImpString.
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            .Text = Funções.LoadString("F1567") 'Relatório de registo para faturação de objecto / equipamento / viatura) filtrado
                        Else
                            .Text = Funções.LoadString("F0742") 'Relatório de registo para faturação por objecto  filtrado
                        End If
                        .ShowDialog()
                    End With
                End If


                ' Runs after the modal preview closes when both destinations are ticked.
                If ParaImpressora.Checked Then   ' Impressora
                    Main.ImprimirRelatório(Report)
                End If

            Catch E As Exception
                ' Shows the exception text in the product's error dialog instead of passing the
                ' exception on.
                Dim Er As New Erro With {.Produto = Produto}
                Er.CodErro.Text = E.Message
                Er.ShowDialog()
            Finally
                ' Releases the report in every case, including after an error or when no
                ' destination was chosen.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Prints hour records grouped by work order, using the report named by the caller. It keeps
    ''' only records with a non-empty CodOrdClb. Like the object version, it relies on the report
    ''' having two sort fields.
    ''' </summary>
    Public Sub ImprimirListDetRegHHOT(ByVal ReportName As String)         ' Imprimir lista de registos de horas detalhada

        ' Scratch buffer for the quoted, line-broken filter text.
        Dim FiltroReport As String = String.Empty
        Dim Rel0 As New ImpRel
        Dim Report As New ReportDocument

        ' Abrir o relatório apropriado ao tipo de documento

        Main.CarregarRelatorio(ReportName, Report)

        ' Se o relatório foi bem carregado, abrir preparar o seu preview e impressão

        If (Not Report Is Nothing) Then

            ' Any failure from here to the printer call is caught and shown in the Erro dialog.
            Try

                With Report
                    With .DataDefinition

                        ' Indicar os critérios de selecção dos campos e a ordem

                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodOrdClb}) AND {Cadap.CodOrdClb} <> '' "

                        ' Sorting by the grouping field CodOrdClb only reverses or keeps the group
                        ' order through the first sort field.
                        If OrdImprimir.Campo = "CodOrdClb" Then  ' Por ordem de Ordem de Trabalho
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        Else
                            ' For "Entidade", the designed second sort field is kept and only its
                            ' direction changes below.
                            If OrdImprimir.Campo <> "Entidade" Then
                                ' Points the second sort field at the table and column chosen in
                                ' OrdImprimir. A name the report does not contain raises an
                                ' exception.
                                .SortFields(1).Field = CType(Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If

                    End With

                    ' Passa parâmetros de filtro, impressão, títulos e outros.

                    For Each Frm As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        With Frm
                            If .Name = "res_tit" Then
                                ' A single title for every product, unlike the object report,
                                ' which picks its title by Produto.
                                Frm.Text = "'" & Funções.LoadImpString("F0743") & "'" 'Relatório de registo para faturação por O.T. filtrado
                            ElseIf Frm.Name = "ExiRodEmp" Then
                                Frm.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"   'Nome da empresa de rodapé
                            ElseIf Frm.Name = "res_filtro" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0085") & "'"   'Filtro:
                            ElseIf Frm.Name = "res_filtroimp" Then
                                ' The same rewrite as in the other methods: a CR LF pair becomes '
                                ' + Chr(10) + ' inside the quoted literal.
                                FiltroReport = Funções.FixString(Filtro)
                                FiltroReport = Replace(FiltroReport, Chr(13), "' + Chr(10) + '")
                                FiltroReport = Replace(FiltroReport, Chr(10), "")
                                Frm.Text = "'" & FiltroReport & "'"
                            ElseIf Frm.Name = "res_texto" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0083") & ":'"   'Texto:
                            ElseIf Frm.Name = "res_textoimp" Then
                                Frm.Text = "'" & Funções.FixString(Descritivo) & "'"   'Descritivo
                            ElseIf Frm.Name = "moeda" Then
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then       ' Moeda local definida?
                                    Frm.Text = "'" & "Local" & "'"   'Moeda Local
                                Else
                                    Frm.Text = "'" & "Global" & "'"   'Moeda global
                                End If
                            ElseIf Frm.Name = "res_grupo" Then
                                ' The group heading is always the work-order label, whatever the
                                ' product.
                                Frm.Text = "'" & Funções.LoadImpString("F0050") & "'" 'Ordem Trabalho
                            ElseIf Frm.Name = "grupo1" Then
                                ' Passes the literal field name CodOrdClb, the field that the
                                ' selection clause and the first sort test use.
                                Frm.Text = "'" & "CodOrdClb" & "'" 'Ordem Trabalho

                            ElseIf Frm.Name = "res_data" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0104") & "'"   'Data

                            ElseIf Frm.Name = "res_inicio" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0123") & "'"  ' Entrada 
                            ElseIf Frm.Name = "res_fim" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0124") & "'"   'Saída

                            ElseIf Frm.Name = "res_item" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0102") & "'" 'Nº Registo             
                            ElseIf Frm.Name = "res_doccst" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0069") & "'" 'Doc. Custo
                            ElseIf Frm.Name = "res_ot" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0050") & "'"   'Ordem de Trabalho
                            ElseIf Frm.Name = "res_objecto" Then
                                ' Only "AWW" and "AWWE" get the equipment/vehicle label, F0617.
                                ' Everything else gets F0051.
                                If Produto = "AWW" Or Produto = "AWWE" Then
                                    Frm.Text = "'" & Funções.LoadImpString("F0617") & "'" 'Equipamento /viatura
                                Else
                                    Frm.Text = "'" & Funções.LoadImpString("F0051") & "'" 'Objecto
                                End If
                            ElseIf Frm.Name = "res_cencusto" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0105") & "'"   'Funcionário
                            ElseIf Frm.Name = "res_rubrica" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0054") & "'"   'Rubrica
                            ElseIf Frm.Name = "res_mob" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0125") & "'"  'Mobilização
                            ElseIf Frm.Name = "res_valor" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0103") & "'" 'Valor
                            ElseIf Frm.Name = "res_total1" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0142") & ":'" 'SubTotal:
                            ElseIf Frm.Name = "res_total2" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0100") & ":'"   'Total
                            ElseIf Frm.Name = "detalhe" Then
                                ' The check box state is sent to the report as the string '1' or
                                ' '0'.
                                If CBDetalhado.Checked Then
                                    Frm.Text = "'1'"   'registos SEM detalhe
                                Else
                                    Frm.Text = "'0'"   'registos COM detalhe
                                End If
                            ElseIf Frm.Name = "res_ntk" Then
                                Frm.Text = "'" & Funções.LoadImpString("F0020") & "'" 'NTK
                            End If
                        End With

                    Next
                End With

                ' Preparar a impressão para o destino correcto e abrir o ecran de impressão se for o caso

                If ParaEcra.Checked Then   ' vídeo
                    ' The viewer shows the loaded report and blocks until it is closed.
                    With Rel0
                        .CRViewer.ReportSource = Report
                        ' The caption repeats the title key used for "res_tit", loaded through
                        ' LoadString.
                        .Text = Funções.LoadString("F0743") 'Relatório de registo para faturação por O.T. filtrado
                        .ShowDialog()
                    End With
                End If

                ' Not exclusive with the preview, so both can happen, one after the other.
                If ParaImpressora.Checked Then   ' Impressora
                    Main.ImprimirRelatório(Report)
                End If

            Catch E As Exception
                ' The error is shown to the user and not rethrown, so callers cannot tell that
                ' printing failed.
                Dim Er As New Erro With {.Produto = Produto}
                Er.CodErro.Text = E.Message
                Er.ShowDialog()
            Finally
                ' Close and Dispose both run inside the single-line If, so the report is always
                ' released here.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try

        End If

    End Sub

End Class
