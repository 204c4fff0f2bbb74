' Builds and outputs the full work-order report from the "OTRel1" Crystal Reports template. The
' form's options narrow the report's record selection and set the filter caption, and the
' print-order settings in OrdImprimir retarget its first sort field. Every known formula field in
' the main report and in its named subreports then gets a quoted string literal, drawn from
' LoadImpString, the parameter objects in Propriedades or form state. The report is then shown in
' an ImpRel viewer, sent to the printer, or both, and the viewer and report are always released in
' the Finally block.
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the loaded report, then outputs it. The order matters: selection and sorting first,
    ''' then the caption formulas, which need Filtro from the selection step, and output last, once
    ''' all formula text is set.
    ''' </summary>
    Public Sub ImprimirRelCompleto()
        ' Holds the filter description printed in the report. It shadows the form member of the
        ' same name, so the member is reached through Me.Filtro. If no option button is checked it
        ' stays String.Empty.
        Dim Filtro As String = String.Empty

        ' The viewer form is created before the Try so that the Finally block can dispose it
        ' whether or not it is ever shown.
        Dim NovoRel As New ImpRel
        Dim nReport As New ReportDocument
        ' Both parameter objects are replaced from Propriedades further down, before any formula
        ' reads them.
        Dim OBJParam As New ObsaRen.ObjectosParam
        Dim OTParam As New ObsaRen.OTParam

        ' Loads the named template into nReport. If nReport is Nothing after this call, the method
        ' does nothing at all and shows no error.
        Main.CarregarRelatorio("OTRel1", nReport)
        If nReport IsNot Nothing Then
            Try
                With nReport
                    Dim myData = .DataDefinition

                    If OpUm.Checked Then
                        ' Appends to the selection formula stored in the template, so the report's
                        ' own conditions stay and this work-order code narrows them further. The
                        ' code comes from OpUm.Tag through FixString, inside single quotes in the
                        ' formula.
                        myData.RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & FixString(OpUm.Tag) & "' "
                        ' Tag here is the form's own Tag. When it equals "Pedidos", the caption
                        ' uses the form's Filtro text instead of the single order's label.
                        If Tag = "Pedidos" Then
                            Filtro = FixString(Me.Filtro)
                            ' Turns each carriage return into a formula concatenation that inserts
                            ' Chr(10). The caption is wrapped in quotes later, so "A" vbCrLf "B"
                            ' becomes 'A' + Chr(10) + 'B' in the formula.
                            Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                            ' Drops the line feeds left over from CRLF pairs, so each original
                            ' line break yields exactly one Chr(10) and no raw newline stays
                            ' inside the formula literal.
                            Filtro = Replace(Filtro, vbLf, "")
                        Else
                            ' The caption here is a loaded label followed by the option's visible
                            ' text.
                            Filtro = LoadImpString("F0060") & " " & FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        ' FiltroOTSeleccionadas supplies the condition for the chosen orders. It
                        ' is appended to the template's formula in the same way as the
                        ' single-order case.
                        myData.RecordSelectionFormula += FiltroOTSeleccionadas()
                        Filtro = FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição is appended as it stands, and the caption then goes through the
                        ' same line-break conversion as the "Pedidos" branch.
                        myData.RecordSelectionFormula += Condição
                        Filtro = FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    ' Sorting is only changed when the template defines at least one sort field,
                    ' and only the first sort field is retargeted.
                    If myData.SortFields.Count >= 1 Then
                        ' Four print-order choices sort on formula fields found by name, not on a
                        ' database column. If the named formula is missing, the template's sort
                        ' field stays, but the direction below is still applied.
                        If OrdImprimir.Campo = "DataProg" Then
                            ' FormulaFields is cast so that LINQ can search it. FirstOrDefault
                            ' returns Nothing when no formula has that exact name, which the next
                            ' line checks.
                            Dim Campo = myData.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "dataprog")
                            If Campo IsNot Nothing Then myData.SortFields(0).Field = Campo
                        ElseIf OrdImprimir.Campo = "Entidade" Then
                            Dim Campo = myData.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "colentidade")
                            If Campo IsNot Nothing Then myData.SortFields(0).Field = Campo
                        ElseIf OrdImprimir.Campo = "Interventor" Then
                            Dim Campo = myData.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "interventor")
                            If Campo IsNot Nothing Then myData.SortFields(0).Field = Campo
                        ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                            Dim Campo = myData.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "DscOT")
                            If Campo IsNot Nothing Then myData.SortFields(0).Field = Campo
                        Else
                            ' Any other choice names a table and a field directly. If either is
                            ' not in the report, the indexer throws and the Catch block shows the
                            ' message instead of the report.
                            myData.SortFields(0).Field = nReport.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The direction from OrdImprimir is applied in every branch, including
                        ' when a formula lookup found nothing.
                        myData.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Only clears the local reference. The loop below reads the report's
                    ' DataDefinition again through the With block.
                    myData = Nothing

                    ' These come from Propriedades and replace the instances created at the top.
                    ' The res_otuser and res_coduser branches read them.
                    OBJParam = Propriedades.ObjectosParam
                    OTParam = Propriedades.OTParam

                    ' Each formula field in the main report is matched by exact name, and its text
                    ' is replaced with a single-quoted string literal so the report prints that
                    ' text. Names not listed here keep their template formula.
                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            ' LoadImpString results are placed between quotes without FixString.
                            ' FixString is applied here only to values from Propriedades, OTParam,
                            ' OBJParam and the form.
                            Campo.Text = "'" & LoadImpString("F3243") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            ' Filtro is inserted as built above without another FixString call.
                            ' That keeps the Chr(10) concatenations from the line-break conversion
                            ' intact inside the quotes.
                            Campo.Text = "'" & Filtro & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            ' Descritivo is a form value passed through FixString before quoting,
                            ' like the company name and language above.
                            Campo.Text = "'" & FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            ' The language value is also given to the TipObj and tarefas
                            ' subreports below, so the main report and these subreports get the
                            ' same value.
                            Campo.Text = "'" & FixString(Propriedades.Idioma) & "'"
                        ElseIf Campo.Name = "res_tipotrabalho" Then
                            Campo.Text = "'" & LoadImpString("F0276") & ":'"
                        ElseIf Campo.Name = "res_estado" Then
                            Campo.Text = "'" & LoadImpString("F0095") & ":'"
                        ElseIf Campo.Name = "res_programada" Then
                            Campo.Text = "'" & LoadImpString("F0417") & "'"
                        ElseIf Campo.Name = "res_emcurso" Then
                            Campo.Text = "'" & LoadImpString("F0418") & "'"
                        ElseIf Campo.Name = "res_executada" Then
                            Campo.Text = "'" & LoadImpString("F4019") & "'"
                        ElseIf Campo.Name = "res_aprovada" Then
                            Campo.Text = "'" & LoadImpString("F4020") & "'"
                        ElseIf Campo.Name = "res_terminada" Then
                            Campo.Text = "'" & LoadImpString("F0419") & "'"
                        ElseIf Campo.Name = "res_naorealizada" Then
                            Campo.Text = "'" & LoadImpString("F2349") & "'"
                        ElseIf Campo.Name = "res_encerrada" Then
                            Campo.Text = "'" & LoadImpString("F2943") & "'"
                        ElseIf Campo.Name = "res_otuser1" Then
                            ' A non-empty OTParam code is shown with a colon appended. An empty
                            ' code falls back to a loaded label plus " 01:", so CodOT01 = "" gives
                            ' that label followed by " 01:".
                            Campo.Text = "'" & If(OTParam.CodOT01 <> "", FixString(OTParam.CodOT01) & ":", LoadImpString("F1768") & " 01:") & "'"
                        ElseIf Campo.Name = "res_otuser2" Then
                            Campo.Text = "'" & If(OTParam.CodOT02 <> "", FixString(OTParam.CodOT02) & ":", LoadImpString("F1768") & " 02:") & "'"
                        ElseIf Campo.Name = "res_grauurg" Then
                            ' res_grauurg and res_grauurgencia further down get the same loaded
                            ' text with a colon.
                            Campo.Text = "'" & LoadImpString("F0928") & ":'"
                        ElseIf Campo.Name = "res_emerg" Then
                            ' The four urgency-grade captions are taken from the parameters and
                            ' passed through FixString into the quoted literal.
                            Campo.Text = "'" & FixString(OTParam.GrauUrgencia01) & "'"
                        ElseIf Campo.Name = "res_urg" Then
                            Campo.Text = "'" & FixString(OTParam.GrauUrgencia02) & "'"
                        ElseIf Campo.Name = "res_normal" Then
                            Campo.Text = "'" & FixString(OTParam.GrauUrgencia03) & "'"
                        ElseIf Campo.Name = "res_conv" Then
                            Campo.Text = "'" & FixString(OTParam.GrauUrgencia04) & "'"
                        ElseIf Campo.Name = "res_entidade" Then
                            Campo.Text = "'" & LoadImpString("F0105") & ":'"
                        ElseIf Campo.Name = "res_objecto" Then
                            ' The object caption key depends on the product. "AWW" and "AWWE" use
                            ' one key and every other product uses the other; both get a trailing
                            ' colon.
                            Campo.Text = "'" & LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf Campo.Name = "res_sistema" Then
                            Campo.Text = "'" & LoadImpString("F0528") & ":'"
                        ElseIf Campo.Name = "res_cencusto" Then
                            Campo.Text = "'" & LoadImpString("F0141") & "'"
                        ElseIf Campo.Name = "res_cliente" Then
                            Campo.Text = "'" & LoadImpString("F0053") & "'"
                        ElseIf Campo.Name = "res_coduser1" Then
                            ' A named object code gets a colon, but the fallback here is the
                            ' loaded label plus " 01" with no colon, unlike the res_otuser
                            ' fallbacks above.
                            Campo.Text = "'" & If(OBJParam.CodObjecto01 <> "", FixString(OBJParam.CodObjecto01) & ":", LoadImpString("F1768") & " 01") & "'"
                        ElseIf Campo.Name = "res_coduser2" Then
                            Campo.Text = "'" & If(OBJParam.CodObjecto02 <> "", FixString(OBJParam.CodObjecto02) & ":", LoadImpString("F1768") & " 02") & "'"
                        ElseIf Campo.Name = "res_trabalho" Then
                            Campo.Text = "'" & LoadImpString("F0931") & "'"
                        ElseIf Campo.Name = "res_fmp" Then
                            Campo.Text = "'" & LoadImpString("F0671") & ":'"
                        ElseIf Campo.Name = "res_funcao" Then
                            Campo.Text = "'" & LoadImpString("F0273") & ":'"
                        ElseIf Campo.Name = "res_forncd" Then
                            Campo.Text = "'" & LoadImpString("F0013") & ":'"
                        ElseIf Campo.Name = "res_responsavel" Then
                            Campo.Text = "'" & LoadImpString("F0908") & ":'"
                        ElseIf Campo.Name = "res_prevtdm" Then
                            Campo.Text = "'" & LoadImpString("F0277") & ":'"
                        ElseIf Campo.Name = "res_periodo" Then
                            Campo.Text = "'" & LoadImpString("F0278") & ":'"
                        ElseIf Campo.Name = "dias" Then
                            ' The three period-unit captions get no trailing colon, unlike the
                            ' res_periodo label that precedes them.
                            Campo.Text = "'" & LoadImpString("F0280") & "'"
                        ElseIf Campo.Name = "semanas" Then
                            Campo.Text = "'" & LoadImpString("F0281") & "'"
                        ElseIf Campo.Name = "meses" Then
                            Campo.Text = "'" & LoadImpString("F0282") & "'"
                        ElseIf Campo.Name = "res_profmp" Then
                            Campo.Text = "'" & LoadImpString("F0283") & ":'"
                        ElseIf Campo.Name = "res_data" Then
                            Campo.Text = "'" & LoadImpString("F0104") & ":'"
                        ElseIf Campo.Name = "registo" Then
                            Campo.Text = "'" & LoadImpString("F0112") & "'"
                        ElseIf Campo.Name = "res_dultima" Then
                            Campo.Text = "'" & LoadImpString("F0932") & ":'"
                        ElseIf Campo.Name = "res_dprog" Then
                            ' Uses the same key as res_programada but adds a colon. The caption
                            ' key alone does not decide the punctuation.
                            Campo.Text = "'" & LoadImpString("F0417") & ":'"
                        ElseIf Campo.Name = "res_dinicio" Then
                            Campo.Text = "'" & LoadImpString("F0123") & ":'"
                        ElseIf Campo.Name = "res_dfim" Then
                            Campo.Text = "'" & LoadImpString("F0124") & ":'"
                        ElseIf Campo.Name = "res_dlimite" Then
                            Campo.Text = "'" & LoadImpString("F0986") & ":'"
                        ElseIf Campo.Name = "res_denc" Then
                            Campo.Text = "'" & LoadImpString("F3172") & ":'"
                        ElseIf Campo.Name = "res_tde" Then
                            Campo.Text = "'" & LoadImpString("F0933") & ":'"
                        ElseIf Campo.Name = "res_pdi" Then
                            Campo.Text = "'" & LoadImpString("F0934") & ":'"
                        ElseIf Campo.Name = "res_tdm" Then
                            Campo.Text = "'" & LoadImpString("F0296") & ":'"
                        ElseIf Campo.Name = "res_tdr" Then
                            Campo.Text = "'" & LoadImpString("F0935") & ":'"
                        ElseIf Campo.Name = "res_pedido" Then
                            Campo.Text = "'" & LoadImpString("F0925") & "'"
                        ElseIf Campo.Name = "res_nped" Then
                            Campo.Text = "'" & LoadImpString("F0926") & ":'"
                        ElseIf Campo.Name = "res_dataped" Then
                            ' Reuses the key of res_data. The request-date caption and the general
                            ' date caption print the same text.
                            Campo.Text = "'" & LoadImpString("F0104") & ":'"
                        ElseIf Campo.Name = "res_viaped" Then
                            Campo.Text = "'" & LoadImpString("F0927") & ":'"
                        ElseIf Campo.Name = "res_grauurgencia" Then
                            Campo.Text = "'" & LoadImpString("F0928") & ":'"
                        ElseIf Campo.Name = "res_solicitanteped" Then
                            Campo.Text = "'" & LoadImpString("F0929") & ":'"
                        ElseIf Campo.Name = "res_funcionario" Then
                            Campo.Text = "'" & LoadImpString("F0122") & ":'"
                        ElseIf Campo.Name = "res_clienteped" Then
                            Campo.Text = "'" & LoadImpString("F0053") & ":'"
                        ElseIf Campo.Name = "res_contacto" Then
                            Campo.Text = "'" & LoadImpString("F0272") & ":'"
                        ElseIf Campo.Name = "res_descricao" Then
                            Campo.Text = "'" & LoadImpString("F0137") & ":'"
                        ElseIf Campo.Name = "res_upt01" Then
                            Campo.Text = "'" & LoadImpString("F1651") & "'"
                        ElseIf Campo.Name = "res_upt02" Then
                            Campo.Text = "'" & LoadImpString("F1652") & "'"
                        ElseIf Campo.Name = "res_upt03" Then
                            Campo.Text = "'" & LoadImpString("F1653") & "'"
                        ElseIf Campo.Name = "res_upt04" Then
                            Campo.Text = "'" & LoadImpString("F1667") & "'"
                        ElseIf Campo.Name = "res_vpt01" Then
                            Campo.Text = "'" & LoadImpString("F0528") & "'"
                        ElseIf Campo.Name = "res_vpt02" Then
                            Campo.Text = "'" & LoadImpString("F0272") & "'"
                        ElseIf Campo.Name = "res_vpt03" Then
                            Campo.Text = "'" & LoadImpString("F0261") & "'"
                        ElseIf Campo.Name = "res_vpt04" Then
                            Campo.Text = "'" & LoadImpString("F0262") & "'"
                        ElseIf Campo.Name = "res_vpt05" Then
                            Campo.Text = "'" & LoadImpString("F0263") & "'"
                        ElseIf Campo.Name = "res_tarefasp" Then
                            Campo.Text = "'" & LoadImpString("F0936") & "'"
                        ElseIf Campo.Name = "res_tarefasr" Then
                            Campo.Text = "'" & LoadImpString("F0937") & "'"
                        ElseIf Campo.Name = "res_executado" Then
                            Campo.Text = "'" & LoadImpString("F5110") & ":'"
                        ElseIf Campo.Name = "res_aprovado" Then
                            Campo.Text = "'" & LoadImpString("F2467") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Subreports are matched by exact name, and each one has its own list of
                    ' formula names. The same formula name can get different text in different
                    ' subreports: res_data in "leituras" uses another key than in the cost
                    ' subreports. Subreports with other names are left as designed.
                    For Each SUBRPT As ReportDocument In .Subreports
                        If SUBRPT.Name = "TipObj" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                ' Only the language formula is set in TipObj, with the same
                                ' FixString value as the main report.
                                If Campo.Name = "idioma" Then
                                    Campo.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        End If
                        ' These request captions repeat some main-report names, such as res_nped
                        ' and res_dataped, with the same keys and colons. The subreport keeps its
                        ' own formula copies, so they must be set here as well.
                        If SUBRPT.Name = "Pedidos" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_pedext" Then
                                    Campo.Text = "'" & LoadImpString("F1665") & "'"
                                ElseIf Campo.Name = "res_nped" Then
                                    Campo.Text = "'" & LoadImpString("F0926") & ":'"
                                ElseIf Campo.Name = "res_dataped" Then
                                    Campo.Text = "'" & LoadImpString("F0104") & ":'"
                                ElseIf Campo.Name = "res_tituloped" Then
                                    Campo.Text = "'" & LoadImpString("F1663") & ":'"
                                ElseIf Campo.Name = "res_solicitanteped" Then
                                    Campo.Text = "'" & LoadImpString("F0929") & ":'"
                                ElseIf Campo.Name = "res_dscped" Then
                                    Campo.Text = "'" & LoadImpString("F0967") & ":'"
                                ElseIf Campo.Name = "aprovado" Then
                                    Campo.Text = "'" & LoadImpString("F2467") & "'"
                                ElseIf Campo.Name = "rejeitado" Then
                                    Campo.Text = "'" & LoadImpString("F2468") & "'"
                                End If
                            Next
                        End If
                        ' The readings subreport labels get no trailing colons.
                        If SUBRPT.Name = "leituras" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_leituras" Then
                                    Campo.Text = "'" & LoadImpString("F2410") & "'"
                                ElseIf Campo.Name = "res_param" Then
                                    Campo.Text = "'" & LoadImpString("F1234") & "'"
                                ElseIf Campo.Name = "res_min" Then
                                    Campo.Text = "'" & LoadImpString("F2406") & "'"
                                ElseIf Campo.Name = "res_max" Then
                                    Campo.Text = "'" & LoadImpString("F2407") & "'"
                                ElseIf Campo.Name = "res_data" Then
                                    Campo.Text = "'" & LoadImpString("F0984") & "'"
                                ElseIf Campo.Name = "res_reg" Then
                                    Campo.Text = "'" & LoadImpString("F0112") & "'"
                                ElseIf Campo.Name = "res_func" Then
                                    Campo.Text = "'" & LoadImpString("F0122") & "'"
                                End If
                            Next
                        End If
                        ' Besides the language value, the task subreport gets its column and
                        ' status captions. res_num uses the same key as the main report's
                        ' res_nped, without the colon.
                        If SUBRPT.Name = "tarefas" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "idioma" Then
                                    Campo.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                ElseIf Campo.Name = "res_prep" Then
                                    Campo.Text = "'" & LoadImpString("F2529") & "'"
                                ElseIf Campo.Name = "res_prev" Then
                                    Campo.Text = "'" & LoadImpString("F4460") & "'"
                                ElseIf Campo.Name = "res_manut" Then
                                    Campo.Text = "'" & LoadImpString("F4461") & "'"
                                ElseIf Campo.Name = "res_final" Then
                                    Campo.Text = "'" & LoadImpString("F4462") & "'"
                                ElseIf Campo.Name = "res_num" Then
                                    Campo.Text = "'" & LoadImpString("F0926") & "'"
                                ElseIf Campo.Name = "res_tarefa" Then
                                    Campo.Text = "'" & LoadImpString("F0284") & "'"
                                ElseIf Campo.Name = "res_result" Then
                                    Campo.Text = "'" & LoadImpString("F0095") & "'"
                                ElseIf Campo.Name = "res_realz" Then
                                    Campo.Text = "'" & LoadImpString("F2539") & "'"
                                ElseIf Campo.Name = "res_naorealz" Then
                                    Campo.Text = "'" & LoadImpString("F2349") & "'"
                                ElseIf Campo.Name = "res_nok" Then
                                    Campo.Text = "'" & LoadImpString("F4438") & "'"
                                ElseIf Campo.Name = "res_ok" Then
                                    Campo.Text = "'" & LoadImpString("F0075") & "'"
                                ElseIf Campo.Name = "res_sembiblio" Then
                                    Campo.Text = "'" & LoadImpString("F2538") & "'"
                                End If
                            Next
                        End If
                        ' Only three captions exist for this subreport, and any other formula in
                        ' it keeps its template text.
                        If SUBRPT.Name = "Rotaveis" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_rotaveis" Then
                                    Campo.Text = "'" & LoadImpString("F4293") & "'"
                                ElseIf Campo.Name = "res_adc" Then
                                    Campo.Text = "'" & LoadImpString("F4297") & "'"
                                ElseIf Campo.Name = "res_rem" Then
                                    Campo.Text = "'" & LoadImpString("F4298") & "'"
                                End If
                            Next
                        End If
                        ' The labour, material and other-cost subreports share res_data,
                        ' res_doccusto, res_rubrica, res_custo and res_total with the same keys.
                        ' Only the res_titulo key and a few columns differ.
                        If SUBRPT.Name = "MaoObraRealiz" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_titulo" Then
                                    Campo.Text = "'" & LoadImpString("F0939") & "'"
                                ElseIf Campo.Name = "res_data" Then
                                    Campo.Text = "'" & LoadImpString("F0104") & "'"
                                ElseIf Campo.Name = "res_ini" Then
                                    Campo.Text = "'" & LoadImpString("F0123") & "'"
                                ElseIf Campo.Name = "res_fim" Then
                                    Campo.Text = "'" & LoadImpString("F0124") & "'"
                                ElseIf Campo.Name = "res_func" Then
                                    Campo.Text = "'" & LoadImpString("F0122") & "'"
                                ElseIf Campo.Name = "res_doccusto" Then
                                    Campo.Text = "'" & LoadImpString("F0069") & "'"
                                ElseIf Campo.Name = "res_rubrica" Then
                                    Campo.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf Campo.Name = "res_hh" Then
                                    Campo.Text = "'" & LoadImpString("F0286") & "'"
                                ElseIf Campo.Name = "res_custo" Then
                                    Campo.Text = "'" & LoadImpString("F0128") & "'"
                                ElseIf Campo.Name = "res_total" Then
                                    Campo.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                        End If
                        ' Same layout as the labour subreport, with article and quantity columns
                        ' instead of times and hours.
                        If SUBRPT.Name = "MateriaisRealiz" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_titulo" Then
                                    Campo.Text = "'" & LoadImpString("F0941") & "'"
                                ElseIf Campo.Name = "res_data" Then
                                    Campo.Text = "'" & LoadImpString("F0104") & "'"
                                ElseIf Campo.Name = "res_artigo" Then
                                    Campo.Text = "'" & LoadImpString("F0045") & "'"
                                ElseIf Campo.Name = "res_doccusto" Then
                                    Campo.Text = "'" & LoadImpString("F0069") & "'"
                                ElseIf Campo.Name = "res_rubrica" Then
                                    Campo.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf Campo.Name = "res_quant" Then
                                    Campo.Text = "'" & LoadImpString("F0117") & "'"
                                ElseIf Campo.Name = "res_custo" Then
                                    Campo.Text = "'" & LoadImpString("F0128") & "'"
                                ElseIf Campo.Name = "res_total" Then
                                    Campo.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                        End If
                        ' Adds description and supplier columns, and uses a third res_titulo key.
                        If SUBRPT.Name = "OutrosRealiz" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_titulo" Then
                                    Campo.Text = "'" & LoadImpString("F0943") & "'"
                                ElseIf Campo.Name = "res_data" Then
                                    Campo.Text = "'" & LoadImpString("F0104") & "'"
                                ElseIf Campo.Name = "res_dsc" Then
                                    Campo.Text = "'" & LoadImpString("F0137") & "'"
                                ElseIf Campo.Name = "res_doccusto" Then
                                    Campo.Text = "'" & LoadImpString("F0069") & "'"
                                ElseIf Campo.Name = "res_fornec" Then
                                    Campo.Text = "'" & LoadImpString("F0013") & "'"
                                ElseIf Campo.Name = "res_rubrica" Then
                                    Campo.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf Campo.Name = "res_custo" Then
                                    Campo.Text = "'" & LoadImpString("F0128") & "'"
                                ElseIf Campo.Name = "res_total" Then
                                    Campo.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                        End If
                        ' Only the total caption is set, with a colon, the same as the res_total
                        ' of the three cost subreports.
                        If SUBRPT.Name = "total" Then
                            For Each Campo As FormulaFieldDefinition In SUBRPT.DataDefinition.FormulaFields
                                If Campo.Name = "res_total" Then
                                    Campo.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                        End If
                    Next

                End With

                ' In a single-line If, every statement after Then that is joined by colons depends
                ' on the condition. When ParaEcrã is checked, the viewer gets the report and a
                ' title, then opens modally, so execution waits here until it is closed.
                If ParaEcrã.Checked Then NovoRel.CRViewer.ReportSource = nReport : NovoRel.Text = LoadString("F1821") & ": " & LoadString("F1819") : NovoRel.ShowDialog()
                ' This is checked separately from the screen option. If both are checked, the
                ' report is shown first and printed after the viewer closes.
                If ParaImpressora.Checked Then ImprimirRelatório(nReport)

            Catch ex As Exception
                ' Any exception raised while selecting, sorting, setting formulas or outputting
                ' ends up here. Its message is shown in the product's error dialog and is not
                ' rethrown, so the caller cannot tell that output failed.
                Dim NovoErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                NovoErro.CodErro.Text = ex.Message
                NovoErro.ShowDialog()
            Finally
                ' Runs after success or error, and disposes the viewer even when it was never
                ' shown.
                NovoRel.Dispose()
                ' Closes and disposes the report so its loaded template is released. The Nothing
                ' check matches the guard around the Try.
                If nReport IsNot Nothing Then nReport.Close() : nReport.Dispose()
            End Try
        End If
    End Sub

End Class
