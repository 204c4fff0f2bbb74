' Prints three detailed listings of records in the Cadap table that are linked to another client,
' to a cost document, or to a supplier. Each of the three Public Subs follows the same steps. It
' loads a Crystal Reports file by name through Main.CarregarRelatorio and narrows its record
' selection. It then adjusts the sort fields from OrdImprimir, fills the report's formula fields
' with localized captions and form values, and sends the result to a modal viewer, the printer, or
' both. Every Sub reads form state (Condição, Filtro, Descritivo, ParaEcra, ParaImpressora,
' MoedaLocal, MoedaGlobal, Produto), so these must be set before the call.
Imports System.Data.Common
Imports ObsaRen
Imports Mww5G.Formularios
Imports Mww5G.Principal
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Imprimir Relatório De Cliente"

#Region "Por Outros Clientes"

    ''' <summary>
    ''' Builds and outputs the listing of Cadap records that carry a client code. ReportName selects
    ''' the report file to load.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroCliente(ByVal ReportName As String)

        ' Holds the filter text after it is rewritten into a Crystal string expression for the
        ' res_filtroimp formula.
        Dim newFiltro As String = String.Empty
        Dim NewReportView As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the report layout into Report. Everything below runs only if Report is still set
        ' afterwards.
        Main.CarregarRelatorio(ReportName, Report)
        If Report IsNot Nothing Then
            Try
                With Report
                    ' Appends the form's condition and this listing's clause to the report's
                    ' existing formula. The clause begins with AND and has no separator before it,
                    ' so the existing formula plus Condição must already form an expression that
                    ' AND can follow. Only rows with FlgTipEnt 'E' and a client code that is
                    ' neither null nor empty are kept.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula + Me.Condição + "AND ({Cadap.FlgTipEnt} = 'E') AND (Not IsNull({Cadap.CodCliNte})) AND ({Cadap.CodCliNte} <> '') "
                    ' Sort field 0 is the client code the report groups by. When the user orders
                    ' by that code, only its direction changes. Any other choice goes to sort
                    ' field 1, so the report must define at least two sort fields.
                    If OrdImprimir.Campo <> "CodCliNte" Then
                        ' For "Entidade", the report's own field at index 1 is kept and only its
                        ' direction is set. Other choices look the field up in OrdImprimir.Tabela,
                        ' and this lookup throws into the Catch below if the table or field is not
                        ' in the report.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    Else
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Every value is wrapped in single quotes so the report reads it as a string
                    ' literal. Formula fields whose names are not matched keep the text stored in
                    ' the report.
                    For Each mFormlua As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If mFormlua.Name = "res_tit" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0746") & "'"
                        ElseIf mFormlua.Name = "ExiRodEmp" Then
                            mFormlua.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf mFormlua.Name = "res_filtro" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf mFormlua.Name = "res_filtroimp" Then
                            ' Rewrites line breaks into Crystal concatenation. For example, "A" +
                            ' CR + LF + "B" becomes 'A' + Chr(10) + 'B'. The CR turns into the
                            ' inserted text, and the leftover LF is then removed. A lone LF
                            ' without a CR is dropped, which joins its two lines.
                            newFiltro = Funções.FixString(Filtro)
                            newFiltro = Replace(newFiltro, Chr(13), "' + Chr(10) + '")
                            newFiltro = Replace(newFiltro, Chr(10), "")
                            mFormlua.Text = "'" & newFiltro & "'"
                        ElseIf mFormlua.Name = "res_texto" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf mFormlua.Name = "res_textoimp" Then
                            mFormlua.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf mFormlua.Name = "moeda" Then
                            ' "Local" is chosen only when a local currency is set and differs from
                            ' the global one. An empty MoedaLocal, or one equal to MoedaGlobal,
                            ' gives "Global".
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                mFormlua.Text = "'Local'"
                            Else
                                mFormlua.Text = "'Global'"
                            End If
                        ElseIf mFormlua.Name = "res_grupo" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0053") & "'"
                        ElseIf mFormlua.Name = "grupo1" Then
                            ' Passes the grouping column name to the report as text, not as a
                            ' field reference.
                            mFormlua.Text = "'CodCliNte'"
                        ElseIf mFormlua.Name = "res_data" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf mFormlua.Name = "res_item" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf mFormlua.Name = "res_doccst" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf mFormlua.Name = "res_ot" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf mFormlua.Name = "res_objecto" Then
                            ' The caption key depends on the product. "AWW" and "AWWE" use one
                            ' string, and every other product uses another.
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                mFormlua.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                mFormlua.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf mFormlua.Name = "res_cencusto" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf mFormlua.Name = "res_rubrica" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf mFormlua.Name = "res_valor" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf mFormlua.Name = "res_total1" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf mFormlua.Name = "res_total2" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf mFormlua.Name = "res_ntk" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The viewer is modal, so when both outputs are checked, printing starts only
                ' after the user closes the viewer. When neither is checked, the report is
                ' prepared but nothing is output.
                If Me.ParaEcra.Checked Then
                    With NewReportView
                        .CRViewer.ReportSource = Report
                        ' The window title uses LoadString with the same key that res_tit uses
                        ' with LoadImpString.
                        .Text = Funções.LoadString("F0746")
                        .ShowDialog()
                    End With
                End If
                ' Sends the fully prepared report to the printer through the form's
                ' ImprimirRelatório routine.
                If Me.ParaImpressora.Checked Then ImprimirRelatório(Report)
            Catch ex As Exception
                Dim newErro As New Erro()
                newErro.Produto = Produto
                newErro.CodErro.Text = ex.Message
                newErro.ShowDialog()
            Finally
                ' Runs on success and on error alike. The report is closed and disposed only after
                ' the modal viewer has returned, so the viewer no longer uses it.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                NewReportView.Dispose()
            End Try
        End If
    End Sub

#End Region

#End Region
#Region "Imprimir Relatório De Documentos De Custo"

#Region "Por Outros Clientes"
    ''' <summary>
    ''' Builds and outputs the listing of Cadap records that carry a cost document code. It follows
    ''' the same steps as the client listing, with its own selection clause, sort check, title and
    ''' grouping values.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroDocCusto(ByVal ReportName As String)

        Dim newFiltro As String = String.Empty
        Dim NewReportView As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' ReportName decides which layout is loaded. The formula names set below must exist in
        ' that layout to take effect.
        Main.CarregarRelatorio(ReportName, Report)
        If Report IsNot Nothing Then
            Try
                With Report
                    ' Keeps only rows whose CodDocCst is neither null nor empty. Unlike the client
                    ' listing, it adds no entity type test.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula + Me.Condição + "AND (Not IsNull({Cadap.CodDocCst})) AND ({Cadap.CodDocCst} <> '') "
                    ' Here CodDocCst is the column tied to sort field 0. Choosing it changes only
                    ' that field's direction, and any other column replaces sort field 1.
                    If OrdImprimir.Campo <> "CodDocCst" Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            ' The field is resolved by name at run time. A table or column missing
                            ' from the report throws, and the Catch below reports it.
                            .DataDefinition.SortFields(1).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    Else
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each mFormlua As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If mFormlua.Name = "res_tit" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0747") & "'"
                        ElseIf mFormlua.Name = "ExiRodEmp" Then
                            mFormlua.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf mFormlua.Name = "res_filtro" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf mFormlua.Name = "res_filtroimp" Then
                            newFiltro = Funções.FixString(Filtro)
                            ' Converts each CR into a break in the Crystal string and then removes
                            ' all LFs, so a CR+LF pair gives exactly one line break in the printed
                            ' filter.
                            newFiltro = Replace(newFiltro, Chr(13), "' + Chr(10) + '")
                            newFiltro = Replace(newFiltro, Chr(10), "")
                            mFormlua.Text = "'" & newFiltro & "'"
                        ElseIf mFormlua.Name = "res_texto" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf mFormlua.Name = "res_textoimp" Then
                            mFormlua.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf mFormlua.Name = "moeda" Then
                            ' "Local" is chosen only for a non-empty local currency that differs
                            ' from the global one; otherwise "Global".
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                mFormlua.Text = "'Local'"
                            Else
                                mFormlua.Text = "'Global'"
                            End If
                        ElseIf mFormlua.Name = "res_grupo" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ElseIf mFormlua.Name = "grupo1" Then
                            ' The grouping name sent to the report is 'CodGastos', while the
                            ' filter and the sort check use CodDocCst.
                            mFormlua.Text = "'CodGastos'"
                        ElseIf mFormlua.Name = "res_data" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf mFormlua.Name = "res_item" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf mFormlua.Name = "res_doccst" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf mFormlua.Name = "res_ot" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf mFormlua.Name = "res_objecto" Then
                            ' Picks the object caption by product, with the same rule used in the
                            ' other two listings.
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                mFormlua.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                mFormlua.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf mFormlua.Name = "res_cencusto" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf mFormlua.Name = "res_rubrica" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf mFormlua.Name = "res_valor" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf mFormlua.Name = "res_total1" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf mFormlua.Name = "res_total2" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf mFormlua.Name = "res_ntk" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The screen preview is shown first and blocks. The printer branch below runs once
                ' it closes, if that option is also checked.
                If Me.ParaEcra.Checked Then
                    With NewReportView
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F0747")
                        .ShowDialog()
                    End With
                End If
                ' Prints only when the printer option is checked, whether or not the preview was
                ' shown.
                If Me.ParaImpressora.Checked Then ImprimirRelatório(Report)
            Catch ex As Exception
                Dim newErro As New Erro()
                newErro.Produto = Produto
                newErro.CodErro.Text = ex.Message
                newErro.ShowDialog()
            Finally
                ' Releases the report and the viewer form on every path, including after an
                ' exception.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                NewReportView.Dispose()
            End Try
        End If
    End Sub

#End Region

#End Region
#Region "Imprimir Relatório De Fornecedor"

#Region "Por Outros Clientes"
    ''' <summary>
    ''' Builds and outputs the listing of Cadap records that carry a supplier code. It follows the
    ''' same steps as the other two listings.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroFornecedor(ByVal ReportName As String)

        Dim newFiltro As String = String.Empty
        Dim NewReportView As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The report must define Cadap and Forneced_1, because the selection clause below names
        ' both tables.
        Main.CarregarRelatorio(ReportName, Report)
        If Report IsNot Nothing Then
            Try
                With Report
                    ' Keeps rows with a non-empty supplier code, and only those whose Forneced_1
                    ' entity type is 'F'.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula + Me.Condição + "AND (Not IsNull({Cadap.CodForNcd})) AND ({Cadap.CodForNcd} <> '') AND {Forneced_1.CodTipEnt} = 'F' "
                    ' The order field is compared with "CodForNcd" here, the supplier code this
                    ' report groups by. That choice decides whether sort field 0 or sort field 1 is changed.
                    If OrdImprimir.Campo <> "CodForNcd" Then
                        ' "Entidade" keeps the report's existing field at index 1 and changes only
                        ' its direction.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Set in both branches, so the chosen direction applies even when the
                        ' field itself was not replaced.
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    Else
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each mFormlua As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If mFormlua.Name = "res_tit" Then
                            ' The report title uses its own key, and the viewer title below reuses
                            ' that key.
                            mFormlua.Text = "'" & Funções.LoadImpString("F3154") & "'"
                        ElseIf mFormlua.Name = "ExiRodEmp" Then
                            mFormlua.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf mFormlua.Name = "res_filtro" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf mFormlua.Name = "res_filtroimp" Then
                            ' The same CR-to-Chr(10) rewrite as above. For example, "X" + CR + LF
                            ' + "Y" is stored as 'X' + Chr(10) + 'Y'.
                            newFiltro = Funções.FixString(Filtro)
                            newFiltro = Replace(newFiltro, Chr(13), "' + Chr(10) + '")
                            newFiltro = Replace(newFiltro, Chr(10), "")
                            mFormlua.Text = "'" & newFiltro & "'"
                        ElseIf mFormlua.Name = "res_texto" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf mFormlua.Name = "res_textoimp" Then
                            mFormlua.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf mFormlua.Name = "moeda" Then
                            ' An empty or matching MoedaLocal gives "Global", and only a distinct
                            ' non-empty one gives "Local".
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                mFormlua.Text = "'Local'"
                            Else
                                mFormlua.Text = "'Global'"
                            End If
                        ElseIf mFormlua.Name = "res_grupo" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf mFormlua.Name = "grupo1" Then
                            ' The grouping name sent matches the supplier code used in the
                            ' selection and the sort check.
                            mFormlua.Text = "'CodForNcd'"
                        ElseIf mFormlua.Name = "res_data" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf mFormlua.Name = "res_item" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf mFormlua.Name = "res_doccst" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf mFormlua.Name = "res_ot" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf mFormlua.Name = "res_objecto" Then
                            ' Same product rule as the other listings: "AWW" and "AWWE" get one
                            ' caption, and every other product gets another.
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                mFormlua.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                mFormlua.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf mFormlua.Name = "res_cencusto" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf mFormlua.Name = "res_rubrica" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf mFormlua.Name = "res_valor" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf mFormlua.Name = "res_total1" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf mFormlua.Name = "res_total2" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf mFormlua.Name = "res_ntk" Then
                            mFormlua.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The viewer dialog blocks until closed, and printing, if checked, follows
                ' afterwards.
                If Me.ParaEcra.Checked Then
                    With NewReportView
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F3154")
                        .ShowDialog()
                    End With
                End If
                If Me.ParaImpressora.Checked Then ImprimirRelatório(Report)
            Catch ex As Exception
                ' Reports any failure in the Erro dialog with the current product. Cleanup in
                ' Finally still runs afterwards.
                Dim newErro As New Erro()
                newErro.Produto = Produto
                newErro.CodErro.Text = ex.Message
                newErro.ShowDialog()
            Finally
                ' Closing and disposing here ends this report's life. A later call loads a fresh
                ' ReportDocument.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                NewReportView.Dispose()
            End Try
        End If
    End Sub

#End Region

#End Region
End Class
