' Builds and outputs three variants of the RegSM2 Crystal Reports listing, each keeping only rows
' that have a non-empty key and grouping by that key. Each method passes a new ReportDocument to
' CarregarRelatorio and appends a clause to its selection formula after Condição. It then adjusts
' the sort fields from OrdImprimir and fills the label formula fields with localized text, the
' filter (Filtro) and the description (Descritivo). The report is shown in an ImpRel viewer and/or
' passed to ImprimirRelatório, depending on ParaEcra and ParaImpressora. Once a report is loaded,
' errors go to an ObsaRen.Erro dialog, and Finally releases the report and viewer.
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists records with a non-empty CodArtigo, grouped by that code. The other two methods follow
    ''' the same steps and differ only in the selection clause, the grouping values and a few label
    ''' keys.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoArtigo()
        Dim relttexto As String = String.Empty
        ' The viewer is created even when only printing, so the Finally block has something to
        ' dispose on every path through the Try.
        Dim telalist As New ImpRel
        Dim CReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' CarregarRelatorio receives the freshly created document. The check below continues only
        ' if CReport still refers to a document afterwards; otherwise nothing is shown, printed or
        ' disposed here.
        Call CarregarRelatorio("RegSM2", CReport)
        If Not CReport Is Nothing Then
            Try
                With CReport
                    ' The clause is appended to the formula the loaded report already holds,
                    ' followed by Condição. It starts directly with AND, so Condição must end in a
                    ' way that lets AND follow for the combined formula to parse. Both IsNull and
                    ' the empty-string test are needed, because a null code and a blank code are
                    ' different values.
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodArtigo})) AND ({Cadap.CodArtigo} <> '') "

                    ' Indexes 0 and 1 are both used below, so the sort changes are skipped when
                    ' the report defines fewer than two sort fields, and the report keeps its
                    ' stored order.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' For "Entidade", SortFields(1) keeps the field stored in the report. Any
                        ' other choice replaces it with OrdImprimir.Tabela/Campo, and a table or
                        ' field name the report lacks throws, which ends in the error dialog.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = CReport.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The direction goes to index 0 when the chosen field is the grouping
                        ' code, otherwise to index 1. Example: Campo = "CodArtigo" sets
                        ' SortFields(1) to CodArtigo and applies Ordem to SortFields(0). Campo =
                        ' "Entidade" leaves the field of SortFields(1) alone but applies Ordem to
                        ' it.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodArtigo", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    'TRATAMENTO DO FILTRO
                    relttexto = (Funções.FixString(Filtro))
                    ' Each carriage return becomes text that closes the Crystal string literal,
                    ' adds a Chr(10) line break and reopens the literal, because the value is
                    ' later placed between single quotes. Example: "A", CR, LF, "B" becomes A' +
                    ' Chr(10) + 'B, so res_filtroimp reads 'A' + Chr(10) + 'B'.
                    relttexto = Replace(relttexto, Chr(13), "' + Chr(10) + '")
                    ' This runs after the CR replacement, so the LF of each CRLF pair is dropped
                    ' rather than doubled. A lone LF is removed too and gives no line break. The
                    ' inserted text "Chr(10)" is letters, not the character itself, so it survives
                    ' this step.
                    relttexto = Replace(relttexto, Chr(10), "")
                    'ATRIBUIR VALOR ÀS VARIÁVEIS
                    For Each c As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tit" Then
                            ' LoadImpString supplies the printed label for each key. The same
                            ' title key, F2028, is used with LoadString for the viewer caption
                            ' further down.
                            c.Text = "'" & Funções.LoadImpString("F2028") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "ExiRodEmp" Then
                            c.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtro" Then
                            c.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtroimp" Then
                            c.Text = "'" & relttexto & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_texto" Then
                            c.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_textoimp" Then
                            c.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                            c.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_grupo" Then
                            c.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "grupo1" Then
                            ' A constant literal rather than a resource: the report formula
                            ' receives the grouping field name as text.
                            c.Text = "'CodArtigo'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                            c.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_func" Then
                            c.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_item" Then
                            c.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_doccst" Then
                            c.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ot" Then
                            c.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_objecto" Then
                            ' This is the only label whose key depends on the product. AWW and
                            ' AWWE get F0617; every other value of Principal.Produto gets F0051.
                            c.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cencusto" Then
                            c.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                            c.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_quant" Then
                            c.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_und" Then
                            c.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_valor" Then
                            c.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total1" Then
                            c.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total2" Then
                            c.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ntk" Then
                            c.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With
                ' Screen and printer are independent choices. If both are checked, the modal
                ' viewer runs first and printing starts only after it is closed. If neither is
                ' checked, the report is built but never output.
                If ParaEcra.Checked Then
                    With telalist
                        .CRViewer.ReportSource = CReport
                        .Text = Funções.LoadString("F2028")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(CReport)
            Catch ex As Exception
                ' Any exception from the formula edits, sorting, viewing or printing is shown by
                ' its message in the error form instead of propagating to the caller.
                Dim tela As New ObsaRen.Erro
                With tela
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' In a single-line If, both statements after the colon belong to the condition, so
                ' Close and Dispose run only for a non-null report. Finally runs after ShowDialog
                ' has returned, so the viewer is no longer using the document when it is released.
                If CReport IsNot Nothing Then CReport.Close() : CReport.Dispose()
                ' The viewer is disposed on every path through the Try, whether or not it was
                ' shown.
                telalist.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the CodArtigo listing, restricted to rows with a non-empty CodDocCst. The
    ''' grouping label key F0041, grupo1 'CodGastos' and title key F2026 differ.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoDocCusto()
        Dim relttexto As String = String.Empty
        Dim telalist As New ImpRel
        Dim CReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call CarregarRelatorio("RegSM2", CReport)
        If Not CReport Is Nothing Then
            Try
                With CReport
                    ' The same null-and-blank pair as the other listings, here on CodDocCst, so
                    ' rows without a cost document code are excluded.
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodDocCst})) AND ({Cadap.CodDocCst} <> '') "

                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = CReport.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The grouping code here is CodDocCst, so choosing it as the sort field
                        ' sends Ordem to SortFields(0); every other choice orders SortFields(1).
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodDocCst", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    'TRATAMENTO DO FILTRO
                    relttexto = (Funções.FixString(Filtro))
                    ' Same line-break conversion as in the CodArtigo listing; it is needed because
                    ' relttexto is wrapped in single quotes for res_filtroimp.
                    relttexto = Replace(relttexto, Chr(13), "' + Chr(10) + '")
                    relttexto = Replace(relttexto, Chr(10), "")
                    'ATRIBUIR VALOR ÀS VARIÁVEIS
                    For Each c As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tit" Then
                            c.Text = "'" & Funções.LoadImpString("F2026") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "ExiRodEmp" Then
                            c.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtro" Then
                            c.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtroimp" Then
                            c.Text = "'" & relttexto & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_texto" Then
                            c.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_textoimp" Then
                            c.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                            c.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_grupo" Then
                            c.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "grupo1" Then
                            ' The grouping name passed to the report is 'CodGastos', while the
                            ' selection clause and the sort test use CodDocCst.
                            c.Text = "'CodGastos'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                            c.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_func" Then
                            c.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_item" Then
                            c.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_doccst" Then
                            c.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ot" Then
                            c.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_objecto" Then
                            c.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cencusto" Then
                            c.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                            c.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_quant" Then
                            c.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_und" Then
                            c.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_valor" Then
                            c.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total1" Then
                            c.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total2" Then
                            c.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ntk" Then
                            c.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With
                If ParaEcra.Checked Then
                    With telalist
                        .CRViewer.ReportSource = CReport
                        ' The caption uses LoadString with the same key, F2026, that res_tit uses
                        ' with LoadImpString.
                        .Text = Funções.LoadString("F2026")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(CReport)
            Catch ex As Exception
                Dim tela As New ObsaRen.Erro
                With tela
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Same release order as in the other listings: Close, then Dispose, only when the
                ' report exists, after any viewer dialog has closed.
                If CReport IsNot Nothing Then CReport.Close() : CReport.Dispose()
                telalist.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same steps, grouping by an entity whose code is read from a different column depending on
    ''' FlgTipEnt.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoEntidade()
        Dim relttexto As String = String.Empty
        Dim telalist As New ImpRel
        Dim CReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call CarregarRelatorio("RegSM2", CReport)
        If Not CReport Is Nothing Then
            Try
                With CReport
                    ' A row is kept only when its type flag has a matching non-empty code: 'I'
                    ' needs CodCenCst, 'E' needs CodCliNte. Example: FlgTipEnt = 'E' with
                    ' CodCliNte blank is excluded even if CodCenCst is filled. Any other flag
                    ' value is excluded.
                    .RecordSelectionFormula &= Condição & "AND (({Cadap.FlgTipEnt} = 'I' AND (Not IsNull({Cadap.CodCenCst}) AND {Cadap.CodCenCst} <> '')) OR ({Cadap.FlgTipEnt} = 'E' AND (Not IsNull({Cadap.CodCliNte}) AND {Cadap.CodCliNte} <> ''))) "

                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = CReport.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' "Entidade" is the grouping here, so only that choice sends Ordem to
                        ' SortFields(0), while the field of SortFields(1) keeps its stored value.
                        ' Every other choice both replaces SortFields(1) and sets its direction.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "Entidade", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    'TRATAMENTO DO FILTRO
                    relttexto = (Funções.FixString(Filtro))
                    relttexto = Replace(relttexto, Chr(13), "' + Chr(10) + '")
                    relttexto = Replace(relttexto, Chr(10), "")
                    'ATRIBUIR VALOR ÀS VARIÁVEIS
                    For Each c As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tit" Then
                            c.Text = "'" & Funções.LoadImpString("F2032") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "ExiRodEmp" Then
                            c.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtro" Then
                            c.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtroimp" Then
                            c.Text = "'" & relttexto & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_texto" Then
                            c.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_textoimp" Then
                            c.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                            c.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_grupo" Then
                            ' In this listing res_grupo and res_cencusto share key F0105, and
                            ' res_item uses F0102 instead of the F0045 used by the other two
                            ' listings.
                            c.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "grupo1" Then
                            ' The grouping name is passed as text, matching the "Entidade" value
                            ' that OrdImprimir.Campo is tested against above.
                            c.Text = "'Entidade'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                            c.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_func" Then
                            c.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_item" Then
                            c.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_doccst" Then
                            c.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ot" Then
                            c.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_objecto" Then
                            c.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cencusto" Then
                            c.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                            c.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_quant" Then
                            c.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_und" Then
                            c.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_valor" Then
                            c.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total1" Then
                            c.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total2" Then
                            c.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf CType(c, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ntk" Then
                            c.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With
                If ParaEcra.Checked Then
                    With telalist
                        .CRViewer.ReportSource = CReport
                        ' The caption key F2032 matches res_tit, so the window title and the
                        ' printed title come from the same entry.
                        .Text = Funções.LoadString("F2032")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(CReport)
            Catch ex As Exception
                Dim tela As New ObsaRen.Erro
                With tela
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' As in the other listings, the report is released only after the viewer dialog
                ' has closed, or after the error dialog when an exception occurred.
                If CReport IsNot Nothing Then CReport.Close() : CReport.Dispose()
                telalist.Dispose()
            End Try
        End If
    End Sub
End Class
