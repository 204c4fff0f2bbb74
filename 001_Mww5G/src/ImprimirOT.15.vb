' Builds and outputs the work-order sheet report for the ImprimirOT form. ImprimirOTFicha loads
' the report definition and appends a record selection condition and a filter description, chosen
' by which of OpUm, OpSel and OpTodos is checked. It then points the first sort field at the
' column or formula named by OrdImprimir. Next it overwrites the text of named formula fields, in
' the main report and in each recognised subreport, with quoted literals: mostly captions from
' LoadImpString, plus values from the OTParam and ObjectosParam settings held in Propriedades.
' Finally it shows the report in a modal viewer, prints it, or both, according to ParaEcrã and
' ParaImpressora, and closes and disposes the document in a Finally block.
Imports System.Windows.Forms
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen.ObjectosParam
Imports ObsaRen.OTParam

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Imprimir OT Ficha"
    ''' <summary>
    ''' Reads form state that must already be set when it is called: the filter option buttons,
    ''' Filtro, Condição, Descritivo, OrdImprimir and the two output check boxes. Errors from the
    ''' loading call are raised outside the Try block and reach the caller. Errors after that are
    ''' shown in the ObsaRen.Erro dialog and the method returns normally.
    ''' </summary>
    Public Sub ImprimirOTFicha()
        ' auxstr carries the filter description from the filter step down to the res_filtroimp
        ' formula. It stays empty when none of the three filter options is checked, and the report
        ' then gets an empty quoted string.
        Dim auxstr As String = String.Empty
        ' The viewer form is created here but shown only when on-screen output is chosen.
        Dim rv As New Mww5G.ImpRel
        ' This one instance is passed to CarregarRelatorio, changed by everything below, and
        ' closed and disposed in the Finally block.
        Dim myReportDocument As New ReportDocument
        ' Obj and OT are replaced by the Propriedades settings before the formula loop reads them.
        Dim Obj As ObsaRen.ObjectosParam = New ObsaRen.ObjectosParam()
        Dim OT As ObsaRen.OTParam = New ObsaRen.OTParam()

        ' Loads the report definition under the key OTF into myReportDocument. The filters,
        ' sorting and formula texts below all change this loaded definition in memory.
        CarregarRelatorio("OTF", myReportDocument)

        ' Everything else runs only when a document reference is present after loading; otherwise
        ' the method ends without output.
        If Not (myReportDocument Is Nothing) Then
            Try
                With myReportDocument

                    ' DataDefinition holds the selection formula, the sort fields and the formula
                    ' fields that the following steps change.
                    With .DataDefinition
                        '-> Filtros
                        If OpUm.Checked Then
                            ' Single order: adds a condition that Calibra.CodOrdClb equals the
                            ' code kept in OpUm.Tag, after that code goes through FixString. The
                            ' text starts with AND, so it extends the selection formula already in
                            ' the loaded report. Example: a Tag of 123 appends AND
                            ' {Calibra.CodOrdClb} = '123'.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & FixString(OpUm.Tag) & "' "
                            ' When the form's Tag is "Pedidos", the description for a single order
                            ' is the general Filtro text, converted like the all-orders branch,
                            ' instead of the order caption.
                            If Me.Tag = "Pedidos" Then
                                auxstr = FixString(Filtro)
                                ' Makes line breaks fit inside a Crystal string literal. Each
                                ' carriage return becomes a closing quote, + Chr(10) +, and a
                                ' reopened quote. Once res_filtroimp wraps auxstr in single
                                ' quotes, the text A, CRLF, B becomes 'A' + Chr(10) + 'B', which
                                ' is a two-line string.
                                auxstr = Replace(auxstr, vbCr, "' + Chr(10) + '")
                                ' This runs after the carriage-return replacement, so a CRLF pair
                                ' yields a single Chr(10). A lone line feed is just removed, which
                                ' joins the two lines.
                                auxstr = Replace(auxstr, vbLf, "")
                            Else
                                ' The description is a LoadImpString caption, a space, and the
                                ' OpUm text after FixString.
                                auxstr = LoadImpString("F0060") + " " + FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' Selected orders: the condition returned by FiltroOTSeleccionadas is
                            ' appended as it is, and the description is the OpSel caption.
                            .RecordSelectionFormula += FiltroOTSeleccionadas()
                            auxstr = FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' All orders: appends the Condição string and describes the filter
                            ' with Filtro. Line breaks are converted into Chr(10) concatenations
                            ' the same way as in the Pedidos branch.
                            .RecordSelectionFormula += Condição
                            auxstr = FixString(Filtro)
                            auxstr = Replace(auxstr, vbCr, "' + Chr(10) + '")
                            auxstr = Replace(auxstr, vbLf, "")
                        End If

                        '-> Ordenar
                        If .SortFields.Count >= 1 Then
                            ' Only the first sort field is changed, and only when the report
                            ' defines at least one. Four Campo values map to formula fields of the
                            ' report. Any other value is looked up as a database column of the
                            ' table named by OrdImprimir.Tabela.
                            If OrdImprimir.Campo = "DataProg" Then
                                ' Finds the formula named dataprog. FirstOrDefault returns Nothing
                                ' when the report has no such formula, and the check below then
                                ' keeps the sort field as designed. Example: with Campo "DataProg"
                                ' and no dataprog formula, the report keeps its original first
                                ' sort.
                                Dim FD As FormulaFieldDefinition = (From X As FormulaFieldDefinition In .FormulaFields Where X.Name = "dataprog").FirstOrDefault
                                If FD IsNot Nothing Then
                                    .SortFields(0).Field = FD
                                End If
                            ElseIf OrdImprimir.Campo = "Entidade" Then
                                ' The Entidade choice sorts by the formula colentidade, which is
                                ' not the Campo value itself. Like the other formula branches, it
                                ' keeps the designed sort if that formula is missing.
                                Dim FD As FormulaFieldDefinition = (From X As FormulaFieldDefinition In .FormulaFields Where X.Name = "colentidade").FirstOrDefault
                                If FD IsNot Nothing Then
                                    .SortFields(0).Field = FD
                                End If
                            ElseIf OrdImprimir.Campo = "Interventor" Then
                                ' The Interventor choice sorts by the formula named interventor
                                ' and falls back the same way when it is absent.
                                Dim FD As FormulaFieldDefinition = (From X As FormulaFieldDefinition In .FormulaFields Where X.Name = "interventor").FirstOrDefault
                                If FD IsNot Nothing Then
                                    .SortFields(0).Field = FD
                                End If
                            ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                                ' The DscOrdClb choice maps to the formula DscOT rather than to a
                                ' database column of that name.
                                Dim FD As FormulaFieldDefinition = (From X As FormulaFieldDefinition In .FormulaFields Where X.Name = "DscOT").FirstOrDefault
                                If FD IsNot Nothing Then
                                    .SortFields(0).Field = FD
                                End If
                            Else
                                ' Direct column lookup through Database.Tables and Fields. This
                                ' branch has no Nothing check, so any failure of the lookup goes
                                ' to the Catch block below and appears in the error dialog.
                                .SortFields(0).Field = myReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            End If

                            ' The direction from OrdImprimir.Ordem is applied whichever field was
                            ' chosen, including when a missing formula left the original field in
                            ' place.
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    'Popular Formulas
                    Obj = Propriedades.ObjectosParam
                    ' Obj and OT are taken from Propriedades, replacing the instances created at
                    ' the top. The formula texts below read from them the user-defined code
                    ' labels, the urgency degrees and the calibration states.
                    OT = Propriedades.OTParam
                    ' Visits every formula field of the main report. A field whose name matches a
                    ' branch has its formula text replaced with a Crystal string literal. A field
                    ' with any other name keeps the formula designed in the report.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        With Formula
                            If .Name = "res_tit" Then
                                ' Each label is a quoted literal: a single quote, the text, a
                                ' single quote. Where a branch ends with ":'", the colon is part
                                ' of the literal. Example: if LoadImpString returns X, res_texto
                                ' becomes 'X:'.
                                .Text = "'" + LoadImpString("F0924") + "'"
                            ElseIf .Name = "ExiRodEmp" Then
                                ' The company name from NomeEmpresa goes through FixString before
                                ' it is quoted, as every form value in this loop does.
                                .Text = "'" + FixString(NomeEmpresa) + "'"
                            ElseIf .Name = "res_filtro" Then
                                .Text = "'" + LoadImpString("F0085") + "'"
                            ElseIf .Name = "res_filtroimp" Then
                                ' auxstr is inserted as the filter step prepared it, with no
                                ' further FixString call. When it holds converted line breaks, the
                                ' embedded ' + Chr(10) + ' parts make this formula a concatenation
                                ' of literals rather than a single literal.
                                .Text = "'" + auxstr + "'"
                            ElseIf .Name = "res_texto" Then
                                .Text = "'" + LoadImpString("F0083") + ":'"
                            ElseIf .Name = "res_textoimp" Then
                                ' Descritivo supplies the free text shown next to the res_texto
                                ' caption.
                                .Text = "'" + FixString(Descritivo) + "'"
                            ElseIf .Name = "idioma" Then
                                ' idioma receives the current language from Propriedades.Idioma.
                                ' Several subreports set the same formula again, because each
                                ' subreport has its own formula collection.
                                .Text = "'" + FixString(Propriedades.Idioma) + "'"
                            ElseIf .Name = "res_tipotrabalho" Then
                                .Text = "'" + LoadImpString("F0276") + ":'"
                            ElseIf .Name = "res_estado" Then
                                .Text = "'" + LoadImpString("F0095") + ":'"
                            ElseIf .Name = "res_programada" Then
                                .Text = "'" + LoadImpString("F0417") + "'"
                            ElseIf .Name = "res_emcurso" Then
                                .Text = "'" + LoadImpString("F0418") + "'"
                            ElseIf .Name = "res_executada" Then
                                .Text = "'" + LoadImpString("F4019") + "'"
                            ElseIf .Name = "res_aprovada" Then
                                .Text = "'" + LoadImpString("F4020") + "'"
                            ElseIf .Name = "res_terminada" Then
                                .Text = "'" + LoadImpString("F0419") + "'"
                            ElseIf .Name = "res_naorealizada" Then
                                .Text = "'" + LoadImpString("F2349") + "'"
                            ElseIf .Name = "res_encerrada" Then
                                .Text = "'" + LoadImpString("F2943") + "'"

                            ElseIf .Name = "res_otuser1" Then
                                ' User-defined code label. When OT.CodOT01 is not empty, that text
                                ' is shown with a trailing colon. Otherwise a generic caption
                                ' followed by " 01:" is used. Example: a CodOT01 of Lote gives
                                ' 'Lote:'.
                                .Text = "'" + If(OT.CodOT01 <> "", FixString(OT.CodOT01) + ":", LoadImpString("F1768") + " 01:") + "'"
                            ElseIf .Name = "res_otuser2" Then
                                ' Same fallback for the second code, with the suffix " 02:" when
                                ' CodOT02 is empty.
                                .Text = "'" + If(OT.CodOT02 <> "", FixString(OT.CodOT02) + ":", LoadImpString("F1768") + " 02:") + "'"

                            ElseIf .Name = "res_grauurg" Then
                                .Text = "'" + LoadImpString("F0928") + ":'"
                            ElseIf .Name = "res_emerg" Then
                                ' The four urgency formulas show the texts stored in OTParam
                                ' GrauUrgencia01 to 04, not LoadImpString captions, so they follow
                                ' the configured settings.
                                .Text = "'" + FixString(OT.GrauUrgencia01) + "'"
                            ElseIf .Name = "res_urg" Then
                                .Text = "'" + FixString(OT.GrauUrgencia02) + "'"
                            ElseIf .Name = "res_normal" Then
                                .Text = "'" + FixString(OT.GrauUrgencia03) + "'"
                            ElseIf .Name = "res_conv" Then
                                .Text = "'" + FixString(OT.GrauUrgencia04) + "'"
                            ElseIf .Name = "res_pedido" Then
                                .Text = "'" + LoadImpString("F0925") + "'"
                            ElseIf .Name = "res_nped" Then
                                .Text = "'" + LoadImpString("F0926") + ":'"
                            ElseIf .Name = "res_dataped" Then
                                .Text = "'" + LoadImpString("F0104") + ":'"
                            ElseIf .Name = "res_viaped" Then
                                .Text = "'" + LoadImpString("F0927") + ":'"
                            ElseIf .Name = "res_grauurgencia" Then
                                ' res_grauurgencia uses the same caption key as res_grauurg, so
                                ' both names receive identical text.
                                .Text = "'" + LoadImpString("F0928") + ":'"
                            ElseIf .Name = "res_solicitanteped" Then
                                .Text = "'" + LoadImpString("F0929") + ":'"
                            ElseIf .Name = "res_funcionario" Then
                                .Text = "'" + LoadImpString("F0122") + ":'"
                            ElseIf .Name = "res_clienteped" Then
                                .Text = "'" + LoadImpString("F0053") + ":'"
                            ElseIf .Name = "res_contacto" Then
                                .Text = "'" + LoadImpString("F0272") + ":'"
                            ElseIf .Name = "res_descricao" Then
                                .Text = "'" + LoadImpString("F0137") + ":'"
                            ElseIf .Name = "res_upt01" Then
                                .Text = "'" + LoadImpString("F1651") + "'"
                            ElseIf .Name = "res_upt02" Then
                                .Text = "'" + LoadImpString("F1652") + "'"
                            ElseIf .Name = "res_upt03" Then
                                .Text = "'" + LoadImpString("F1653") + "'"
                            ElseIf .Name = "res_upt04" Then
                                .Text = "'" + LoadImpString("F1667") + "'"
                            ElseIf .Name = "res_vpt01" Then
                                .Text = "'" + LoadImpString("F0528") + "'"
                            ElseIf .Name = "res_vpt02" Then
                                ' res_vpt02 shares its caption key with res_contacto but has no
                                ' trailing colon.
                                .Text = "'" + LoadImpString("F0272") + "'"
                            ElseIf .Name = "res_vpt03" Then
                                .Text = "'" + LoadImpString("F0261") + "'"
                            ElseIf .Name = "res_vpt04" Then
                                .Text = "'" + LoadImpString("F0262") + "'"
                            ElseIf .Name = "res_vpt05" Then
                                .Text = "'" + LoadImpString("F0263") + "'"
                            ElseIf .Name = "res_entidade" Then
                                .Text = "'" + LoadImpString("F0105") + ":'"
                            ElseIf .Name = "res_objecto" Then
                                ' Produto decides the object caption: AWW or AWWE selects one
                                ' caption key and every other product value selects the other.
                                ' res_carac below uses the same test.
                                .Text = "'" + LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) + ":'"
                            ElseIf .Name = "res_sistema" Then
                                .Text = "'" + LoadImpString("F0528") + ":'"
                            ElseIf .Name = "res_cencusto" Then
                                .Text = "'" + LoadImpString("F0141") + "'"
                            ElseIf .Name = "res_cliente" Then
                                .Text = "'" + LoadImpString("F0053") + "'"
                            ElseIf .Name = "res_coduser1" Then
                                ' Same empty-or-configured fallback as the OT codes, using
                                ' ObjectosParam.CodObjecto01, and CodObjecto02 for the next
                                ' formula.
                                .Text = "'" + If(Obj.CodObjecto01 <> "", FixString(Obj.CodObjecto01) + ":", LoadImpString("F1768") + " 01:") + "'"
                            ElseIf .Name = "res_coduser2" Then
                                .Text = "'" + If(Obj.CodObjecto02 <> "", FixString(Obj.CodObjecto02) + ":", LoadImpString("F1768") + " 02:") + "'"
                            ElseIf .Name = "res_carac" Then
                                .Text = "'" + LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1587", "F0930")) + ":'"
                            ElseIf .Name = "res_trabalho" Then
                                .Text = "'" + LoadImpString("F0931") + "'"
                            ElseIf .Name = "res_fmp" Then
                                .Text = "'" + LoadImpString("F0671") + ":'"
                            ElseIf .Name = "res_funcao" Then
                                .Text = "'" + LoadImpString("F0273") + ":'"
                            ElseIf .Name = "res_forncd" Then
                                .Text = "'" + LoadImpString("F0013") + ":'"
                            ElseIf .Name = "res_responsavel" Then
                                .Text = "'" + LoadImpString("F0908") + ":'"
                            ElseIf .Name = "res_prevtdm" Then
                                .Text = "'" + LoadImpString("F0277") + ":'"
                            ElseIf .Name = "res_periodo" Then
                                .Text = "'" + LoadImpString("F0278") + ":'"
                            ' Names without the res_ prefix, such as dias, semanas, meses and
                            ' registo, are handled the same way; only the exact formula name
                            ' matters.
                            ElseIf .Name = "dias" Then
                                .Text = "'" + LoadImpString("F0280") + "'"
                            ElseIf .Name = "semanas" Then
                                .Text = "'" + LoadImpString("F0281") + "'"
                            ElseIf .Name = "meses" Then
                                .Text = "'" + LoadImpString("F0282") + "'"
                            ElseIf .Name = "res_profmp" Then
                                .Text = "'" + LoadImpString("F0283") + ":'"
                            ElseIf .Name = "res_data" Then
                                .Text = "'" + LoadImpString("F0104") + ":'"
                            ElseIf .Name = "registo" Then
                                .Text = "'" + LoadImpString("F0112") + "'"
                            ElseIf .Name = "res_dultima" Then
                                .Text = "'" + LoadImpString("F0932") + ":'"
                            ElseIf .Name = "res_dprog" Then
                                ' res_dprog reuses the caption key of res_programada, adding a
                                ' trailing colon.
                                .Text = "'" + LoadImpString("F0417") + ":'"
                            ElseIf .Name = "res_dinicio" Then
                                .Text = "'" + LoadImpString("F0123") + ":'"
                            ElseIf .Name = "res_dfim" Then
                                .Text = "'" + LoadImpString("F0124") + ":'"
                            ElseIf .Name = "res_dlimite" Then
                                .Text = "'" + LoadImpString("F0986") + ":'"
                            ElseIf .Name = "res_denc" Then
                                .Text = "'" + LoadImpString("F3172") + ":'"
                            ElseIf .Name = "res_tde" Then
                                .Text = "'" + LoadImpString("F0933") + ":'"
                            ElseIf .Name = "res_pdi" Then
                                .Text = "'" + LoadImpString("F0934") + ":'"
                            ElseIf .Name = "res_tdm" Then
                                .Text = "'" + LoadImpString("F0296") + ":'"
                            ElseIf .Name = "res_tdr" Then
                                .Text = "'" + LoadImpString("F0935") + ":'"
                            ElseIf .Name = "res_diag" Then
                                .Text = "'" + LoadImpString("F1666") + "'"
                            ElseIf .Name = "res_sintoma" Then
                                .Text = "'" + LoadImpString("F1632") + ":'"
                            ElseIf .Name = "res_causa" Then
                                .Text = "'" + LoadImpString("F1624") + ":'"
                            ElseIf .Name = "res_orgao" Then
                                .Text = "'" + LoadImpString("F1639") + ":'"
                            ElseIf .Name = "res_mot" Then
                                .Text = "'" + LoadImpString("F2346") + ":'"
                            ElseIf .Name = "res_certif" Then
                                .Text = "'" + LoadImpString("F2587") + ":'"
                            ElseIf .Name = "res_datacer" Then
                                .Text = "'" + LoadImpString("F0104") + ":'"
                            ElseIf .Name = "res_estadocalibr" Then
                                .Text = "'" + LoadImpString("F0622") + ":'"
                            ElseIf .Name = "res_conforme" Then
                                ' The four calibration state formulas show OTParam Calibracao01 to
                                ' 04 as configured, not fixed captions.
                                .Text = "'" + FixString(OT.Calibracao01) + "'"
                            ElseIf .Name = "res_naoconforme" Then
                                .Text = "'" + FixString(OT.Calibracao02) + "'"
                            ElseIf .Name = "res_conformeres" Then
                                .Text = "'" + FixString(OT.Calibracao03) + "'"
                            ElseIf .Name = "res_foraser" Then
                                .Text = "'" + FixString(OT.Calibracao04) + "'"
                            ElseIf .Name = "res_tarefasp" Then
                                .Text = "'" + LoadImpString("F0936") + "'"
                            ElseIf .Name = "res_tarefasr" Then
                                .Text = "'" + LoadImpString("F0937") + "'"
                            ElseIf .Name = "res_custos" Then
                                .Text = "'" + LoadImpString("F0577") + "'"
                            ElseIf .Name = "res_previsto" Then
                                .Text = "'" + LoadImpString("F0997") + "'"
                            ElseIf .Name = "res_realizado" Then
                                .Text = "'" + LoadImpString("F0996") + "'"
                            ElseIf .Name = "res_dif" Then
                                .Text = "'" + LoadImpString("F0998") + "'"
                            ElseIf .Name = "res_maobra" Then
                                .Text = "'" + LoadImpString("F0044") + ":'"
                            ElseIf .Name = "res_materiais" Then
                                .Text = "'" + LoadImpString("F0576") + ":'"
                            ElseIf .Name = "res_outros" Then
                                .Text = "'" + LoadImpString("F0674") + ":'"
                            ElseIf .Name = "res_total" Then
                                .Text = "'" + LoadImpString("F0100") + ":'"
                            ElseIf .Name = "res_ntk" Then
                                ' Last branch of the main report; formula names not listed above
                                ' keep their designed text.
                                .Text = "'" + LoadImpString("F0020") + "'"
                            End If
                        End With
                    Next
                    ' Each subreport is a separate ReportDocument with its own formula fields,
                    ' which the main loop does not reach. A recognised subreport name gets its own
                    ' list of formula texts; any other subreport is left unchanged.
                    For Each sections As ReportDocument In .Subreports
                        ' TipObj only needs the language formula.
                        If sections.Name = "TipObj" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "idioma" Then
                                        .Text = "'" + FixString(Propriedades.Idioma) + "'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "caract" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_caracteristicas" Then
                                        ' Combines two captions with " - " into one literal for
                                        ' the subreport heading.
                                        .Text = "'" + LoadImpString("F0623") + " - " + LoadImpString("F0141") + "'"
                                    ElseIf .Name = "res_caract" Then
                                        .Text = "'" + LoadImpString("F2382") + "'"
                                    ElseIf .Name = "res_dsc" Then
                                        .Text = "'" + LoadImpString("F0137") + "'"
                                    ElseIf .Name = "idioma" Then
                                        .Text = "'" + FixString(Propriedades.Idioma) + "'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "Pedidos" Then
                            ' The Pedidos subreport sets its own request captions. Names such as
                            ' res_nped and res_dataped match those in the main report but must be
                            ' set again here.
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_pedext" Then
                                        .Text = "'" + LoadImpString("F1665") + "'"
                                    ElseIf .Name = "res_nped" Then
                                        .Text = "'" + LoadImpString("F0926") + ":'"
                                    ElseIf .Name = "res_dataped" Then
                                        .Text = "'" + LoadImpString("F0104") + ":'"
                                    ElseIf .Name = "res_tituloped" Then
                                        .Text = "'" + LoadImpString("F1663") + ":'"
                                    ElseIf .Name = "res_solicitanteped" Then
                                        .Text = "'" + LoadImpString("F0929") + ":'"
                                    ElseIf .Name = "res_dscped" Then
                                        .Text = "'" + LoadImpString("F0967") + ":'"
                                    ' aprovado and rejeitado take the captions for the two
                                    ' decision states.
                                    ElseIf .Name = "aprovado" Then
                                        .Text = "'" + LoadImpString("F2467") + "'"
                                    ElseIf .Name = "rejeitado" Then
                                        .Text = "'" + LoadImpString("F2468") + "'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "tarefas" Then
                            ' The tarefas subreport gets the language plus captions for task
                            ' phases, result states and library fields.
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "idioma" Then
                                        .Text = "'" + FixString(Propriedades.Idioma) + "'"
                                    ElseIf .Name = "res_prep" Then
                                        .Text = "'" + LoadImpString("F2529") + "'"
                                    ElseIf .Name = "res_prev" Then
                                        .Text = "'" + LoadImpString("F4460") + "'"
                                    ElseIf .Name = "res_manut" Then
                                        .Text = "'" + LoadImpString("F4461") + "'"
                                    ElseIf .Name = "res_final" Then
                                        .Text = "'" + LoadImpString("F4462") + "'"
                                    ElseIf .Name = "res_num" Then
                                        .Text = "'" + LoadImpString("F0926") + "'"
                                    ElseIf .Name = "res_fmp" Then
                                        .Text = "'" + LoadImpString("F0671") + "'"
                                    ElseIf .Name = "res_biblio" Then
                                        .Text = "'" + LoadImpString("F1934") + "'"
                                    ElseIf .Name = "res_tipoprd" Then
                                        .Text = "'" + LoadImpString("F2508") + "'"
                                    ElseIf .Name = "res_result" Then
                                        .Text = "'" + LoadImpString("F0095") + "'"
                                    ElseIf .Name = "res_realz" Then
                                        .Text = "'" + LoadImpString("F2539") + "'"
                                    ElseIf .Name = "res_naorealz" Then
                                        .Text = "'" + LoadImpString("F2349") + "'"
                                    ElseIf .Name = "res_nok" Then
                                        .Text = "'" + LoadImpString("F4438") + "'"
                                    ElseIf .Name = "res_ok" Then
                                        .Text = "'" + LoadImpString("F0075") + "'"
                                    ElseIf .Name = "res_sembiblio" Then
                                        .Text = "'" + LoadImpString("F2538") + "'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "MaoObraPlan" Then
                            ' The planned and realised cost subreports reuse formula names such as
                            ' res_titulo, res_rubrica, res_custo and res_total. Each subreport is
                            ' handled separately, so res_titulo gets a different caption in each
                            ' one, while the shared column captions repeat the same keys.
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_titulo" Then
                                        .Text = "'" + LoadImpString("F0938") + "'"
                                    ElseIf .Name = "res_origem" Then
                                        .Text = "'" + LoadImpString("F0978") + "'"
                                    ElseIf .Name = "res_funcao" Then
                                        .Text = "'" + LoadImpString("F0273") + "'"
                                    ElseIf .Name = "res_rubrica" Then
                                        .Text = "'" + LoadImpString("F0054") + "'"
                                    ElseIf .Name = "res_hh" Then
                                        .Text = "'" + LoadImpString("F0286") + "'"
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" + LoadImpString("F0128") + "'"
                                    ElseIf .Name = "res_total" Then
                                        ' In every cost subreport, res_total keeps a trailing
                                        ' colon and the other captions have none.
                                        .Text = "'" + LoadImpString("F0100") + ":'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "MaoObraRealiz" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_titulo" Then
                                        ' The realised labour title uses its own key, distinct
                                        ' from the planned one, and adds date, start, end, worker
                                        ' and cost-document columns.
                                        .Text = "'" + LoadImpString("F0939") + "'"
                                    ElseIf .Name = "res_data" Then
                                        .Text = "'" + LoadImpString("F0104") + "'"
                                    ElseIf .Name = "res_ini" Then
                                        .Text = "'" + LoadImpString("F0123") + "'"
                                    ElseIf .Name = "res_fim" Then
                                        .Text = "'" + LoadImpString("F0124") + "'"
                                    ElseIf .Name = "res_func" Then
                                        .Text = "'" + LoadImpString("F0122") + "'"
                                    ElseIf .Name = "res_doccusto" Then
                                        .Text = "'" + LoadImpString("F0069") + "'"
                                    ElseIf .Name = "res_rubrica" Then
                                        .Text = "'" + LoadImpString("F0054") + "'"
                                    ElseIf .Name = "res_hh" Then
                                        .Text = "'" + LoadImpString("F0286") + "'"
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" + LoadImpString("F0128") + "'"
                                    ElseIf .Name = "res_total" Then
                                        .Text = "'" + LoadImpString("F0100") + ":'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "MateriaisPlan" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_titulo" Then
                                        ' The planned materials title, with article and quantity
                                        ' columns in place of the labour ones.
                                        .Text = "'" + LoadImpString("F0940") + "'"
                                    ElseIf .Name = "res_origem" Then
                                        .Text = "'" + LoadImpString("F0978") + "'"
                                    ElseIf .Name = "res_artigo" Then
                                        .Text = "'" + LoadImpString("F0045") + "'"
                                    ElseIf .Name = "res_rubrica" Then
                                        .Text = "'" + LoadImpString("F0054") + "'"
                                    ElseIf .Name = "res_quant" Then
                                        .Text = "'" + LoadImpString("F0117") + "'"
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" + LoadImpString("F0128") + "'"
                                    ElseIf .Name = "res_total" Then
                                        .Text = "'" + LoadImpString("F0100") + ":'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "MateriaisRealiz" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_titulo" Then
                                        ' The realised materials title, adding date and
                                        ' cost-document captions to the material columns.
                                        .Text = "'" + LoadImpString("F0941") + "'"
                                    ElseIf .Name = "res_data" Then
                                        .Text = "'" + LoadImpString("F0104") + "'"
                                    ElseIf .Name = "res_artigo" Then
                                        .Text = "'" + LoadImpString("F0045") + "'"
                                    ElseIf .Name = "res_doccusto" Then
                                        .Text = "'" + LoadImpString("F0069") + "'"
                                    ElseIf .Name = "res_rubrica" Then
                                        .Text = "'" + LoadImpString("F0054") + "'"
                                    ElseIf .Name = "res_quant" Then
                                        .Text = "'" + LoadImpString("F0117") + "'"
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" + LoadImpString("F0128") + "'"
                                    ElseIf .Name = "res_total" Then
                                        .Text = "'" + LoadImpString("F0100") + ":'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "OutrosPlan" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_titulo" Then
                                        ' The planned "other costs" title, with code, supplier and
                                        ' description columns.
                                        .Text = "'" + LoadImpString("F0942") + "'"
                                    ElseIf .Name = "res_origem" Then
                                        .Text = "'" + LoadImpString("F0978") + "'"
                                    ElseIf .Name = "res_cod" Then
                                        .Text = "'" + LoadImpString("F0181") + "'"
                                    ElseIf .Name = "res_forncd" Then
                                        .Text = "'" + LoadImpString("F0013") + "'"
                                    ElseIf .Name = "res_dsc" Then
                                        .Text = "'" + LoadImpString("F0137") + "'"
                                    ElseIf .Name = "res_rubrica" Then
                                        .Text = "'" + LoadImpString("F0054") + "'"
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" + LoadImpString("F0128") + "'"
                                    ElseIf .Name = "res_total" Then
                                        .Text = "'" + LoadImpString("F0100") + ":'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "OutrosRealiz" Then
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_titulo" Then
                                        ' The realised "other costs" title; it has no res_origem,
                                        ' unlike the planned subreports.
                                        .Text = "'" + LoadImpString("F0943") + "'"
                                    ElseIf .Name = "res_data" Then
                                        .Text = "'" + LoadImpString("F0104") + "'"
                                    ElseIf .Name = "res_dsc" Then
                                        .Text = "'" + LoadImpString("F0137") + "'"
                                    ElseIf .Name = "res_doccusto" Then
                                        .Text = "'" + LoadImpString("F0069") + "'"
                                    ElseIf .Name = "res_rubrica" Then
                                        .Text = "'" + LoadImpString("F0054") + "'"
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" + LoadImpString("F0128") + "'"
                                    ElseIf .Name = "res_total" Then
                                        .Text = "'" + LoadImpString("F0100") + ":'"
                                    End If
                                End With
                            Next
                        ElseIf sections.Name = "leituras" Then
                            ' The leituras subreport sets captions for parameter readings, with
                            ' minimum and maximum columns.
                            For Each Formula As FormulaFieldDefinition In sections.DataDefinition.FormulaFields
                                With Formula
                                    If .Name = "res_leituras" Then
                                        .Text = "'" + LoadImpString("F2410") + "'"
                                    ElseIf .Name = "res_param" Then
                                        .Text = "'" + LoadImpString("F1234") + "'"
                                    ElseIf .Name = "res_min" Then
                                        .Text = "'" + LoadImpString("F2406") + "'"
                                    ElseIf .Name = "res_max" Then
                                        .Text = "'" + LoadImpString("F2407") + "'"
                                    ElseIf .Name = "res_data" Then
                                        ' Here res_data uses a different caption key from the
                                        ' res_data of the other subreports.
                                        .Text = "'" + LoadImpString("F0984") + "'"
                                    ElseIf .Name = "res_reg" Then
                                        .Text = "'" + LoadImpString("F0112") + "'"
                                    ElseIf .Name = "res_func" Then
                                        .Text = "'" + LoadImpString("F0122") + "'"
                                    End If
                                End With
                            Next
                        End If
                    Next
                End With

                'Apresenta ou imprime
                If (ParaEcrã.Checked) Then
                    ' Screen output attaches the document to the viewer's CRViewer and shows the
                    ' viewer modally. ShowDialog returns only after the user closes it, which
                    ' matters because the Finally block disposes the document right afterwards.
                    With rv
                        .CRViewer.ReportSource = myReportDocument
                        ' The viewer title comes from LoadString, with the same key that
                        ' LoadImpString uses for the res_tit title formula.
                        .Text = LoadString("F0924")
                        .ShowDialog()
                    End With
                End If
                ' Printing is checked separately from screen output. With both boxes checked, the
                ' report is first viewed and then printed after the viewer closes. With neither
                ' checked, nothing is output.
                If (ParaImpressora.Checked) Then
                    ImprimirRelatório(myReportDocument)
                End If
            Catch ex As Exception
                ' Any exception from filtering, sorting, setting formulas, viewing or printing is
                ' shown in ObsaRen.Erro with the current product and the exception message.
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Runs after success or error. Close and then Dispose release the report's
                ' resources, and both are skipped if the reference is Nothing.
                If myReportDocument IsNot Nothing Then myReportDocument.Close() : myReportDocument.Dispose()
            End Try
        End If
    End Sub
#End Region

End Class
