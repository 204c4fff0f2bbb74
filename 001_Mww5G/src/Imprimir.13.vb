' Builds and outputs three Crystal Reports documents from the print form: a supplier sheet, an
' employee sheet and a usage history. Each method loads a named report template through
' Main.CarregarRelatorio and appends the form's Condição text to the record selection formula to
' narrow the rows. It then applies the sort chosen in OrdImprimir and fills the template's formula
' fields with localized captions, written as Crystal string literals. The finished report is shown
' in an ImpRel viewer when ParaEcrã is checked, then sent to Main.ImprimirRelatório when
' ParaImpressora is checked, so one call can do both. Any exception is reported through an Erro
' dialog, and the viewer and report are released in every outcome.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports PluginAcessos
Imports System.Drawing
Imports ObsaRen

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Relatórios"

    ''' <summary>
    ''' Supplier sheet from the "Forneced2" template. Formula fields are looked up directly by name,
    ''' so every name set below must exist in the template, including those in the "contactos"
    ''' subreport. A missing name throws and ends the method through the error dialog, with nothing
    ''' shown or printed.
    ''' </summary>
    Public Sub ImprimirFichaFornecedor()
        Dim fdesc As String = String.Empty
        ' The viewer form is created up front so the Finally block can dispose it whether or not
        ' it was ever shown.
        Dim F As New ImpRel
        Dim Rpt As New ReportDocument
        Main.CarregarRelatorio("Forneced2", Rpt)
        ' Everything below runs only if Rpt is still set after CarregarRelatorio; otherwise the
        ' method returns without showing, printing or reporting an error.
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    With .DataDefinition
                        ' Condição is appended as raw text, so it must already be formula text
                        ' that reads correctly when joined to the end of the template's own
                        ' selection formula. An empty Condição leaves the template's selection
                        ' unchanged.
                        .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição
                        ' Replaces the template's first sort field with the table and column named
                        ' in OrdImprimir. This relies on the template defining at least one sort
                        ' field, since index 0 of an empty collection fails.
                        .SortFields(0).Field = Rpt.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        .SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End With
                    With .DataDefinition.FormulaFields
                        ' Formula text is Crystal syntax, so each caption is wrapped in single
                        ' quotes to form a string literal; every field below follows the same
                        ' pattern.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0289") & "'"
                        ' ExiRodEmp receives the company name from Propriedades, passed through
                        ' FixString like the other form-supplied text.
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        '"res_tit","Ficha Técnica"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & ":'"
                        '"res_filtroimp","Fornecedor: 001 Aspirador"
                        fdesc = Funções.FixString(Me.Filtro)
                        ' The filter description may span lines. Each carriage return closes the
                        ' current literal, concatenates a Crystal line feed and opens a new
                        ' literal. For "A" CR LF "B" the result is A' + Chr(10) + 'B, which after
                        ' the quotes added below becomes the formula 'A' + Chr(10) + 'B'.
                        fdesc = Replace(fdesc, vbCr, "' + Chr(10) + '")
                        ' Line feeds are removed only after the CR step, so a CR LF pair yields
                        ' one break rather than two; a lone LF produces no break at all.
                        fdesc = Replace(fdesc, vbLf, "")
                        .Item("res_filtroimp").Text = "'" + fdesc + "'"
                        ' Label captions get a colon appended inside the literal, after the
                        ' localized text. Headings such as res_tit, res_contacto, res_observacoes
                        ' and res_ntk are left without one.
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        '"res_textoimp"," "
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        '"res_ncomercial","Nome Comercial:"
                        .Item("res_ncomercial").Text = "'" & Funções.LoadImpString("F0259") & ":'"
                        '"res_contrib","Contribuinte:"
                        .Item("res_contrib").Text = "'" & Funções.LoadImpString("F0260") & ":'"
                        '"res_telef","Telefone:"
                        .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & ":'"
                        '"res_fax","Fax:"
                        .Item("res_fax").Text = "'" & Funções.LoadImpString("F0262") & ":'"
                        '"res_email","E-mail:"
                        .Item("res_email").Text = "'" & Funções.LoadImpString("F0263") & ":'"
                        '"res_endereco","Endereço:"
                        .Item("res_endereco").Text = "'" & Funções.LoadImpString("F0264") & ":'"
                        '"res_codpostal","Código Postal:"
                        .Item("res_codpostal").Text = "'" & Funções.LoadImpString("F0265") & ":'"
                        '"res_localidade","Localidade:"
                        .Item("res_localidade").Text = "'" & Funções.LoadImpString("F0266") & ":'"
                        '"res_estado","Estado:"
                        .Item("res_estado").Text = "'" & Funções.LoadImpString("F0267") & ":'"
                        '"res_pais","País:"
                        .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & ":'"
                        '"res_web","Site Web:"
                        .Item("res_web").Text = "'" & Funções.LoadImpString("F0269") & ":'"
                        '"res_sector","Sector:"
                        .Item("res_sector").Text = "'" & Funções.LoadImpString("F0270") & ":'"
                        '"res_condpag","Condições de pagamento:"
                        .Item("res_condpag").Text = "'" & Funções.LoadImpString("F2661") & ":'"
                        '"res_contacto","Contactos:"
                        .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0271") & "'"
                        '"res_nomcontacto","Nome:"
                        .Item("res_nomcontacto").Text = "'" & Funções.LoadImpString("F0272") & ":'"
                        '"res_funcontacto","Função:"
                        .Item("res_funcontacto").Text = "'" & Funções.LoadImpString("F0273") & ":'"
                        '"res_telcontacto","Telefone:"
                        .Item("res_telcontacto").Text = "'" & Funções.LoadImpString("F0261") & ":'"
                        '"res_tmvcontacto","Telemovel:"
                        .Item("res_tmvcontacto").Text = "'" & Funções.LoadImpString("F0274") & ":'"
                        '"res_emlcontacto","E-mail:"
                        .Item("res_emlcontacto").Text = "'" & Funções.LoadImpString("F0263") & ":'"
                        '"res_observacoes","Observações:"
                        .Item("res_observacoes").Text = "'" & Funções.LoadImpString("F0134") & "'"
                        '"res_ntk","Nº TK:"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                    ' Preenchimento dos Títulos dos dados do Subreport
                    With .Subreports("contactos").DataDefinition.FormulaFields
                        ' The subreport has its own formula collection, so the contact column
                        ' headings are set again here, this time without the trailing colon used
                        ' by the main report's labels.
                        .Item("res_contactos").Text = "'" & Funções.LoadImpString("F0275") & "'"
                        .Item("res_nomcontacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                        .Item("res_funcontacto").Text = "'" & Funções.LoadImpString("F0273") & "'"
                        .Item("res_telcontacto").Text = "'" & Funções.LoadImpString("F0261") & "'"
                        .Item("res_tmvcontacto").Text = "'" & Funções.LoadImpString("F0274") & "'"
                        .Item("res_emlcontacto").Text = "'" & Funções.LoadImpString("F0263") & "'"
                    End With
                    ' Preview and print are independent checks. With both boxes ticked, the modal
                    ' viewer is shown first and printing starts only after it is closed; with
                    ' neither ticked, the report is built and then discarded.
                    If ParaEcrã.Checked Then
                        With F
                            .CRViewer.ReportSource = Rpt
                            ' The window title uses LoadString, while the report's res_tit caption
                            ' uses LoadImpString with the same key F0289.
                            .Text = Funções.LoadString("F0289")
                            '(Conteúdo)
                            .ShowDialog()
                        End With
                    End If
                    If ParaImpressora.Checked Then
                        ' ImprimirRelatório receives the same fully configured document the viewer
                        ' displayed, so on-screen and printed output match.
                        Call Main.ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                ' Failures while setting fields or sorting, viewing or printing all land here.
                ' Only the exception message is shown, tagged with the current Produto.
                Dim msg As New Erro
                msg.Produto = Produto
                msg.CodErro.Text = ex.Message
                msg.ShowDialog()
            Finally
                ' Runs on success and failure alike. The report is closed before it is disposed,
                ' and the viewer is disposed even when it was never shown.
                F.Dispose()
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Employee sheet from the "FuncF1" template. Unlike the supplier sheet, it walks every formula
    ''' field and sets only the names it recognises. A template lacking some of these fields still
    ''' prints, and unrecognised fields keep their template text.
    ''' </summary>
    Public Sub ImprimirFichaFuncionario()
        Dim fdesc As String = String.Empty
        Dim F As New ImpRel
        Dim Rpt As New ReportDocument
        Main.CarregarRelatorio("FuncF1", Rpt)
        If Not Rpt Is Nothing Then
            With Rpt
                Try
                    With Rpt
                        ' Here the selection formula is set on the report document itself rather
                        ' than on DataDefinition; Condição is appended in the same way.
                        .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição
                        ' The sort is changed only when the template has at least one sort field,
                        ' so a template without sorting prints unsorted instead of failing.
                        If .DataDefinition.SortFields.Count >= 1 Then
                            ' When the chosen order is "Entidade", the template's own first sort
                            ' field is kept and only its direction is taken from
                            ' OrdImprimir.Ordem.
                            If Not Me.OrdImprimir.Campo = "Entidade" Then
                                .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                            End If
                            .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                        End If
                        ' The filter text is prepared once, before the loop, using the same
                        ' CR-to-Chr(10) conversion as the supplier sheet; Chr(13) is the same
                        ' character as vbCr.
                        fdesc = Funções.FixString(Me.Filtro)
                        fdesc = Replace(fdesc, Chr(13), "' + Chr(10) + '")
                        fdesc = Replace(fdesc, vbLf, "")
                        ' Each recognised name gets one quoted value. The ElseIf chain ensures a
                        ' field matches at most one branch.
                        For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                            If formula.Name = "res_tit" Then
                                formula.Text = "'" + Funções.LoadImpString("F1737") + "'"
                                '"res_tit","Ficha Técnica"
                            ElseIf formula.Name = "ExiRodEmp" Then
                                formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                            ElseIf formula.Name = "res_filtro" Then
                                formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                                '"res_filtroimp","Fornecedor: 001 Aspirador"
                            ElseIf formula.Name = "res_filtroimp" Then
                                formula.Text = "'" + fdesc + "'"
                            ElseIf formula.Name = "res_texto" Then
                                formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                                '"res_textoimp"," "
                            ElseIf formula.Name = "res_textoimp" Then
                                formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                            ElseIf formula.Name = "idioma" Then
                                ' idioma passes the current language from Propriedades into the
                                ' report as a string value rather than as a caption.
                                formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                            ElseIf formula.Name = "res_dadospes" Then
                                formula.Text = "'" + Funções.LoadImpString("F0498") + "'"
                                '"res_dadospes","Dados Pessoais"
                            ElseIf formula.Name = "res_morada" Then
                                formula.Text = "'" + Funções.LoadImpString("F0264") + ":'"
                                '"res_morada","Morada:"
                            ElseIf formula.Name = "res_codpostal" Then
                                formula.Text = "'" + Funções.LoadImpString("F0265") + ":'"
                                '"res_codpostal","Código Postal:"
                            ElseIf formula.Name = "res_local" Then
                                formula.Text = "'" + Funções.LoadImpString("F0266") + ":'"
                                '"res_local","Localidade:"
                            ElseIf formula.Name = "res_pais" Then
                                formula.Text = "'" + Funções.LoadImpString("F0268") + ":'"
                                '"res_pais","País:"
                            ElseIf formula.Name = "res_datanas" Then
                                formula.Text = "'" + Funções.LoadImpString("F0499") + ":'"
                                '"res_datanas","Data de Nascimento:"
                            ElseIf formula.Name = "res_bi" Then
                                formula.Text = "'" + Funções.LoadImpString("F0500") + ":'"
                                '"res_bi","Nº B.I.:"
                            ElseIf formula.Name = "res_contrb" Then
                                formula.Text = "'" + Funções.LoadImpString("F0501") + ":'"
                                '"res_contrb","Contribuinte:"
                            ElseIf formula.Name = "res_niss" Then
                                formula.Text = "'" + Funções.LoadImpString("F0502") + ":'"
                                '"res_niss","Nº Segurança Soc.:"
                            ElseIf formula.Name = "res_cartacond" Then
                                formula.Text = "'" + Funções.LoadImpString("F0503") + ":'"
                                '"res_cartacond","Carta de Condução:"
                            ElseIf formula.Name = "res_dadospro" Then
                                formula.Text = "'" + Funções.LoadImpString("F0504") + "'"
                                '"res_dadospro","Dados Profissionais"
                            ElseIf formula.Name = "res_func" Then
                                formula.Text = "'" + Funções.LoadImpString("F0273") + ":'"
                                '"res_func","Função:"
                            ElseIf formula.Name = "res_dataadm" Then
                                formula.Text = "'" + Funções.LoadImpString("F0505") + ":'"
                                '"res_dataadm","Data de Admissão:"
                            ElseIf formula.Name = "res_rubrica" Then
                                formula.Text = "'" + Funções.LoadImpString("F0054") + ":'"
                                '"res_rubrica","Rubrica:"
                            ElseIf formula.Name = "res_custohh" Then
                                formula.Text = "'" + Funções.LoadImpString("F0127") + ":'"
                                '"res_custohh", "Custo/Hora:"
                            ElseIf formula.Name = "res_trab" Then
                                formula.Text = "'" + Funções.LoadImpString("F0506") + ":'"
                                '"res_trab","Início de Horário Trabalho:"
                            ElseIf formula.Name = "res_almoco" Then
                                formula.Text = "'" + Funções.LoadImpString("F0507") + ":'"
                                '"res_almoco","Início de Hora de Almoço:"
                            ElseIf formula.Name = "res_telef" Then
                                formula.Text = "'" + Funções.LoadImpString("F0261") + ":'"
                                '"res_telef","Telefone:"
                            ElseIf formula.Name = "res_telem" Then
                                formula.Text = "'" + Funções.LoadImpString("F0274") + ":'"
                                '"res_telem","Telemóvel:"
                            ElseIf formula.Name = "res_mail" Then
                                formula.Text = "'" + Funções.LoadImpString("F0263") + ":'"
                                '"res_mail","Mail:"
                            ElseIf formula.Name = "tipfunc" Then
                                ' tipfunc receives the fixed literal 'F', not a localized caption,
                                ' so the template gets a constant value here.
                                formula.Text = "'F'"
                            ElseIf formula.Name = "res_ntk" Then
                                formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                                '"res_ntk","Nº TK"
                            End If
                        Next
                    End With
                    If ParaEcrã.Checked Then
                        With F
                            .CRViewer.ReportSource = Rpt
                            ' Title key F1737 matches the report's res_tit caption, so the window
                            ' and the printed heading agree.
                            .Text = Funções.LoadString("F1737")
                            '(Conteúdo)
                            .ShowDialog()
                        End With
                    End If
                    If ParaImpressora.Checked Then
                        Call Main.ImprimirRelatório(Rpt)
                    End If
                Catch ex As Exception
                    Dim msg As New Erro
                    msg.Produto = Produto
                    msg.CodErro.Text = ex.Message
                    msg.ShowDialog()
                Finally
                    F.Dispose()
                    ' As in the supplier sheet, the report is closed and disposed after both
                    ' outputs or after an error.
                    If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
                End Try

            End With
        End If
    End Sub

    ''' <summary>
    ''' Usage history report from the "HistObj" template. It is filled by the same name-matching
    ''' loop as the employee sheet, so absent formula fields are skipped rather than raising an
    ''' error.
    ''' </summary>
    Public Sub ImprimirFichaHistUtilizacao()
        Dim fdesc As String = String.Empty
        Dim F As New ImpRel
        Dim Rpt As New ReportDocument
        Main.CarregarRelatorio("HistObj", Rpt)
        If Not Rpt Is Nothing Then
            With Rpt
                Try
                    With .DataDefinition
                        .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição
                        ' As in the employee sheet, "Entidade" keeps the template's sort field and
                        ' only sets its direction. There is no count check here, so the template
                        ' must define a first sort field.
                        If Not Me.OrdImprimir.Campo = "Entidade" Then
                            .SortFields(0).Field = Rpt.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        End If
                        .SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End With
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If formula.Name = "res_tit" Then
                            ' res_tit and the viewer's window title both use key F3316.
                            formula.Text = "'" + Funções.LoadImpString("F3316") + "'"
                            '"res_tit","Histórico de Utilização"
                        ElseIf formula.Name = "ExiRodEmp" Then
                            formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf formula.Name = "res_filtro" Then
                            formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                            '"res_filtroimp","Fornecedor: 001 Aspirador"
                        ElseIf formula.Name = "res_filtroimp" Then
                            ' The filter description is converted only when the template actually
                            ' has a res_filtroimp field, with the same line-break handling as the
                            ' other two reports.
                            fdesc = Funções.FixString(Me.Filtro)
                            fdesc = Replace(fdesc, Chr(13), "' + Chr(10) + '")
                            fdesc = Replace(fdesc, vbLf, "")
                            formula.Text = "'" + fdesc + "'"
                        ElseIf formula.Name = "res_texto" Then
                            formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                            '"res_textoimp"," "
                        ElseIf formula.Name = "res_textoimp" Then
                            formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                            '"res_data","Data"
                        ElseIf formula.Name = "res_data" Then
                            formula.Text = "'" + Funções.LoadImpString("F0984") + ":'"
                            '"res_reg","Registo"
                        ElseIf formula.Name = "res_reg" Then
                            formula.Text = "'" + Funções.LoadImpString("F0112") + "'"
                            '"res_regini","Inicio"
                        ElseIf formula.Name = "res_regini" Then
                            formula.Text = "'" + Funções.LoadImpString("F3034") + "'"
                            '"res_regcon","Continuar"
                        ElseIf formula.Name = "res_regcon" Then
                            formula.Text = "'" + Funções.LoadImpString("F3035") + "'"
                            '"res_utilizador","Utilizador"
                        ElseIf formula.Name = "res_utilizador" Then
                            formula.Text = "'" + Funções.LoadImpString("F2285") + ":'"
                            '"res_obs","Observação"
                        ElseIf formula.Name = "res_obs" Then
                            formula.Text = "'" + Funções.LoadImpString("F0134") + ":'"
                            '"res_pai","Pai"
                        ElseIf formula.Name = "res_pai" Then
                            formula.Text = "'" + Funções.LoadImpString("F2853") + ":'"
                            '"res_sistema","Sistema"
                        ElseIf formula.Name = "res_sistema" Then
                            formula.Text = "'" + Funções.LoadImpString("F0528") + ":'"
                            '"res_cencusto","Centro de Custo"
                        ElseIf formula.Name = "res_cencusto" Then
                            formula.Text = "'" + Funções.LoadImpString("F0141") + ":'"
                            '"res_cliente","Empresa"
                        ElseIf formula.Name = "res_cliente" Then
                            formula.Text = "'" + Funções.LoadImpString("F0053") + ":'"
                            '"res_local","Local"
                        ElseIf formula.Name = "res_local" Then
                            formula.Text = "'" + Funções.LoadImpString("F4092") + ":'"
                            '"res_operador","Operador"
                        ElseIf formula.Name = "res_operador" Then
                            ' The operator caption depends on the product: "AWW" and "AWWE" use
                            ' key F0115, and every other Produto value uses F0300.
                            formula.Text = "'" + Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300")) + ":'"
                            '"res_familia","Família"
                        ElseIf formula.Name = "res_familia" Then
                            formula.Text = "'" + Funções.LoadImpString("F0162") + ":'"
                        ElseIf formula.Name = "res_ntk" Then
                            formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                    ' Same output rule as the other reports: an optional modal preview, then an
                    ' optional print of the same document.
                    If ParaEcrã.Checked Then
                        With F
                            .CRViewer.ReportSource = Rpt
                            .Text = Funções.LoadString("F3316")
                            '(Conteúdo)
                            .ShowDialog()
                        End With
                    End If
                    If ParaImpressora.Checked Then
                        Call Main.ImprimirRelatório(Rpt)
                    End If
                Catch ex As Exception
                    Dim msg As New Erro
                    msg.Produto = Produto
                    msg.CodErro.Text = ex.Message
                    msg.ShowDialog()
                Finally
                    ' Cleanup matches the other two methods and runs whether or not an error was
                    ' shown.
                    F.Dispose()
                    If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
                End Try

            End With
        End If
    End Sub

#End Region

End Class
