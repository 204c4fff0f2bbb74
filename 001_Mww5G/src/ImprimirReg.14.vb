' Two form methods build and output Crystal Reports listings of entity records: one grouped by
' cost centre, the other by client. Each method loads the named report template through
' Main.CarregarRelatorio. It then adds the form's Condição plus its own entity filter to the
' record selection formula and adjusts the sort fields from OrdImprimir. Next it fills the formula
' fields with localized captions, filter and description text, the currency mode and the detail
' flag. The report is then shown in a modal ImpRel viewer, sent to the printer, or both, depending
' on the form's check boxes.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps only records whose FlgTipEnt is 'I' and whose CodCenCst is present and not empty.
    ''' Condição is placed directly before the literal "AND", with no space between them, so it has
    ''' to end in a way that still gives a valid Crystal formula once both are appended to the
    ''' template's own formula.
    ''' </summary>
    Public Sub ImprimirListDetRegHHCenCusto(ByVal ReportName As String)

        ' Used only by the res_filtroimp case to hold the filter text while its line breaks are
        ' rewritten.
        Dim FilText As String = String.Empty

        'Criar o relatório
        Dim WinReport As New ImpRel
        ' The report object is handed to Main.CarregarRelatorio together with ReportName.
        ' Everything below works on whatever state that call leaves it in.
        Dim report As New ReportDocument

        'Carregar o relatório
        Main.CarregarRelatorio(ReportName, report)

        If report IsNot Nothing Then
            Try
                With report

                    'Definir ordem de impressão
                    With .DataDefinition
                        .RecordSelectionFormula += Condição + "AND {Cadap.FlgTipEnt} = 'I' AND Not IsNull({Cadap.CodCenCst}) AND {Cadap.CodCenCst} <> '' "
                        ' Slot 0 holds the cost-centre order and slot 1 holds the secondary order,
                        ' so nothing changes unless the template defines at least two sort fields.
                        ' If Campo is "CodCenCst", only slot 0 gets OrdImprimir.Ordem. If it is
                        ' "Entidade", slot 1 keeps the template's field and gets only the
                        ' direction. Any other Campo replaces slot 1's field and sets its
                        ' direction.
                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "CodCenCst" Then
                                If OrdImprimir.Campo <> "Entidade" Then
                                    ' Tabela and Campo must name a table and field in the report's
                                    ' database. Otherwise the lookup throws and the Catch block
                                    ' below shows the message.
                                    .SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                End If
                                .SortFields(1).SortDirection = OrdImprimir.Ordem
                            Else
                                .SortFields(0).SortDirection = OrdImprimir.Ordem
                            End If
                        End If
                    End With

                    ' Formulas are matched by name. A name listed here that the template lacks is
                    ' simply never hit, and a template formula not listed keeps its designed text.
                    ' Each value is wrapped in single quotes so Crystal evaluates it as a string
                    ' literal.
                    For Each myFormula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case myFormula.Name
                            Case "res_tit"
                                myFormula.Text = "'" & Funções.LoadImpString("F0739") & "'"  'Relatório de Centros de Custo
                            Case "ExiRodEmp"
                                myFormula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                myFormula.Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtro:
                            Case "res_filtroimp"
                                FilText = Funções.FixString(Filtro)
                                ' Each carriage return becomes the text ' + Chr(10) + ', so the
                                ' quoted result joins string pieces with a line feed. Any
                                ' remaining line feeds are then removed. For example, "A", CR, LF,
                                ' "B" becomes 'A' + Chr(10) + 'B'. A lone LF without a CR is
                                ' dropped, which joins its two lines.
                                FilText = Replace(FilText, Chr(13), "' + Chr(10) + '")
                                FilText = Replace(FilText, Chr(10), "")
                                myFormula.Text = "'" & FilText & "'"
                            Case "res_texto"
                                myFormula.Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                            Case "res_textoimp"
                                myFormula.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                myFormula.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                            Case "moeda"
                                ' "Local" is chosen only when a local currency is set and differs
                                ' from the global one. An empty local currency, or one equal to
                                ' the global currency, gives "Global".
                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    myFormula.Text = "'Local'"
                                Else
                                    myFormula.Text = "'Global'"
                                End If
                            Case "res_grupo"
                                myFormula.Text = "'" & Funções.LoadImpString("F0141") & "'"  'Centro de Custos
                            Case "grupo1"
                                ' Passes the grouping field's name as a string literal for the
                                ' template to act on.
                                myFormula.Text = "'CodCenCst'"
                            Case "res_data"
                                myFormula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_inicio"
                                myFormula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                            Case "res_fim"
                                myFormula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                            Case "res_item"
                                myFormula.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst"
                                myFormula.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot"
                                myFormula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_objecto"
                                ' Products AWW and AWWE get caption F0617; every other product
                                ' gets F0051.
                                myFormula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_cencusto"
                                myFormula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica"
                                myFormula.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_mob"
                                myFormula.Text = "'" & Funções.LoadImpString("F0125") & "'"
                            Case "res_valor"
                                myFormula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_total1"
                                myFormula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_total2"
                                myFormula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "detalhe"
                                ' The template receives the detail choice as the string '1' or
                                ' '0', not as a Boolean.
                                If CBDetalhado.Checked Then
                                    myFormula.Text = "'1'"
                                Else
                                    myFormula.Text = "'0'"
                                End If
                            Case "res_ntk"
                                myFormula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next

                End With

                'Visualizar o relatório no ecrã
                Select Case True
                    ' The screen and printer checks are separate blocks, so both can run. The
                    ' viewer is modal, so when both are checked, printing starts only after the
                    ' viewer window is closed.
                    Case ParaEcra.Checked
                        With WinReport
                            .CRViewer.ReportSource = report
                            ' The window title comes from LoadString, while the printed title
                            ' (res_tit) uses LoadImpString with the same key.
                            .Text = Funções.LoadString("F0739")
                            .ShowDialog()
                        End With
                End Select

                'Imprimir o relatório para a impressora
                Select Case True
                    Case ParaImpressora.Checked
                        ' Printing uses the same report object, already carrying the selection,
                        ' sort and formula changes made above.
                        Main.ImprimirRelatório(report)
                End Select

            Catch ex As Exception
                ' Any exception from the formula, sort, viewer or printing steps ends up here. Its
                ' message is shown in a modal error dialog tagged with the current product and is
                ' not rethrown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs after success or failure, so the report is always closed once the viewer
                ' and printer are done with it. This is why the viewer has to be modal.
                If report IsNot Nothing Then report.Close() : report.Dispose()
            End Try
        End If
        ' Disposed outside the Try, so the viewer form is released even when no report was
        ' available.
        WinReport.Dispose()

    End Sub

    ''' <summary>
    ''' Mirrors the cost-centre listing, but keeps records with FlgTipEnt 'E' and a non-empty
    ''' CodCliNte. It also groups on CodCliNte, uses title F0740 and group caption F0053, and sets
    ''' no idioma formula.
    ''' </summary>
    Public Sub ImprimirListDetRegHHCliente(ByVal ReportName As String)

        Dim FilText As String = String.Empty

        'Criar o relatório
        Dim WinReport As New ImpRel
        Dim report As New ReportDocument

        'Carregar o relatório
        Main.CarregarRelatorio(ReportName, report)

        If report IsNot Nothing Then
            Try
                With report

                    'Definir ordem de impressão
                    With .DataDefinition
                        ' As in the cost-centre listing, Condição is joined straight onto "AND"
                        ' and appended to the template's existing selection formula.
                        .RecordSelectionFormula += Condição + "AND {Cadap.FlgTipEnt} = 'E' AND Not IsNull({Cadap.CodCliNte}) AND {Cadap.CodCliNte} <> '' "
                        ' Unlike the cost-centre listing, there is no SortFields.Count check here.
                        ' The template must therefore define at least two sort fields, or indexing
                        ' slot 1 throws into the Catch block below.
                        If OrdImprimir.Campo <> "CodCenCst" Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each myFormula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case myFormula.Name
                            Case "res_tit"
                                myFormula.Text = "'" & Funções.LoadImpString("F0740") & "'"  'Relatório de Clientes
                            Case "ExiRodEmp"
                                myFormula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                myFormula.Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtro:
                            Case "res_filtroimp"
                                ' The same line-break rewrite as in the cost-centre listing: each
                                ' CR becomes a quoted Chr(10) join and leftover LFs are dropped.
                                FilText = Funções.FixString(Filtro)
                                FilText = Replace(FilText, Chr(13), "' + Chr(10) + '")
                                FilText = Replace(FilText, Chr(10), "")
                                myFormula.Text = "'" & FilText & "'"
                            Case "res_texto"
                                myFormula.Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Descritivo
                            Case "res_textoimp"
                                myFormula.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "moeda"
                                ' Same currency rule as the cost-centre listing: Local only for a
                                ' set local currency that differs from the global one.
                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    myFormula.Text = "'Local'"
                                Else
                                    myFormula.Text = "'Global'"
                                End If
                            Case "res_grupo"
                                myFormula.Text = "'" & Funções.LoadImpString("F0053") & "'"  'Clientes
                            Case "grupo1"
                                myFormula.Text = "'CodCliNte'"
                            Case "res_data"
                                myFormula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_inicio"
                                myFormula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                            Case "res_fim"
                                myFormula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                            Case "res_item"
                                myFormula.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst"
                                myFormula.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot"
                                myFormula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_objecto"
                                ' Same product rule as the cost-centre listing, written as an If
                                ' block: AWW and AWWE use F0617, all others use F0051.
                                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                    myFormula.Text = "'" & Funções.LoadImpString("F0617") & "'"
                                Else
                                    myFormula.Text = "'" & Funções.LoadImpString("F0051") & "'"
                                End If
                            Case "res_cencusto"
                                myFormula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica"
                                myFormula.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_mob"
                                myFormula.Text = "'" & Funções.LoadImpString("F0125") & "'"
                            Case "res_valor"
                                myFormula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_total1"
                                myFormula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_total2"
                                myFormula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "detalhe"
                                ' The detail check box again maps to the string literal '1' or
                                ' '0'.
                                If CBDetalhado.Checked Then
                                    myFormula.Text = "'1'"
                                Else
                                    myFormula.Text = "'0'"
                                End If
                            Case "res_ntk"
                                myFormula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next

                End With

                'Visualizar o relatório no ecrã
                Select Case True
                    ' As before, the modal viewer runs first, and printing follows only if that
                    ' box is also checked.
                    Case ParaEcra.Checked
                        With WinReport
                            .CRViewer.ReportSource = report
                            .Text = Funções.LoadString("F0740")
                            .ShowDialog()
                        End With
                End Select

                'Imprimir o relatório para a impressora
                Select Case True
                    Case ParaImpressora.Checked
                        Main.ImprimirRelatório(report)
                End Select

            Catch ex As Exception
                ' Errors are reported through the same modal dialog and then swallowed, so the
                ' caller gets no exception.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The report is closed and disposed on both the success and the failure path.
                If report IsNot Nothing Then report.Close() : report.Dispose()
            End Try
        End If
        WinReport.Dispose()

    End Sub

End Class
