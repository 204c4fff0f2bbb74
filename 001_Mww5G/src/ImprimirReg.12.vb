' Builds and outputs three Crystal Reports listings over Cadap rows, one keyed by CodCliNte, one
' by CodDocCst and one by CodForNcd, as methods of the ImprimirReg form. Each method loads the
' named report through Main.CarregarRelatorio and appends its own record filter to the selection
' formula. It then adjusts the sort fields from OrdImprimir and fills the report's formula fields
' with quoted text from Funções, the company name, the language, Filtro and Descritivo. The filled
' report is shown modally in an ImpRel viewer when ParaEcra is checked and sent to
' Main.ImprimirRelatório when ParaImpressora is checked, so both, one or neither may happen.
' Condição, OrdImprimir, Filtro, Descritivo, MoedaLocal, MoedaGlobal and Produto are read but
' never set here, so they must hold the wanted values before a call.
Imports ObsaRen.Extensions
Imports ObsaRen.MyApp
Imports GalteTra.EnumsSql

Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Variáveis para o funcionamento do programa"

    ''' <summary>
    ''' Variáveis para chamar as rotinas de acesso ao programa principal, 
    ''' Funções e Propriedades
    ''' </summary>

#End Region

#Region "Variáveis para o funcionamento do programa"

#End Region

#Region "Funções de PREVIEW e Impressora para relatórios"

    ''' <summary>
    ''' Lists Cadap rows that carry a CodCliNte, grouped on that field. ReportName is passed
    ''' unchanged to Main.CarregarRelatorio together with RepIpr, and every later step acts on that
    ''' same document object.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoCliente(ByVal ReportName As String)

        ' Holds the Filtro text rewritten as the body of a Crystal string literal for the
        ' res_filtroimp formula.
        Dim ParametrosFicha As String = String.Empty
        ' The viewer form is created up front, so the single Dispose after the Try covers both the
        ' preview and the non-preview paths.
        Dim FrmIpr As New ImpRel
        Dim RepIpr As New ReportDocument
        Main.CarregarRelatorio(ReportName, RepIpr)

        ' When the report is Nothing, all report work is skipped and only the viewer form is
        ' disposed.
        If Not RepIpr Is Nothing Then
            Try
                ' The appended text starts with AND, so it only forms a valid formula when the
                ' report's own selection formula plus Condição end in an expression it can join.
                ' The added terms keep rows whose FlgTipEnt is 'E' and whose CodCliNte is neither
                ' null nor empty.
                With RepIpr
                    'Concatena com a condição passada pelo procedimento chamador para filtrar
                    'a seleção dos registos a imprimir, situação antiga, hoje já não é utilizada sempre igual a ""
                    'porque é implementada a optionstring que corta os registos NÃO pretendidos.
                    '!!! Cuidado ao colocar esta condição porque podem existir relatórios que utilizem outras tabelas
                    '!!! para cruzar a informação com a Cadap
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND ({Cadap.FlgTipEnt} = 'E') AND (Not IsNull({Cadap.CodCliNte})) AND ({Cadap.CodCliNte} <> '') "
                    ' Sort changes apply only to reports designed with at least two sort fields;
                    ' with fewer, the designed sort order is kept as it is.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Unless the chosen order is "Entidade", the second sort field is replaced
                        ' by field OrdImprimir.Campo of table OrdImprimir.Tabela; with "Entidade"
                        ' the designed second field stays.
                        If OrdImprimir.Campo <> "Entidade" Then .DataDefinition.SortFields(1).Field = RepIpr.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        ' The direction goes to the first sort field only when ordering on
                        ' CodCliNte, otherwise to the second. Example: Campo = "CodCliNte" also
                        ' puts that field into slot 1 but sets the direction of slot 0, while
                        ' Campo = "Entidade" keeps slot 1's field and sets its direction.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodCliNte", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    ParametrosFicha = Funções.FixString(Filtro)
                    ' Each carriage return becomes ' + Chr(10) + ', which closes the quoted
                    ' literal, adds a line-feed character and reopens it. Example: A, CRLF, B
                    ' becomes A' + Chr(10) + 'B, which the quotes added for res_filtroimp turn
                    ' into 'A' + Chr(10) + 'B'.
                    ParametrosFicha = Replace(ParametrosFicha, vbCr, "' + Chr(10) + '")
                    ' Line feeds are dropped after the CR step, so a CRLF pair yields one break
                    ' and a lone LF yields none.
                    ParametrosFicha = Replace(ParametrosFicha, vbLf, "")

                    ' Every formula field is matched by name, and its text is set to a
                    ' single-quoted Crystal string literal. Fields with other names keep their
                    ' designed formulas, and a listed name the report lacks is simply never set.
                    For Each Variável As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RepIpr.DataDefinition.FormulaFields
                        If Variável.Name = "res_tit" Then
                            ' Title text; the same resource key is used for the preview window
                            ' caption below.
                            Variável.Text = "'" & Funções.LoadImpString("F0734") & "'"
                        ElseIf Variável.Name = "ExiRodEmp" Then
                            ' Company name, Descritivo and language pass through Funções.FixString
                            ' before quoting, while the LoadImpString results are quoted as
                            ' returned.
                            Variável.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Variável.Name = "res_filtro" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Variável.Name = "res_filtroimp" Then
                            ' ParametrosFicha already went through FixString before the line-break
                            ' rewrite, so it is quoted here without a second pass.
                            Variável.Text = "'" & ParametrosFicha & "'"
                        ElseIf Variável.Name = "res_texto" Then
                            ' res_texto, res_total1 and res_total2 end with a colon inside the
                            ' quotes.
                            Variável.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Variável.Name = "res_textoimp" Then
                            Variável.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Variável.Name = "idioma" Then
                            Variável.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Variável.Name = "moeda" Then
                            ' "Local" is sent only when MoedaLocal is set and differs from
                            ' MoedaGlobal. Example: MoedaLocal equal to MoedaGlobal gives
                            ' 'Global'.
                            Variável.Text = "'" & If(MoedaLocal <> ("") AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        ElseIf Variável.Name = "res_grupo" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0053") & "'"
                        ElseIf Variável.Name = "grupo1" Then
                            ' grupo1 carries the literal field name CodCliNte, the same field the
                            ' filter requires and the sort check tests for slot 0.
                            Variável.Text = "'" & "CodCliNte" & "'"
                        ElseIf Variável.Name = "res_data" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Variável.Name = "res_item" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf Variável.Name = "res_doccst" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Variável.Name = "res_ot" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Variável.Name = "res_objecto" Then
                            ' A Produto of "AWW" or "AWWE" selects a different resource key for
                            ' this heading; any other value uses the second key.
                            Variável.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Variável.Name = "res_cencusto" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Variável.Name = "res_rubrica" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Variável.Name = "res_quant" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Variável.Name = "res_valor" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Variável.Name = "res_total1" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Variável.Name = "res_total2" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Variável.Name = "res_ntk" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' Preview and print are separate checks. With both checked, the report is
                ' previewed first and printed after the viewer closes; with neither, it is only
                ' prepared and released.
                If ParaEcra.Checked Then
                    With FrmIpr
                        ' The viewer shows the same RepIpr that may be printed next, and
                        ' ShowDialog blocks until the user closes it.
                        .CRViewer.ReportSource = RepIpr
                        .Text = Funções.LoadString("F0734")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ' Printing receives the report with the filter, sort and formula changes made
                    ' above.
                    Main.ImprimirRelatório(RepIpr)
                End If
            Catch ex As Exception
                ' Any exception from filtering, sorting, formula setup, preview or printing is
                ' shown by its message in an ObsaRen.Erro form given the current Produto. It is
                ' then swallowed, so the cleanup below still runs.
                Dim FormErro As New ObsaRen.Erro With {.Produto = Produto} : FormErro.CodErro.Text = ex.Message : FormErro.ShowDialog() : FormErro.Dispose()
            End Try
        End If
        ' Reached after a Nothing report, after a normal run and after a caught error alike.
        FrmIpr.Dispose()
        ' Close and then Dispose release the loaded report; the Nothing test mirrors the guard
        ' above.
        If Not RepIpr Is Nothing Then RepIpr.Close() : RepIpr.Dispose()
    End Sub

    ''' <summary>
    ''' Lists Cadap rows that carry a CodDocCst, following the same load, filter, sort, formula and
    ''' output steps as the client listing.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoDocCusto(ByVal ReportName As String)
        Dim ParametrosFicha As String = String.Empty
        Dim FrmIpr As New ImpRel
        Dim RepIpr As New ReportDocument
        Main.CarregarRelatorio(ReportName, RepIpr)

        If Not RepIpr Is Nothing Then
            Try
                ' Only non-null and non-empty CodDocCst values are required; unlike the client
                ' listing, no FlgTipEnt condition is added. The leading AND has the same need for
                ' a joinable formula before it.
                With RepIpr
                    'Concatena com a condição passada pelo procedimento chamador para filtrar
                    'a seleção dos registos a imprimir, situação antiga, hoje já não é utilizada sempre igual a ""
                    'porque é implementada a optionstring que corta os registos NÃO pretendidos.
                    '!!! Cuidado ao colocar esta condição porque podem existir relatórios que utilizem outras tabelas
                    '!!! para cruzar a informação com a Cadap
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Cadap.CodDocCst})) AND ({Cadap.CodDocCst} <> '') "
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then .DataDefinition.SortFields(1).Field = RepIpr.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        ' Slot 0 receives the direction when ordering by CodDocCst; any other
                        ' Campo directs slot 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodDocCst", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    ParametrosFicha = Funções.FixString(Filtro)
                    ParametrosFicha = Replace(ParametrosFicha, vbCr, "' + Chr(10) + '")
                    ParametrosFicha = Replace(ParametrosFicha, vbLf, "")

                    For Each Variável As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RepIpr.DataDefinition.FormulaFields
                        If Variável.Name = "res_tit" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0735") & "'"
                        ElseIf Variável.Name = "ExiRodEmp" Then
                            Variável.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Variável.Name = "res_filtro" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Variável.Name = "res_filtroimp" Then
                            Variável.Text = "'" & ParametrosFicha & "'"
                        ElseIf Variável.Name = "res_texto" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Variável.Name = "res_textoimp" Then
                            Variável.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Variável.Name = "idioma" Then
                            Variável.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Variável.Name = "moeda" Then
                            Variável.Text = "'" & If(MoedaLocal <> ("") AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        ElseIf Variável.Name = "res_grupo" Then
                            ' Only res_tit, res_grupo and grupo1 take values that differ from the
                            ' client listing; every other formula gets the same text.
                            Variável.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ElseIf Variável.Name = "grupo1" Then
                            Variável.Text = "'" & "CodGastos" & "'"
                        ElseIf Variável.Name = "res_data" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Variável.Name = "res_item" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf Variável.Name = "res_doccst" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Variável.Name = "res_ot" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Variável.Name = "res_objecto" Then
                            Variável.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Variável.Name = "res_cencusto" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Variável.Name = "res_rubrica" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Variável.Name = "res_quant" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Variável.Name = "res_valor" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Variável.Name = "res_total1" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Variável.Name = "res_total2" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Variável.Name = "res_ntk" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcra.Checked Then
                    With FrmIpr
                        .CRViewer.ReportSource = RepIpr
                        ' Caption key matches the res_tit title key of this listing.
                        .Text = Funções.LoadString("F0735")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RepIpr)
                End If
            Catch ex As Exception
                ' Errors are reported exactly as in the client listing, and the cleanup that
                ' follows still runs.
                Dim FormErro As New ObsaRen.Erro With {.Produto = Produto} : FormErro.CodErro.Text = ex.Message : FormErro.ShowDialog() : FormErro.Dispose()
            End Try
        End If
        FrmIpr.Dispose()
        If Not RepIpr Is Nothing Then RepIpr.Close() : RepIpr.Dispose()
    End Sub

    ''' <summary>
    ''' Lists Cadap rows that carry a CodForNcd, following the same steps as the other two listings.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoFornecedor(ByVal ReportName As String)
        Dim ParametrosFicha As String = String.Empty
        Dim FrmIpr As New ImpRel
        Dim RepIpr As New ReportDocument
        Main.CarregarRelatorio(ReportName, RepIpr)

        If Not RepIpr Is Nothing Then
            Try
                ' Besides requiring a non-empty CodForNcd, the filter tests CodTipEnt = 'F' on
                ' Forneced_1. The report must therefore contain that table alias, or the formula
                ' fails and the error form appears.
                With RepIpr
                    'Concatena com a condição passada pelo procedimento chamador para filtrar
                    'a seleção dos registos a imprimir, situação antiga, hoje já não é utilizada sempre igual a ""
                    'porque é implementada a optionstring que corta os registos NÃO pretendidos.
                    '!!! Cuidado ao colocar esta condição porque podem existir relatórios que utilizem outras tabelas
                    '!!! para cruzar a informação com a Cadap
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Cadap.CodForNcd})) AND ({Cadap.CodForNcd} <> '') AND {Forneced_1.CodTipEnt} = 'F' "
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then .DataDefinition.SortFields(1).Field = RepIpr.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        ' Slot 0 receives the direction when ordering by CodForNcd; any other
                        ' Campo directs slot 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodForNcd", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    ParametrosFicha = Funções.FixString(Filtro)
                    ParametrosFicha = Replace(ParametrosFicha, vbCr, "' + Chr(10) + '")
                    ParametrosFicha = Replace(ParametrosFicha, vbLf, "")

                    For Each Variável As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RepIpr.DataDefinition.FormulaFields
                        If Variável.Name = "res_tit" Then
                            Variável.Text = "'" & Funções.LoadImpString("F3152") & "'"
                        ElseIf Variável.Name = "ExiRodEmp" Then
                            Variável.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Variável.Name = "res_filtro" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Variável.Name = "res_filtroimp" Then
                            Variável.Text = "'" & ParametrosFicha & "'"
                        ElseIf Variável.Name = "res_texto" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Variável.Name = "res_textoimp" Then
                            Variável.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Variável.Name = "idioma" Then
                            Variável.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Variável.Name = "moeda" Then
                            Variável.Text = "'" & If(MoedaLocal <> ("") AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        ElseIf Variável.Name = "res_grupo" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Variável.Name = "grupo1" Then
                            ' grupo1 carries CodForNcd, the same field the filter requires and the
                            ' sort check tests.
                            Variável.Text = "'" & "CodForNcd" & "'"
                        ElseIf Variável.Name = "res_data" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Variável.Name = "res_item" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf Variável.Name = "res_doccst" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Variável.Name = "res_ot" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Variável.Name = "res_objecto" Then
                            Variável.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Variável.Name = "res_cencusto" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Variável.Name = "res_rubrica" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Variável.Name = "res_quant" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Variável.Name = "res_valor" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Variável.Name = "res_total1" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Variável.Name = "res_total2" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Variável.Name = "res_ntk" Then
                            Variável.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcra.Checked Then
                    With FrmIpr
                        .CRViewer.ReportSource = RepIpr
                        ' Caption key matches the res_tit title key of this listing.
                        .Text = Funções.LoadString("F3152")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RepIpr)
                End If
            Catch ex As Exception
                Dim FormErro As New ObsaRen.Erro With {.Produto = Produto} : FormErro.CodErro.Text = ex.Message : FormErro.ShowDialog() : FormErro.Dispose()
            End Try
        End If
        FrmIpr.Dispose()
        ' The report is closed and disposed only when not Nothing, as in the other two listings.
        If Not RepIpr Is Nothing Then RepIpr.Close() : RepIpr.Dispose()
    End Sub

#End Region

End Class
