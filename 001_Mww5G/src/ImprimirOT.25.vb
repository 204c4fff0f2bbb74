' Builds and outputs the Crystal Reports document loaded as "OTRel7" from the options chosen on
' this form. ImprimirRelIntervenção loads the report definition, adds a record filter chosen by
' the scope options (OpUm, OpSel or OpTodos), and points the first sort field at the key held in
' OrdImprimir. It then writes localized captions, the company name, the language and a readable
' filter description into the report's formula fields as quoted Crystal string literals, and does
' the same for each named subreport. The finished document goes to the viewer form, the printer or
' both, according to ParaEcrã and ParaImpressora. Errors are shown in an ObsaRen.Erro dialog, and
' a loaded document is closed and disposed on every path.
Partial Public Class ImprimirOT
    Inherits Form

    ''' <summary>
    ''' Runs in a fixed order: load, filter and sort, fill the main report's formulas, fill the
    ''' subreports' formulas, then show and/or print. The filter, sort and captions must all be set
    ''' before output, because the viewer and the printer both receive this same document object.
    ''' The two caption loops each touch only their own FormulaFields collection, so their order
    ''' relative to each other does not matter.
    ''' </summary>
    Public Sub ImprimirRelIntervenção()
        ' Readable description of the active filter, later written into res_filtroimp. If none of
        ' the three scope options is checked it stays empty, and the report receives the literal
        ' '' for that formula.
        Dim FiltroImp As String = String.Empty
        ' Created before the report is loaded, so it exists to be disposed at the end on every
        ' path, including the one where the document turns out to be Nothing.
        Dim Ecra As New ImpRel
        Dim myReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim myOA As New ObsaRen.ObjectosParam
        Dim myot As New ObsaRen.OTParam

        ' The report name and the document are handed to CarregarRelatorio. The Nothing test that
        ' follows is what stops all further work when the document is Nothing after this call.
        CarregarRelatorio("OTRel7", myReportDocument) ' Carrega o RPT

        ' When the document is Nothing, the whole Try block is skipped. No filter, caption or
        ' output step runs, no error dialog appears, and only Ecra is disposed.
        If Not myReportDocument Is Nothing Then
            Try
                ' Set para ordenar
                With myReportDocument

                    ' Record selection and sorting both live on DataDefinition. This is the same
                    ' object the caption loop later reads its FormulaFields from.
                    With .DataDefinition

                        ' The three scope options are tested in order, so only the first checked
                        ' one applies. Each appends its own fragment to whatever selection formula
                        ' the RPT already carries, then sets the matching filter description.
                        If OpUm.Checked Then
                            ' Restricts the records to one CodOrdClb equal to OpUm.Tag. The value
                            ' goes through FixString and is wrapped in single quotes to form a
                            ' Crystal string comparison. Example: with Tag "123", the text
                            ' appended is AND {Calibra.CodOrdClb} = '123' followed by a space.
                            .RecordSelectionFormula = CStr(.RecordSelectionFormula) & "AND {Calibra.CodOrdClb} = '" & FixString(OpUm.Tag) & "' "
                            ' When the form's Tag is "Pedidos", the description reuses the full
                            ' Filtro text with line breaks converted. Otherwise it is a caption
                            ' followed by the single selected item's visible text.
                            If Me.Tag = "Pedidos" Then
                                FiltroImp = FixString(Filtro)
                                ' FiltroImp is later placed inside one single-quoted Crystal
                                ' literal, so each CR closes the literal, concatenates Chr(10) and
                                ' reopens it. Example: "A" & vbCrLf & "B" becomes A' + Chr(10) +
                                ' 'B. Once quoted at res_filtroimp it reads 'A' + Chr(10) + 'B',
                                ' which is a two-line string in the report.
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                ' LF is removed only after CR has been replaced, so a CRLF pair
                                ' yields exactly one Chr(10). A bare LF with no CR before it is
                                ' simply dropped, joining the text on either side of it.
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                            Else
                                ' The caption from LoadImpString and the FixString form of
                                ' OpUm.Text are joined by one space. Only the text part goes
                                ' through FixString.
                                FiltroImp = LoadImpString("F0060") & " " & FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' FiltroOTSeleccionadas supplies the fragment for the selected orders.
                            ' No separator is added here, so the fragment itself must fit onto the
                            ' end of the RPT's formula, as Condição must below.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas()
                            ' For the selected-orders mode, the description is just the option's
                            ' own caption, so the individual selected orders are not listed in
                            ' res_filtroimp.
                            FiltroImp = FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' Condição is appended unchanged. The description for this all-records
                            ' mode comes from Filtro, using the same line-break splicing as the
                            ' Pedidos case above.
                            .RecordSelectionFormula = .RecordSelectionFormula & Condição
                            FiltroImp = FixString(Filtro)
                            FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, vbLf, "")
                        End If

                        ' Only the first sort field defined in the RPT is retargeted. A report
                        ' with no sort fields keeps its built-in order and ignores OrdImprimir
                        ' entirely.
                        If .SortFields.Count >= 1 Then
                            ' Four Campo values are mapped to report formulas rather than to
                            ' database columns: DataProg to dataprog, Entidade to colentidade,
                            ' Interventor to interventor, and DscOrdClb to DscOT. Each formula is
                            ' found by exact name through LINQ, after Cast turns the non-generic
                            ' FormulaFields collection into a typed sequence.
                            If OrdImprimir.Campo = "DataProg" Then
                                Dim ff1 = (.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition)().Where(Function(X) X.Name = "dataprog").FirstOrDefault)
                                ' If no formula has that name, FirstOrDefault gives Nothing and
                                ' the sort field keeps its current target. The CType is needed
                                ' because SortField.Field is typed as FieldDefinition, the base
                                ' class of FormulaFieldDefinition.
                                If Not ff1 Is Nothing Then .SortFields.Item(0).Field = CType(ff1, CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            ElseIf OrdImprimir.Campo = "Entidade" Then
                                ' Same lookup pattern as DataProg. Only the formula name differs,
                                ' and a missing formula again leaves the sort target unchanged.
                                Dim ff1 = (.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition)().Where(Function(X) X.Name = "colentidade").FirstOrDefault)
                                If Not ff1 Is Nothing Then .SortFields.Item(0).Field = CType(ff1, CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            ElseIf OrdImprimir.Campo = "Interventor" Then
                                Dim ff1 = (.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition)().Where(Function(X) X.Name = "interventor").FirstOrDefault)
                                If Not ff1 Is Nothing Then .SortFields.Item(0).Field = CType(ff1, CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                                Dim ff1 = (.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition)().Where(Function(X) X.Name = "DscOT").FirstOrDefault)
                                If Not ff1 Is Nothing Then .SortFields.Item(0).Field = CType(ff1, CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            Else
                                ' Any other Campo is read as a column of the table named by
                                ' OrdImprimir.Tabela. Unlike the four formula cases there is no
                                ' Nothing check here, so a table or column that the report lacks
                                ' surfaces in the Catch below if the lookup fails.
                                .SortFields.Item(0).Field = CType(myReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            End If
                            ' The direction from OrdImprimir.Ordem is applied in every case, even
                            ' when a formula lookup found nothing. The report's original sort
                            ' target can therefore still have its direction changed.
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If

                    End With

                    ' The code labels for res_coduser1 and res_coduser2 come from this
                    ' ObjectosParam, and those for res_otuser1 and res_otuser2 come from the
                    ' OTParam read next. Both are read once, before the formula loop.
                    myOA = Propriedades.ObjectosParam

                    myot = Propriedades.OTParam

                    'Pass the value of the formula / variable to Crystal
                    For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In myReportDocument.DataDefinition.FormulaFields
                        ' Each formula field of the main report is compared by exact name against
                        ' the chain below, and the first matching branch writes its text. A field
                        ' whose name matches no branch keeps the formula stored in the RPT. Every
                        ' value written is a single-quoted Crystal string literal, so the formula
                        ' evaluates to that caption.
                        If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tit" Then
                            ' The title joins two captions with ": ". The viewer window title at
                            ' the end is built from the same two keys, but through LoadString.
                            formulafield.Text = "'" & LoadImpString("F1821") & ": " & LoadImpString("F1866") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "ExiRodEmp" Then
                            ' NomeEmpresa goes through FixString before quoting, as do Descritivo,
                            ' Idioma and the OTParam/ObjectosParam labels. The captions from
                            ' LoadImpString are quoted directly.
                            formulafield.Text = "'" & FixString(NomeEmpresa) & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtro" Then
                            formulafield.Text = "'" & LoadImpString("F0085") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtroimp" Then
                            ' FiltroImp already had FixString and the Chr(10) splicing applied
                            ' when it was built above, so it is inserted here unchanged.
                            formulafield.Text = "'" & FiltroImp & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_texto" Then
                            formulafield.Text = "'" & LoadImpString("F0083") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_textoimp" Then
                            formulafield.Text = "'" & FixString(Descritivo) & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                            ' The language value is converted with CStr and passed as text. The
                            ' TipObj and tarefas subreports receive the same value in their own
                            ' idioma formulas further down, because setting it here does not reach
                            ' a subreport's formulas.
                            formulafield.Text = "'" & FixString(CStr(Propriedades.Idioma)) & "'"
                            'Tipologias e estados
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tipotrabalho" Then
                            ' Captions that the report places in front of a value end with a colon
                            ' inside the literal. Status names, headings and column captions are
                            ' written without one.
                            formulafield.Text = "'" & LoadImpString("F0276") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_estado" Then
                            formulafield.Text = "'" & LoadImpString("F0095") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_programada" Then
                            formulafield.Text = "'" & LoadImpString("F0417") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_emcurso" Then
                            formulafield.Text = "'" & LoadImpString("F0418") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_executada" Then
                            formulafield.Text = "'" & LoadImpString("F4019") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_aprovada" Then
                            formulafield.Text = "'" & LoadImpString("F4020") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_terminada" Then
                            formulafield.Text = "'" & LoadImpString("F0419") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_naorealizada" Then
                            formulafield.Text = "'" & LoadImpString("F2349") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_encerrada" Then
                            formulafield.Text = "'" & LoadImpString("F2943") & "'"
                            '----------------
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_otuser1" Then
                            ' Uses the configured label for the first OT user field when it is
                            ' non-empty, otherwise the F1768 caption followed by " 01:". Example:
                            ' a CodOT01 of "Zona" gives 'Zona:', while an empty CodOT01 gives that
                            ' caption plus ' 01:'.
                            formulafield.Text = "'" & If(myot.CodOT01 <> "", FixString(myot.CodOT01) & ":", LoadImpString("F1768") & " 01:") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_otuser2" Then
                            ' Same rule as res_otuser1, using CodOT02 and the suffix " 02:".
                            formulafield.Text = "'" & If(myot.CodOT02 <> "", FixString(myot.CodOT02) & ":", LoadImpString("F1768") & " 02:") & "'"
                            'Graus de urgência
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_grauurg" Then
                            ' This is the heading for the urgency block; the four level names that
                            ' follow come from OTParam rather than from LoadImpString.
                            formulafield.Text = "'" & LoadImpString("F0928") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_emerg" Then
                            ' The four urgency labels are taken from OTParam through FixString, one
                            ' per formula, in the order 01 to 04.
                            formulafield.Text = "'" & FixString(myot.GrauUrgencia01) & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_urg" Then
                            formulafield.Text = "'" & FixString(myot.GrauUrgencia02) & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_normal" Then
                            formulafield.Text = "'" & FixString(myot.GrauUrgencia03) & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_conv" Then
                            formulafield.Text = "'" & FixString(myot.GrauUrgencia04) & "'"
                            '-------------
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_entidade" Then
                            formulafield.Text = "'" & LoadImpString("F0105") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_objecto" Then
                            ' A Produto of "AWW" or "AWWE" selects a different caption key for the
                            ' object label; every other product value uses the second key. Or
                            ' evaluates both comparisons, which only costs a second string compare
                            ' here.
                            formulafield.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_sistema" Then
                            formulafield.Text = "'" & LoadImpString("F0528") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cencusto" Then
                            formulafield.Text = "'" & LoadImpString("F0141") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cliente" Then
                            formulafield.Text = "'" & LoadImpString("F0053") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_morada" Then
                            formulafield.Text = "'" & LoadImpString("F0264") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_codpst" Then
                            formulafield.Text = "'" & LoadImpString("F0265") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_coduser1" Then
                            ' Same fallback rule as res_otuser1, but the label comes from
                            ' ObjectosParam.CodObjecto01. An empty code gives the F1768 caption
                            ' plus " 01:".
                            formulafield.Text = "'" & If(myOA.CodObjecto01 <> "", FixString(myOA.CodObjecto01) & ":", LoadImpString("F1768") & " 01:") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_coduser2" Then
                            ' Second object user field; the same fallback applies with the suffix
                            ' " 02:".
                            formulafield.Text = "'" & If(myOA.CodObjecto02 <> "", FixString(myOA.CodObjecto02) & ":", LoadImpString("F1768") & " 02:") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_operador" Then
                            ' The operator caption follows the same Produto switch as res_objecto,
                            ' with its own pair of keys.
                            formulafield.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300")) & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_telefone" Then
                            formulafield.Text = "'" & LoadImpString("F0261") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_telemovel" Then
                            formulafield.Text = "'" & LoadImpString("F0274") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_email" Then
                            formulafield.Text = "'" & LoadImpString("F0263") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_nif" Then
                            formulafield.Text = "'" & LoadImpString("F0260") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dadosop" Then
                            formulafield.Text = "'" & LoadImpString("F0700") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ultregisto" Then
                            formulafield.Text = "'" & LoadImpString("F0701") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_calcreg" Then
                            formulafield.Text = "'" & LoadImpString("F0702") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_inactivo" Then
                            formulafield.Text = "'" & LoadImpString("F0703") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_desde" Then
                            formulafield.Text = "'" & LoadImpString("F0699") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_carac" Then
                            formulafield.Text = "'" & LoadImpString("F0623") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tipoobjecto" Then
                            formulafield.Text = "'" & LoadImpString("F0551") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_trabalho" Then
                            formulafield.Text = "'" & LoadImpString("F0931") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_fmp" Then
                            formulafield.Text = "'" & LoadImpString("F0671") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_funcao" Then
                            formulafield.Text = "'" & LoadImpString("F0273") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_forncd" Then
                            formulafield.Text = "'" & LoadImpString("F0013") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_responsavel" Then
                            formulafield.Text = "'" & LoadImpString("F0908") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_prevtdm" Then
                            formulafield.Text = "'" & LoadImpString("F0277") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_periodo" Then
                            formulafield.Text = "'" & LoadImpString("F0278") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "dias" Then
                            ' The period-unit formulas dias, semanas and meses carry no res_
                            ' prefix, but they are filled the same way, with plain captions and no
                            ' colon.
                            formulafield.Text = "'" & LoadImpString("F0280") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "semanas" Then
                            formulafield.Text = "'" & LoadImpString("F0281") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "meses" Then
                            formulafield.Text = "'" & LoadImpString("F0282") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_profmp" Then
                            formulafield.Text = "'" & LoadImpString("F0283") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                            formulafield.Text = "'" & LoadImpString("F0104") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "registo" Then
                            formulafield.Text = "'" & LoadImpString("F0112") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dultima" Then
                            formulafield.Text = "'" & LoadImpString("F0932") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dprog" Then
                            ' res_dprog reuses the key of res_programada and adds a colon, so the
                            ' status name and the date label read the same.
                            formulafield.Text = "'" & LoadImpString("F0417") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dinicio" Then
                            formulafield.Text = "'" & LoadImpString("F0123") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dfim" Then
                            formulafield.Text = "'" & LoadImpString("F0124") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dlimite" Then
                            formulafield.Text = "'" & LoadImpString("F0986") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_denc" Then
                            formulafield.Text = "'" & LoadImpString("F3172") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tde" Then
                            formulafield.Text = "'" & LoadImpString("F0933") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_pdi" Then
                            formulafield.Text = "'" & LoadImpString("F0934") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tdm" Then
                            formulafield.Text = "'" & LoadImpString("F0296") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tdr" Then
                            formulafield.Text = "'" & LoadImpString("F0935") & ":'"
                            'Pedidos
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_pedido" Then
                            formulafield.Text = "'" & LoadImpString("F0925") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_nped" Then
                            formulafield.Text = "'" & LoadImpString("F0926") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dataped" Then
                            ' res_dataped shares its key with res_data, and res_clienteped shares
                            ' its key with res_cliente; only res_clienteped adds the colon.
                            formulafield.Text = "'" & LoadImpString("F0104") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_viaped" Then
                            formulafield.Text = "'" & LoadImpString("F0927") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_grauurgencia" Then
                            ' Same key and colon as res_grauurg above. The two formula names are
                            ' handled by separate branches and each gets its own text.
                            formulafield.Text = "'" & LoadImpString("F0928") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_solicitanteped" Then
                            formulafield.Text = "'" & LoadImpString("F0929") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_funcionario" Then
                            formulafield.Text = "'" & LoadImpString("F0122") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_clienteped" Then
                            formulafield.Text = "'" & LoadImpString("F0053") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_contacto" Then
                            formulafield.Text = "'" & LoadImpString("F0272") & ":'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_descricao" Then
                            formulafield.Text = "'" & LoadImpString("F0137") & ":'"
                            'REs das UstValorDefeito
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_upt01" Then
                            ' The four res_upt captions are plain headings without colons, each
                            ' with its own key.
                            formulafield.Text = "'" & LoadImpString("F1651") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_upt02" Then
                            formulafield.Text = "'" & LoadImpString("F1652") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_upt03" Then
                            formulafield.Text = "'" & LoadImpString("F1653") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_upt04" Then
                            formulafield.Text = "'" & LoadImpString("F1667") & "'"
                            'REs das VistasOperador
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_vpt01" Then
                            ' res_vpt01, 02, 03 and 05 reuse the keys of res_sistema,
                            ' res_contacto, res_telefone and res_email, without the trailing
                            ' colon. res_vpt04 uses a key not used by any other branch in this
                            ' loop.
                            formulafield.Text = "'" & LoadImpString("F0528") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_vpt02" Then
                            formulafield.Text = "'" & LoadImpString("F0272") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_vpt03" Then
                            formulafield.Text = "'" & LoadImpString("F0261") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_vpt04" Then
                            formulafield.Text = "'" & LoadImpString("F0262") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_vpt05" Then
                            formulafield.Text = "'" & LoadImpString("F0263") & "'"
                            'Tarefas planeadas e realizadas
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tarefasp" Then
                            formulafield.Text = "'" & LoadImpString("F0936") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tarefasr" Then
                            formulafield.Text = "'" & LoadImpString("F0937") & "'"
                        ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ntk" Then
                            ' res_ntk is the last name checked. Any formula listed nowhere in this
                            ' chain is left exactly as the RPT defines it.
                            formulafield.Text = "'" & LoadImpString("F0020") & "'"
                        End If
                    Next

                    'Pass the value of the formula / variable to Crystal Subreports
                    For Each SubReport As CrystalDecisions.CrystalReports.Engine.ReportDocument In myReportDocument.Subreports

                        'TipObj
                        If SubReport.Name = "TipObj" Then
                            ' Subreports are handled by exact name, and a subreport with any other
                            ' name is left untouched. TipObj only needs the language, which is set
                            ' exactly as in the main report.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                                    formulafield.Text = "'" & FixString(CStr(Propriedades.Idioma)) & "'"
                                End If
                            Next
                            '------
                            'Pedidos de Trabalho
                        ElseIf SubReport.Name = "Pedidos" Then
                            ' The Pedidos subreport sets res_nped, res_dataped and
                            ' res_solicitanteped again, with the same keys and colons as the main
                            ' report. Those main-report assignments do not reach the formulas this
                            ' subreport holds in its own DataDefinition.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_pedext" Then
                                    formulafield.Text = "'" & LoadImpString("F1665") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_nped" Then
                                    formulafield.Text = "'" & LoadImpString("F0926") & ":'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dataped" Then
                                    formulafield.Text = "'" & LoadImpString("F0104") & ":'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tituloped" Then
                                    formulafield.Text = "'" & LoadImpString("F1663") & ":'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_solicitanteped" Then
                                    formulafield.Text = "'" & LoadImpString("F0929") & ":'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dscped" Then
                                    formulafield.Text = "'" & LoadImpString("F0967") & ":'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "aprovado" Then
                                    ' The approval states are written without colons, as are the
                                    ' status captions in the main report.
                                    formulafield.Text = "'" & LoadImpString("F2467") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "rejeitado" Then
                                    formulafield.Text = "'" & LoadImpString("F2468") & "'"
                                End If
                            Next
                            '-------
                            'Tarefas Repetição
                        ElseIf SubReport.Name = "tarefas" Then
                            ' The tarefas subreport gets the language plus its captions. res_num
                            ' reuses the key of res_nped without the colon, res_result reuses the
                            ' key of res_estado, and res_naorealz reuses the key of
                            ' res_naorealizada.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                                    formulafield.Text = "'" & FixString(CStr(Propriedades.Idioma)) & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_prep" Then
                                    formulafield.Text = "'" & LoadImpString("F2529") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_prev" Then
                                    formulafield.Text = "'" & LoadImpString("F4460") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_manut" Then
                                    formulafield.Text = "'" & LoadImpString("F4461") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_final" Then
                                    formulafield.Text = "'" & LoadImpString("F4462") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_num" Then
                                    formulafield.Text = "'" & LoadImpString("F0926") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tarefa" Then
                                    formulafield.Text = "'" & LoadImpString("F0284") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_result" Then
                                    formulafield.Text = "'" & LoadImpString("F0095") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_realz" Then
                                    formulafield.Text = "'" & LoadImpString("F2539") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_naorealz" Then
                                    formulafield.Text = "'" & LoadImpString("F2349") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_nok" Then
                                    formulafield.Text = "'" & LoadImpString("F4438") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ok" Then
                                    formulafield.Text = "'" & LoadImpString("F0075") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_sembiblio" Then
                                    formulafield.Text = "'" & LoadImpString("F2538") & "'"
                                    'formulafields do subreport da Mão de obra Planeado
                                End If
                            Next
                        ElseIf SubReport.Name = "MaoObraPlan" Then
                            ' The planned-labour subreport. res_rubrica, res_hh and res_total use
                            ' the same keys as in the realized-labour subreport, and only
                            ' res_total keeps a colon. res_titulo is what tells the two apart.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_titulo" Then
                                    formulafield.Text = "'" & LoadImpString("F0938") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_origem" Then
                                    formulafield.Text = "'" & LoadImpString("F0978") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_funcao" Then
                                    formulafield.Text = "'" & LoadImpString("F0273") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                                    formulafield.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_hh" Then
                                    formulafield.Text = "'" & LoadImpString("F0286") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total" Then
                                    formulafield.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                            'formulafields do subreport da Mão de obra realizada
                        ElseIf SubReport.Name = "MaoObraRealiz" Then
                            ' The realized-labour subreport replaces res_origem and res_funcao
                            ' with date, start, end, worker and cost-document columns. Its
                            ' res_data here has no colon, unlike the main report's res_data.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_titulo" Then
                                    formulafield.Text = "'" & LoadImpString("F0939") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                                    formulafield.Text = "'" & LoadImpString("F0104") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ini" Then
                                    formulafield.Text = "'" & LoadImpString("F0123") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_fim" Then
                                    formulafield.Text = "'" & LoadImpString("F0124") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_func" Then
                                    formulafield.Text = "'" & LoadImpString("F0122") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_doccusto" Then
                                    formulafield.Text = "'" & LoadImpString("F0069") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                                    formulafield.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_hh" Then
                                    formulafield.Text = "'" & LoadImpString("F0286") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total" Then
                                    formulafield.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                            'formulafields do subreport dos Materiais Planeados
                        ElseIf SubReport.Name = "MateriaisPlan" Then
                            ' The planned-materials subreport. res_rubrica uses the same key in
                            ' every cost subreport handled here, so changing that caption means
                            ' changing all six branches.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_titulo" Then
                                    formulafield.Text = "'" & LoadImpString("F0940") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_origem" Then
                                    formulafield.Text = "'" & LoadImpString("F0978") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_artigo" Then
                                    formulafield.Text = "'" & LoadImpString("F0045") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                                    formulafield.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_quant" Then
                                    formulafield.Text = "'" & LoadImpString("F0117") & "'"
                                End If
                            Next
                            'formulafields do subreport dos Materiais Realizados
                        ElseIf SubReport.Name = "MateriaisRealiz" Then
                            ' The realized-materials subreport mirrors the planned one, but drops
                            ' res_origem and adds date and cost-document columns. The res_artigo
                            ' and res_quant keys are the same as in the planned version.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_titulo" Then
                                    formulafield.Text = "'" & LoadImpString("F0941") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                                    formulafield.Text = "'" & LoadImpString("F0104") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_artigo" Then
                                    formulafield.Text = "'" & LoadImpString("F0045") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_doccusto" Then
                                    formulafield.Text = "'" & LoadImpString("F0069") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                                    formulafield.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_quant" Then
                                    formulafield.Text = "'" & LoadImpString("F0117") & "'"
                                End If
                            Next
                            'formulafields do subreport das Despesas planeadas
                        ElseIf SubReport.Name = "OutrosPlan" Then
                            ' The planned-expenses subreport. res_forncd reuses the main report's
                            ' supplier key, here without a colon.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_titulo" Then
                                    formulafield.Text = "'" & LoadImpString("F0942") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_origem" Then
                                    formulafield.Text = "'" & LoadImpString("F0978") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cod" Then
                                    formulafield.Text = "'" & LoadImpString("F0181") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_forncd" Then
                                    formulafield.Text = "'" & LoadImpString("F0013") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dsc" Then
                                    formulafield.Text = "'" & LoadImpString("F0137") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                                    formulafield.Text = "'" & LoadImpString("F0054") & "'"
                                End If
                            Next
                            'formulafields do subreport das Despesas realizadas
                        ElseIf SubReport.Name = "OutrosRealiz" Then
                            ' The realized-expenses subreport, again separated from the planned
                            ' one only by res_titulo and by its date and cost-document columns.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_titulo" Then
                                    formulafield.Text = "'" & LoadImpString("F0943") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                                    formulafield.Text = "'" & LoadImpString("F0104") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dsc" Then
                                    formulafield.Text = "'" & LoadImpString("F0137") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_doccusto" Then
                                    formulafield.Text = "'" & LoadImpString("F0069") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rubrica" Then
                                    formulafield.Text = "'" & LoadImpString("F0054") & "'"
                                End If
                            Next
                            'formulafields do subreport das Leituras em Curso
                        ElseIf SubReport.Name = "leituras" Then
                            ' The leituras subreport. Its res_data uses F0984 rather than F0104,
                            ' the key every other res_data uses, while res_reg and res_func reuse
                            ' the main report's registo and res_funcionario keys.
                            For Each formulafield As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                                If CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_leituras" Then
                                    formulafield.Text = "'" & LoadImpString("F2410") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_param" Then
                                    formulafield.Text = "'" & LoadImpString("F1234") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_min" Then
                                    formulafield.Text = "'" & LoadImpString("F2406") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_max" Then
                                    formulafield.Text = "'" & LoadImpString("F2407") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                                    formulafield.Text = "'" & LoadImpString("F0984") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_reg" Then
                                    formulafield.Text = "'" & LoadImpString("F0112") & "'"
                                ElseIf CType(formulafield, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_func" Then
                                    formulafield.Text = "'" & LoadImpString("F0122") & "'"
                                End If
                            Next
                        End If

                    Next

                End With

                ' Screen and printer are separate checks, so both can run, screen first.
                ' ShowDialog blocks until the viewer closes, so printing starts only afterwards,
                ' and the Finally cannot close the document while it is on screen.
                If ParaEcrã.Checked Then
                    With Ecra
                        .CRViewer.ReportSource = myReportDocument
                        ' The window title uses the same two keys as res_tit, but looks them up
                        ' with LoadString instead of LoadImpString.
                        .Text = LoadString("F1821") & ": " & LoadString("F1866")
                        .ShowDialog()
                    End With
                End If


                If ParaImpressora.Checked Then
                    ' ImprimirRelatório receives the same document, with the filter, sort and
                    ' every caption already applied. If neither output option is checked, the
                    ' method builds the report and then discards it.
                    ImprimirRelatório(myReportDocument)
                End If

            Catch localException As Exception
                ' Any exception from the filter, sort, caption or output steps lands here. Its
                ' message is shown in an ObsaRen.Erro dialog tagged with Produto. Steps after the
                ' failing one, such as printing after a viewer error, do not run.
                Dim Erro As New ObsaRen.Erro With {.Produto = Produto}
                Erro.CodErro.Text = localException.Message
                Erro.ShowDialog()
            Finally
                ' Runs on both the success path and the error path, closing and then disposing the
                ' document only after any viewer dialog has returned and printing has been
                ' requested.
                If myReportDocument IsNot Nothing Then myReportDocument.Close() : myReportDocument.Dispose()
            End Try
        End If
        ' Runs after the Try whether or not the viewer was shown, and also when the document was
        ' Nothing and nothing else ran.
        Ecra.Dispose()
    End Sub

End Class
