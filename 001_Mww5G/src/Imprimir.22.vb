' Builds and outputs five Crystal Reports listings from the form's current state: employees
' grouped by function, employees grouped by rubric, FMPs, suppliers and employees. Each method
' follows the same path. It loads a named template through Main.CarregarRelatorio and appends the
' shared selection text in Condição to the record selection formula. It may then adjust sorting
' from OrdImprimir, and it fills the caption formula fields with localized strings and the current
' filter description. The checkboxes ParaEcrã and ParaImpressora decide whether the report opens
' in a modal ImpRel viewer, goes to the printer, or both, in that order. Errors are reported
' through an ObsaRen.Erro dialog, and the report is closed and disposed at the end.
Imports ObsaRen

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imprimir a listagem detalhada por Função dos utilizadores
    ''' </summary>
    ''' 
    Public Sub ImprimirListagemDetalhadaUtilizadorFunção()

        ' FiltroImp will hold Filtro converted into the body of a Crystal string literal, ready to
        ' be wrapped in single quotes.
        Dim FiltroImp As String = String.Empty

        ' The viewer form is created up front even when only printing is chosen, and it is
        ' disposed in this method's Finally block.
        Dim TelaRel As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the "Func1" template into Relatório. ImprimirListagemDetalhadaUtilizadorRubrica
        ' uses the same template and differs only in the filtered field, the group name and the
        ' captions.
        Main.CarregarRelatorio("Func1", Relatório)

        ' Configuration and output run only while a report object is present; otherwise the method
        ' does nothing.
        If Not (Relatório Is Nothing) Then

            Try

                With Relatório
                    ' Keeps only rows whose CodEspCld is neither null nor empty, so every listed
                    ' employee falls into a group. The added text starts with AND and is joined
                    ' with no separator. The existing formula followed by Condição must therefore
                    ' already form a complete expression that AND can follow.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & _
                                     "AND (Not IsNull({Funcionario.CodEspCld})) AND ({Funcionario.CodEspCld} <> '') "
                End With

                'filtro
                FiltroImp = Funções.FixString(Filtro)
                ' Each carriage return becomes the text ' + Chr(10) + ', which closes the quoted
                ' literal, concatenates a line feed inside the Crystal formula and reopens the
                ' literal. For example, A, CR, LF, B becomes A' + Chr(10) + 'B after the next
                ' line, and the surrounding quotes give 'A' + Chr(10) + 'B'.
                FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                ' Removes the raw line feeds left from CR LF pairs, so the formula text has no
                ' physical line breaks. A lone line feed with no carriage return is dropped and
                ' gives no break in the printed filter.
                FiltroImp = Replace(FiltroImp, Chr(10), "")

                ' Formula fields are matched by name while iterating. A name the template lacks is
                ' skipped, and a template field not listed here keeps its designed text.
                For Each objRepEspecific As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Relatório.DataDefinition.FormulaFields
                    If objRepEspecific.Name = "res_tit" Then
                        ' Each caption is wrapped in single quotes so the formula evaluates to a
                        ' string constant. Key F1735 also titles the viewer window below.
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F1735") & "'"                                              'TÍTULO
                    ElseIf objRepEspecific.Name = "ExiRodEmp" Then
                        ' Free text such as the company name passes through FixString before it
                        ' goes between the quotes, as do Filtro, Descritivo and Idioma.
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"                                  'LEGENDA DA EMPRESA
                    ElseIf objRepEspecific.Name = "res_filtro" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0085") & "'"                                               'Filtro
                    ElseIf objRepEspecific.Name = "res_filtroimp" Then
                        objRepEspecific.Text = "'" & FiltroImp & "'"                                                                    'inf Filtro
                    ElseIf objRepEspecific.Name = "res_texto" Then
                        ' The colon is added inside the quotes, so the label shows the localized
                        ' text followed by ":".
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0083") & ":'"                                              'Campo Optativo
                    ElseIf objRepEspecific.Name = "res_textoimp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Descritivo) & "'"                                                'inf Campo Optativo
                    ElseIf objRepEspecific.Name = "idioma" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"                                       'idioma
                    ElseIf objRepEspecific.Name = "res_grupo" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0273") & "'"                                               'Função
                    ElseIf objRepEspecific.Name = "grupo1" Then
                        ' grupo1 receives the name CodEspCld as a quoted string, not as a field
                        ' reference; the rubric listing puts CodConta_ here.
                        objRepEspecific.Text = "'CodEspCld'"
                    ElseIf objRepEspecific.Name = "res_codigo" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0181") & "'"                                               'Código
                    ElseIf objRepEspecific.Name = "res_nome" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0298") & "'"                                               'Nome
                    ElseIf objRepEspecific.Name = "res_ntk" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0020") & "'"                                               'Página
                    End If

                Next

                ' ShowDialog is modal, so when both outputs are checked printing starts only after
                ' the user closes the viewer. With neither checked, the report is configured and
                ' then discarded.
                If ParaEcrã.Checked = True Then

                    With TelaRel

                        .CRViewer.ReportSource = Relatório                                 		    'abre o form do relatório
                        ' The window caption uses LoadString with the same key as the report
                        ' title, while the report itself uses LoadImpString.
                        .Text = Funções.LoadString("F1735")
                        .ShowDialog()

                    End With

                End If

                If ParaImpressora.Checked = True Then
                    ' Printing works on the same configured Relatório, after any on-screen
                    ' viewing.
                    Call Mww5G.Main.ImprimirRelatório(Relatório)			                                            'IMPRIME
                End If

            Catch EX As Exception

                ' The exception is not rethrown. Only its message reaches the user through the
                ' Erro dialog, which is tagged with Principal.Produto, and the caller then
                ' continues normally.
                Dim TelaE As New ObsaRen.Erro With {.Produto = Principal.Produto}

                TelaE.CodErro.Text = EX.Message()
                TelaE.ShowDialog()

            Finally

                ' This block runs after success and after the error dialog. The viewer is disposed
                ' once its modal dialog has returned, and the report is closed before it is
                ' disposed.
                TelaRel.Dispose()
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Imprimir a listagem detalhada por Rubrica dos utilizadores
    ''' </summary>
    ''' 
    Public Sub ImprimirListagemDetalhadaUtilizadorRubrica()

        Dim FiltroImp As String = String.Empty

        Dim TelaRel As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same "Func1" template as the function listing, but the grouping here is by CodConta_.
        Main.CarregarRelatorio("Func1", Relatório)

        If Not (Relatório Is Nothing) Then

            Try

                With Relatório
                    ' Keeps only rows with a non-null, non-empty CodConta_. The appended part
                    ' begins with AND, so the same condition on the preceding formula text
                    ' applies.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & _
                                     "AND (Not IsNull({Funcionario.CodConta_})) AND ({Funcionario.CodConta_} <> '') "
                End With

                'filtro
                FiltroImp = Funções.FixString(Filtro)
                ' Same conversion as in the function listing: carriage returns become
                ' formula-level Chr(10) concatenations, and the leftover line feeds are removed
                ' next.
                FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                FiltroImp = Replace(FiltroImp, Chr(10), "")

                For Each objRepEspecific As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Relatório.DataDefinition.FormulaFields
                    If objRepEspecific.Name = "res_tit" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F1736") & "'"                                              'TÍTULO
                    ElseIf objRepEspecific.Name = "ExiRodEmp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"                                       'LEGENDA DA EMPRESA
                    ElseIf objRepEspecific.Name = "res_filtro" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0085") & "'"                                               'Filtro
                    ElseIf objRepEspecific.Name = "res_filtroimp" Then
                        objRepEspecific.Text = "'" & FiltroImp & "'"                                                                    'inf Filtro
                    ElseIf objRepEspecific.Name = "res_texto" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0083") & ":'"                                              'Campo Optativo
                    ElseIf objRepEspecific.Name = "res_textoimp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Descritivo) & "'"                                                'inf Campo Optativo
                    ElseIf objRepEspecific.Name = "idioma" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"                                       'idioma
                    ElseIf objRepEspecific.Name = "res_grupo" Then
                        ' The group caption uses key F0054 here, where the function listing uses
                        ' F0273.
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0054") & "'"                                                'Rubrica
                    ElseIf objRepEspecific.Name = "grupo1" Then
                        ' Tells the template to group by CodConta_, passed as a string literal.
                        objRepEspecific.Text = "'CodConta_'"
                    ElseIf objRepEspecific.Name = "res_codigo" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0181") & "'"                                               'Código
                    ElseIf objRepEspecific.Name = "res_nome" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0298") & "'"                                               'Nome
                    ElseIf objRepEspecific.Name = "res_ntk" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0020") & "'"                                               'Página
                    End If

                Next

                ' Same output rules: the modal viewer first and the printer second, so either,
                ' both or neither can run.
                If ParaEcrã.Checked = True Then

                    With TelaRel

                        .CRViewer.ReportSource = Relatório                                 		    'abre o form do relatório
                        .Text = Funções.LoadString("F1736")
                        .ShowDialog()

                    End With

                End If

                If ParaImpressora.Checked = True Then
                    Call Mww5G.Main.ImprimirRelatório(Relatório)			                                            'IMPRIME
                End If

            Catch EX As Exception

                Dim TelaE As New ObsaRen.Erro With {.Produto = Principal.Produto}
                TelaE.CodErro.Text = EX.Message()
                TelaE.ShowDialog()

            Finally

                ' Closes and disposes the report whether the output succeeded or the Catch ran.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Imprimir Listagem de FMPs
    ''' </summary>
    ''' 
    Public Sub ImprimirListagemFMP()

        Dim FiltroImp As String = String.Empty

        Dim TelaRel As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the "Fmp1" template.
        Main.CarregarRelatorio("Fmp1", Relatório)

        If Not (Relatório Is Nothing) Then

            Try

                'condição e orden
                With Relatório
                    ' No extra AND condition is added here, so the selection is the template's
                    ' formula followed by Condição.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    ' Sorting changes only when the template defines at least three sort fields,
                    ' and only the third level (index 2) is touched. The first two levels keep
                    ' their designed fields and directions.
                    If .DataDefinition.SortFields.Count >= 3 Then
                        ' When the chosen column is CodObjeto or Periodicidade, the third level
                        ' keeps its designed field and only its direction changes below. Any other
                        ' column replaces that field with OrdImprimir.Campo looked up in table
                        ' OrdImprimir.Tabela. An exception from that lookup goes to the Catch, and
                        ' nothing is output.
                        If OrdImprimir.Campo <> "CodObjeto" And OrdImprimir.Campo <> "Periodicidade" Then
                            .DataDefinition.SortFields.Item(2).Field = Relatório.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo) 'campo
                        End If
                        ' OrdImprimir.Ordem is assigned directly as the sort direction in both
                        ' branches above.
                        .DataDefinition.SortFields.Item(2).SortDirection = OrdImprimir.Ordem
                    End If
                End With

                'filtro
                FiltroImp = Funções.FixString(Filtro)
                FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                FiltroImp = Replace(FiltroImp, Chr(10), "")

                For Each objRepEspecific As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Relatório.DataDefinition.FormulaFields
                    If objRepEspecific.Name = "res_tit" Then
                        ' Title key F0295 is reused for the viewer caption.
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0295") & "'"                                              'TÍTULO
                    ElseIf objRepEspecific.Name = "ExiRodEmp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"                                       'LEGENDA DA EMPRESA
                    ElseIf objRepEspecific.Name = "res_filtro" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0085") & "'"                                               'Filtro
                    ElseIf objRepEspecific.Name = "res_filtroimp" Then
                        objRepEspecific.Text = "'" & FiltroImp & "'"                                                                    'inf Filtro
                    ElseIf objRepEspecific.Name = "res_texto" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0083") & ":'"                                              'Campo Optativo
                    ElseIf objRepEspecific.Name = "res_textoimp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Descritivo) & "'"                                                'inf Campo Optativo
                    ElseIf objRepEspecific.Name = "idioma" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"                                       'idioma
                    ElseIf objRepEspecific.Name = "res_cod" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0181") & "'"                                               'Código
                    ElseIf objRepEspecific.Name = "res_dsc" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0137") & "'"                                               'Descrição
                    ElseIf objRepEspecific.Name = "res_tdm" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0296") & "'"                                               'TDM
                    ElseIf objRepEspecific.Name = "res_periodo" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0297") & "'"                                               'Periodicidade
                    ElseIf objRepEspecific.Name = "res_hh" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0286") & "'"                                               'Duração
                    ElseIf objRepEspecific.Name = "res_custo" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0128") & "'"                                               'Custo
                    ElseIf objRepEspecific.Name = "dias" Then
                        ' The dias, semanas and meses fields receive plain localized words with no
                        ' colon.
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0686") & "'"                                               'Dias
                    ElseIf objRepEspecific.Name = "semanas" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0687") & "'"                                               'Semanas
                    ElseIf objRepEspecific.Name = "meses" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0688") & "'"                                               'Meses
                    ElseIf objRepEspecific.Name = "res_total" Then
                        ' Like res_texto, the total label carries a trailing colon inside the
                        ' quotes.
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0100") & ":'"                                               'Total
                    ElseIf objRepEspecific.Name = "res_ntk" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0020") & "'"                                               'Página
                    End If

                Next

                ' The viewer is modal, so any printing below waits until it is closed.
                If ParaEcrã.Checked = True Then

                    With TelaRel

                        .CRViewer.ReportSource = Relatório                                 		    'abre o form do relatório
                        .Text = Funções.LoadString("F0295")
                        .ShowDialog()

                    End With

                End If

                If ParaImpressora.Checked = True Then
                    ' Prints the same configured report after any on-screen viewing.
                    Call Mww5G.Main.ImprimirRelatório(Relatório)			                                            'IMPRIME
                End If

            Catch EX As Exception

                ' Only the exception message is shown, and the method then returns normally.
                Dim TelaE As New ObsaRen.Erro With {.Produto = Principal.Produto}
                TelaE.CodErro.Text = EX.Message()
                TelaE.ShowDialog()

            Finally

                ' Runs after output or after the error dialog.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Imprimir a listagem de fornecedores
    ''' </summary>
    ''' 
    Public Sub ImprimirListagemFornecedores()

        Dim FiltroImp As String = String.Empty

        Dim TelaRel As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the "Forneced1" template.
        Main.CarregarRelatorio("Forneced1", Relatório)

        If Not (Relatório Is Nothing) Then

            Try

                With Relatório
                    With .DataDefinition
                        ' Inside the nested With, the dotted members refer to DataDefinition, so
                        ' Condição is appended to the data definition's record selection formula.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição
                        ' The first sort field is always replaced by OrdImprimir.Tabela and
                        ' OrdImprimir.Campo, with no count check, so the template needs at least
                        ' one sort field. Otherwise the exception is handled by the Catch and
                        ' nothing is shown or printed.
                        .SortFields.Item(0).Field = Relatório.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo) 'campo
                        .SortFields.Item(0).SortDirection = OrdImprimir.Ordem                                                                      'orden
                    End With

                    ' Fields are addressed directly by name instead of through a loop, so each
                    ' name below is expected to exist in the template. No idioma field is set in
                    ' this listing.
                    With .DataDefinition.FormulaFields

                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0230") & "'"                                              'TÍTULO

                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"                                       'LEGENDA DA EMPRESA

                        'filtros
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"                                           'Filtro
                        ' The filter is converted in the middle of the field assignments, using
                        ' the same CR to Chr(10) scheme as the other methods, just before
                        ' res_filtroimp is filled.
                        FiltroImp = Funções.FixString(Filtro)
                        FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, Chr(10), "")
                        .Item("res_filtroimp").Text = "'" & FiltroImp & "'"                                                             'inf Filtro
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"                                           'Campo Optativo
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"                                          'inf Campo Optativo

                        .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"                                              'Código
                        .Item("res_fant").Text = "'" & Funções.LoadImpString("F0294") & "'"                                             'Abreviatura
                        .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"                                         'Contacto
                        .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"                                            'Telefone
                        .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"                                            'Localidade
                        .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"                                             'Pais
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"                                              'Página
                    End With

                End With

                ' The modal viewer opens first, and printing below starts only after it closes.
                If ParaEcrã.Checked = True Then

                    With TelaRel

                        .CRViewer.ReportSource = Relatório                                 		    'abre o form do relatório
                        ' The window caption uses the same key as the report title.
                        .Text = Funções.LoadString("F0230")
                        .ShowDialog()

                    End With

                End If

                If ParaImpressora.Checked = True Then
                    Call Mww5G.Main.ImprimirRelatório(Relatório)			                                            'IMPRIME
                End If

            Catch EX As Exception

                ' Only the message reaches the user, and the exception is not rethrown.
                Dim TelaE As New ObsaRen.Erro With {.Produto = Principal.Produto}
                TelaE.CodErro.Text = EX.Message()
                TelaE.ShowDialog()

            Finally

                ' Closes and disposes the report after success or error.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Imprimir a listagem de funcionários
    ''' </summary>
    ''' 
    Public Sub ImprimirListagemFuncionários()

        Dim FiltroImp As String = String.Empty

        Dim TelaRel As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the "Funcionarios" template.
        Main.CarregarRelatorio("Funcionarios", Relatório)

        If Not (Relatório Is Nothing) Then

            Try

                With Relatório

                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    ' Only the direction of the first sort field changes; its field stays as
                    ' designed, so OrdImprimir.Tabela and OrdImprimir.Campo are not used here.
                    ' With no sort fields, the ordering is left untouched.
                    If .DataDefinition.SortFields.Count >= 1 Then

                        .DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem       'orden

                    End If

                End With

                'filtro
                FiltroImp = Funções.FixString(Filtro)
                ' Same conversion as the other listings: carriage returns become concatenated
                ' Chr(10) in the formula, and raw line feeds are then removed.
                FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                FiltroImp = Replace(FiltroImp, Chr(10), "")

                For Each objRepEspecific As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Relatório.DataDefinition.FormulaFields
                    If objRepEspecific.Name = "res_tit" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0240") & "'"                                              'TÍTULO
                    ElseIf objRepEspecific.Name = "ExiRodEmp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"                                       'LEGENDA DA EMPRESA
                    ElseIf objRepEspecific.Name = "res_filtro" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0085") & "'"                                               'Filtro
                    ElseIf objRepEspecific.Name = "res_filtroimp" Then
                        objRepEspecific.Text = "'" & FiltroImp & "'"                                                                    'inf Filtro
                    ElseIf objRepEspecific.Name = "res_texto" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0083") & ":'"                                              'Campo Optativo
                    ElseIf objRepEspecific.Name = "res_textoimp" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Descritivo) & "'"                                                'inf Campo Optativo
                    ElseIf objRepEspecific.Name = "idioma" Then
                        objRepEspecific.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"                                       'idioma
                    ElseIf objRepEspecific.Name = "res_codigo" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0181") & "'"                                               'Código
                    ElseIf objRepEspecific.Name = "res_nome" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0298") & "'"                                               'Nome
                    ElseIf objRepEspecific.Name = "res_func" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0273") & "'"                                               'Função
                    ElseIf objRepEspecific.Name = "res_ent" Then
                        ' res_ent and ent get different keys (F0105 and F2318), so they carry
                        ' separate captions.
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0105") & "'"                                               'Entidade
                    ElseIf objRepEspecific.Name = "ent" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F2318") & "'"                                               'ENTIDADE
                    ElseIf objRepEspecific.Name = "res_ntk" Then
                        objRepEspecific.Text = "'" & Funções.LoadImpString("F0020") & "'"                                               'Página
                    End If

                Next

                ' The viewer is modal, so printing below runs only after it closes.
                If ParaEcrã.Checked = True Then

                    With TelaRel

                        .CRViewer.ReportSource = Relatório                                 		    'abre o form do relatório
                        ' The caption reuses title key F0240.
                        .Text = Funções.LoadString("F0240")
                        .ShowDialog()

                    End With

                End If

                If ParaImpressora.Checked = True Then
                    Call Mww5G.Main.ImprimirRelatório(Relatório)			                                            'IMPRIME
                End If

            Catch EX As Exception

                ' The Erro dialog shows the message, and the method returns normally afterwards.
                Dim TelaE As New ObsaRen.Erro With {.Produto = Principal.Produto}
                TelaE.CodErro.Text = EX.Message()
                TelaE.ShowDialog()

            Finally

                ' Closes and disposes the report whether output succeeded or the Catch ran.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()

            End Try

        End If

    End Sub

End Class
