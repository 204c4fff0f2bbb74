' Builds and outputs a full work-order report from a Crystal Reports template. ImprimirOTCompleta
' loads the "OTOT1" template and narrows its record selection according to which option button is
' checked: one order, the selected orders, or the current filter. It then replaces the first sort
' field, if any, with the chosen ordering. Next it fills every recognised formula field in the
' main report and in its named subreports with quoted, localised literals. Finally it sends the
' report to an on-screen viewer, the printer, or both, and always closes and disposes the report.
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Imprimir OT's"

    ''' <summary>
    ''' Needs the form's selection, ordering and output option buttons and the shared Filtro,
    ''' Condição, Descritivo and OrdImprimir state to be set before the call. Errors are not raised
    ''' to the caller; the Catch block shows them in the Erro form instead.
    ''' </summary>
    Sub ImprimirOTCompleta()

        ' Holds the filter description that later goes into the "res_filtroimp" formula. It stays
        ' empty if none of the three selection options is checked.
        Dim strTitulos As String = String.Empty
        Dim TmpRel As New ImpRel
        Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim cParam As New ObjectosParam
        Dim otParam As New OTParam

        ' The template is loaded into the report object created above. The Nothing check that
        ' follows covers the case where loading leaves no usable report, and then nothing at all
        ' is done.
        CarregarRelatorio("OTOT1", report)

        ' Everything below sits in one Try, so a missing table, field or subreport only raises an
        ' exception, which the Catch block shows.
        If Not report Is Nothing Then

            Try

                With report

                    ' Each selection clause is appended to the formula already stored in the
                    ' template, so the template's own conditions are kept and the new ones narrow
                    ' them.
                    Dim dd As CrystalDecisions.CrystalReports.Engine.DataDefinition = .DataDefinition

                    ' Exactly one branch runs, in the order one order, selected orders, then all.
                    ' If no option is checked, the selection and the title are left untouched.
                    If OpUm.Checked Then
                        ' Selects the single order whose code is held in OpUm.Tag. The clause
                        ' begins with "AND", so it joins the template's existing formula rather
                        ' than replacing it.
                        dd.RecordSelectionFormula = dd.RecordSelectionFormula & "AND {Calibra.CodOrdClb} = '" & FixString(CStr(OpUm.Tag)) & "' "
                        ' When the form is tagged "Pedidos", the title shows the general filter
                        ' text, formatted as in the OpTodos branch, rather than the single-order
                        ' label.
                        If Me.Tag = "Pedidos" Then
                            strTitulos = FixString(Filtro)
                            ' The two Replace calls turn each carriage-return/line-feed pair into
                            ' a Crystal string break. For example, "A" CR LF "B" first becomes "A'
                            ' + Chr(10) + '" LF "B". The second Replace removes only the real
                            ' line-feed character, not the text "Chr(10)", which gives "A' +
                            ' Chr(10) + 'B". Wrapped in quotes later, that evaluates to A, a new
                            ' line, then B.
                            strTitulos = Replace(strTitulos, Chr(13), "' + Chr(10) + '")
                            strTitulos = Replace(strTitulos, Chr(10), "")
                        Else
                            ' The order's displayed text is passed through FixString before it is
                            ' embedded in a quoted formula literal.
                            strTitulos = LoadImpString("F0060") & " " & FixString(OpUm.Text)
                        End If

                    ElseIf OpSel.Checked Then
                        ' FiltroOTSeleccionadas supplies the clause for the orders the user
                        ' picked. Its text is added exactly as returned, so it must begin with its
                        ' own joining operator.
                        dd.RecordSelectionFormula = dd.RecordSelectionFormula & FiltroOTSeleccionadas()
                        strTitulos = FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição is the ready-made selection clause for the active filter and is
                        ' appended as is. The title is built from Filtro with the same line-break
                        ' conversion as the "Pedidos" case above.
                        dd.RecordSelectionFormula = dd.RecordSelectionFormula & Condição
                        strTitulos = FixString(Filtro)
                        strTitulos = Replace(strTitulos, Chr(13), "' + Chr(10) + '")
                        strTitulos = Replace(strTitulos, Chr(10), "")
                    End If

                    ' Only the first sort field of the template is replaced. A template with no
                    ' sort fields keeps its natural order, and the chosen ordering is ignored.
                    If dd.SortFields.Count >= 1 Then
                        ' Four orderings sort on report formulas instead of a database column. The
                        ' formula is found by exact name. If the template has no such formula, the
                        ' existing sort field is left as it is, although the sort direction below
                        ' is still applied.
                        If OrdImprimir.Campo = "DataProg" Then
                            Dim F As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition = dd.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "dataprog")
                            If Not F Is Nothing Then dd.SortFields(0).Field = F
                        ElseIf OrdImprimir.Campo = "Entidade" Then
                            Dim F As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition = dd.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "colentidade")
                            If Not F Is Nothing Then dd.SortFields(0).Field = F
                        ElseIf OrdImprimir.Campo = "Interventor" Then
                            Dim F As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition = dd.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "interventor")
                            If Not F Is Nothing Then dd.SortFields(0).Field = F
                        ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                            Dim F As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition = dd.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "DscOT")
                            If Not F Is Nothing Then dd.SortFields(0).Field = F
                        Else
                            ' Any other ordering is taken as a database column, addressed by
                            ' OrdImprimir.Tabela and OrdImprimir.Campo. If that table or field is
                            ' not in the report, the lookup throws, and the error reaches the
                            ' Catch block.
                            dd.SortFields(0).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' OrdImprimir.Ordem is assigned directly, so it must hold a Crystal
                        ' sort-direction value.
                        dd.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Only this local reference is dropped. The loop below reads the formula
                    ' fields through .DataDefinition again.
                    dd = Nothing

                    ' The user-defined code labels and urgency names come from the shared
                    ' Propriedades settings. They are read here, just before the formula loop that
                    ' uses them.
                    cParam = Propriedades.ObjectosParam
                    otParam = Propriedades.OTParam

                    ' Each recognised formula field gets a single-quoted literal, so Crystal
                    ' treats it as a constant string. Fields whose names match no branch keep
                    ' their design-time text. Most labels come from LoadImpString, so the printed
                    ' captions follow the loaded language strings.
                    For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If CFF.Name = "res_tit" Then
                            CFF.Text = "'" & LoadImpString("F0050") & "'"
                        ElseIf CFF.Name = "ExiRodEmp" Then
                            CFF.Text = "'" & FixString(NomeEmpresa) & "'"
                        ElseIf CFF.Name = "res_filtro" Then
                            CFF.Text = "'" & LoadImpString("F0085") & "'"
                        ElseIf CFF.Name = "res_filtroimp" Then
                            ' strTitulos is not passed through FixString again here. It was
                            ' escaped before the ' + Chr(10) + ' pieces were inserted, and those
                            ' pieces must reach Crystal unchanged to make line breaks.
                            CFF.Text = "'" & strTitulos & "'"
                        ElseIf CFF.Name = "res_texto" Then
                            CFF.Text = "'" & LoadImpString("F0083") & ":'"
                        ElseIf CFF.Name = "res_textoimp" Then
                            ' Descritivo and the other free-text values are escaped with FixString
                            ' because they are placed inside single quotes.
                            CFF.Text = "'" & FixString(Descritivo) & "'"
                        ElseIf CFF.Name = "idioma" Then
                            ' The language code is passed to the report as a value, which its
                            ' formulas can use. The subreports below receive the same value
                            ' separately, because each has its own formula collection.
                            CFF.Text = "'" & FixString(Propriedades.Idioma) & "'"
                        ElseIf CFF.Name = "res_tipotrabalho" Then
                            CFF.Text = "'" & LoadImpString("F0276") & ":'"
                        ElseIf CFF.Name = "res_estado" Then
                            CFF.Text = "'" & LoadImpString("F0095") & ":'"
                        ElseIf CFF.Name = "res_programada" Then
                            CFF.Text = "'" & LoadImpString("F0417") & "'"
                        ElseIf CFF.Name = "res_emcurso" Then
                            CFF.Text = "'" & LoadImpString("F0418") & "'"
                        ElseIf CFF.Name = "res_executada" Then
                            CFF.Text = "'" & LoadImpString("F4019") & "'"
                        ElseIf CFF.Name = "res_aprovada" Then
                            CFF.Text = "'" & LoadImpString("F4020") & "'"
                        ElseIf CFF.Name = "res_terminada" Then
                            CFF.Text = "'" & LoadImpString("F0419") & "'"
                        ElseIf CFF.Name = "res_naorealizada" Then
                            CFF.Text = "'" & LoadImpString("F2349") & "'"
                        ElseIf CFF.Name = "res_encerrada" Then
                            CFF.Text = "'" & LoadImpString("F2943") & "'"

                        ElseIf CFF.Name = "res_otuser1" Then
                            ' Uses the user-defined code label when one is configured, followed by
                            ' a colon. Otherwise it falls back to a generic label plus the slot
                            ' number. For example, CodOT01 = "Lote" gives 'Lote:', and an empty
                            ' CodOT01 gives the F1768 text followed by " 01:". The same pattern is
                            ' used for slot 02 and for the object codes below.
                            CFF.Text = "'" & If(otParam.CodOT01 <> "", FixString(otParam.CodOT01) & ":", LoadImpString("F1768") & " 01:") & "'"
                        ElseIf CFF.Name = "res_otuser2" Then
                            CFF.Text = "'" & If(otParam.CodOT02 <> "", FixString(otParam.CodOT02) & ":", LoadImpString("F1768") & " 02:") & "'"

                        ElseIf CFF.Name = "res_grauurg" Then
                            CFF.Text = "'" & LoadImpString("F0928") & ":'"
                        ElseIf CFF.Name = "res_emerg" Then
                            ' The four urgency-level captions are the names configured in OTParam,
                            ' not resource strings. The res_grauurg heading above them is a
                            ' resource string.
                            CFF.Text = "'" & FixString(otParam.GrauUrgencia01) & "'"
                        ElseIf CFF.Name = "res_urg" Then
                            CFF.Text = "'" & FixString(otParam.GrauUrgencia02) & "'"
                        ElseIf CFF.Name = "res_normal" Then
                            CFF.Text = "'" & FixString(otParam.GrauUrgencia03) & "'"
                        ElseIf CFF.Name = "res_conv" Then
                            CFF.Text = "'" & FixString(otParam.GrauUrgencia04) & "'"
                        ElseIf CFF.Name = "res_objecto" Then
                            ' The object caption depends on the product. "AWW" or "AWWE" use
                            ' string F0617, and every other product uses F0051.
                            CFF.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf CFF.Name = "res_sistema" Then
                            CFF.Text = "'" & LoadImpString("F0528") & ":'"

                        ElseIf CFF.Name = "res_cencusto" Then
                            CFF.Text = "'" & LoadImpString("F0141") & "'"
                        ElseIf CFF.Name = "res_cliente" Then
                            CFF.Text = "'" & LoadImpString("F0053") & "'"

                        ElseIf CFF.Name = "res_coduser1" Then
                            ' Same fallback rule as res_otuser1, but it reads the object code
                            ' labels from ObjectosParam.
                            CFF.Text = "'" & If(cParam.CodObjecto01 <> "", FixString(cParam.CodObjecto01) & ":", LoadImpString("F1768") & " 01:") & "'"
                        ElseIf CFF.Name = "res_coduser2" Then
                            CFF.Text = "'" & If(cParam.CodObjecto02 <> "", FixString(cParam.CodObjecto02) & ":", LoadImpString("F1768") & " 02:") & "'"

                        ElseIf CFF.Name = "res_fmp" Then
                            CFF.Text = "'" & LoadImpString("F0671") & ":'"

                        ElseIf CFF.Name = "res_funcao" Then
                            CFF.Text = "'" & LoadImpString("F0273") & ":'"
                        ElseIf CFF.Name = "res_forncd" Then
                            CFF.Text = "'" & LoadImpString("F0013") & ":'"
                        ElseIf CFF.Name = "res_responsavel" Then
                            CFF.Text = "'" & LoadImpString("F0908") & ":'"

                        ElseIf CFF.Name = "res_prevtdm" Then
                            CFF.Text = "'" & LoadImpString("F0277") & ":'"
                        ElseIf CFF.Name = "res_periodo" Then
                            CFF.Text = "'" & LoadImpString("F0278") & ":'"
                        ElseIf CFF.Name = "dias" Then
                            CFF.Text = "'" & LoadImpString("F0280") & "'"
                        ElseIf CFF.Name = "semanas" Then
                            CFF.Text = "'" & LoadImpString("F0281") & "'"
                        ElseIf CFF.Name = "meses" Then
                            CFF.Text = "'" & LoadImpString("F0282") & "'"

                        ElseIf CFF.Name = "res_profmp" Then
                            CFF.Text = "'" & LoadImpString("F0283") & ":'"

                        ElseIf CFF.Name = "res_data" Then
                            CFF.Text = "'" & LoadImpString("F0104") & ":'"
                        ElseIf CFF.Name = "registo" Then
                            CFF.Text = "'" & LoadImpString("F0112") & "'"
                        ElseIf CFF.Name = "res_dultima" Then
                            CFF.Text = "'" & LoadImpString("F0932") & ":'"
                        ElseIf CFF.Name = "res_dprog" Then
                            ' The same resource string is used for both the plain "res_programada"
                            ' status label and this field label. The only difference is the
                            ' trailing colon added here.
                            CFF.Text = "'" & LoadImpString("F0417") & ":'"
                        ElseIf CFF.Name = "res_dinicio" Then
                            CFF.Text = "'" & LoadImpString("F0123") & ":'"
                        ElseIf CFF.Name = "res_dfim" Then
                            CFF.Text = "'" & LoadImpString("F0124") & ":'"
                        ElseIf CFF.Name = "res_dlimite" Then
                            CFF.Text = "'" & LoadImpString("F0986") & ":'"

                        ElseIf CFF.Name = "res_nped" Then
                            ' Order-request captions in the main report. In the "Pedidos"
                            ' subreport, a formula with the same name, res_nped, gets a different
                            ' string (F0926), so the two are set independently.
                            CFF.Text = "'" & LoadImpString("F1823") & ":'"
                        ElseIf CFF.Name = "res_dataped" Then
                            CFF.Text = "'" & LoadImpString("F0104") & ":'"
                        ElseIf CFF.Name = "res_viaped" Then
                            CFF.Text = "'" & LoadImpString("F0927") & ":'"
                        ElseIf CFF.Name = "res_grauurgencia" Then
                            CFF.Text = "'" & LoadImpString("F0928") & ":'"
                        ElseIf CFF.Name = "res_solicitanteped" Then
                            CFF.Text = "'" & LoadImpString("F0929") & ":'"
                        ElseIf CFF.Name = "res_funcionario" Then
                            CFF.Text = "'" & LoadImpString("F0122") & ":'"
                        ElseIf CFF.Name = "res_clienteped" Then
                            CFF.Text = "'" & LoadImpString("F0053") & ":'"
                        ElseIf CFF.Name = "res_contacto" Then
                            CFF.Text = "'" & LoadImpString("F0272") & ":'"
                        ElseIf CFF.Name = "res_descricao" Then
                            CFF.Text = "'" & LoadImpString("F0137") & ":'"

                        ElseIf CFF.Name = "res_upt01" Then
                            ' These label groups are plain captions with no colon. Other groups
                            ' append ":" inside the quotes.
                            CFF.Text = "'" & LoadImpString("F1651") & "'"
                        ElseIf CFF.Name = "res_upt02" Then
                            CFF.Text = "'" & LoadImpString("F1652") & "'"
                        ElseIf CFF.Name = "res_upt03" Then
                            CFF.Text = "'" & LoadImpString("F1653") & "'"
                        ElseIf CFF.Name = "res_upt04" Then
                            CFF.Text = "'" & LoadImpString("F1667") & "'"

                        ElseIf CFF.Name = "res_vpt01" Then
                            CFF.Text = "'" & LoadImpString("F0528") & "'"
                        ElseIf CFF.Name = "res_vpt02" Then
                            CFF.Text = "'" & LoadImpString("F0272") & "'"
                        ElseIf CFF.Name = "res_vpt03" Then
                            CFF.Text = "'" & LoadImpString("F0261") & "'"
                        ElseIf CFF.Name = "res_vpt04" Then
                            CFF.Text = "'" & LoadImpString("F0262") & "'"
                        ElseIf CFF.Name = "res_vpt05" Then
                            CFF.Text = "'" & LoadImpString("F0263") & "'"

                        ElseIf CFF.Name = "res_tarefasp" Then
                            CFF.Text = "'" & LoadImpString("F0284") & "'"
                        ElseIf CFF.Name = "res_tarefasr" Then
                            CFF.Text = "'" & LoadImpString("F0996") & ":'"

                        ElseIf CFF.Name = "res_hdata" Then
                            CFF.Text = "'" & LoadImpString("F0104") & "'"
                        ElseIf CFF.Name = "res_hini" Then
                            CFF.Text = "'" & LoadImpString("F0123") & "'"
                        ElseIf CFF.Name = "res_hfim" Then
                            CFF.Text = "'" & LoadImpString("F0124") & "'"
                        ElseIf CFF.Name = "res_hhh" Then
                            CFF.Text = "'" & LoadImpString("F0286") & "'"
                        ElseIf CFF.Name = "res_hfunc" Then
                            CFF.Text = "'" & LoadImpString("F0122") & "'"
                        ElseIf CFF.Name = "res_obs" Then
                            CFF.Text = "'" & LoadImpString("F0134") & "'"

                        ElseIf CFF.Name = "res_oelab" Then
                            CFF.Text = "'" & LoadImpString("F1824") & ":'"
                        ElseIf CFF.Name = "res_oaprv" Then
                            CFF.Text = "'" & LoadImpString("F1669") & ":'"

                        ElseIf CFF.Name = "res_ntk" Then
                            CFF.Text = "'" & LoadImpString("F0020") & "'"

                        End If
                    Next

                    ' Subreports are matched by exact name. A subreport whose name is not listed
                    ' keeps its design-time formula text, and a listed name missing from the
                    ' template is simply never reached.
                    For Each RDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        If RDoc.Name = "TipObj" Then
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                ' "TipObj" only needs the language code, which is set the same way
                                ' as in the main report.
                                If CFF.Name = "idioma" Then
                                    CFF.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        ElseIf RDoc.Name = "caract" Then
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                If CFF.Name = "res_caracteristicas" Then
                                    ' The heading joins two resource strings with " - " inside one
                                    ' literal.
                                    CFF.Text = "'" & LoadImpString("F0623") & " - " & LoadImpString("F0141") & "'"
                                ElseIf CFF.Name = "res_caract" Then
                                    CFF.Text = "'" & LoadImpString("F2382") & "'"
                                ElseIf CFF.Name = "res_dsc" Then
                                    CFF.Text = "'" & LoadImpString("F0137") & "'"
                                ElseIf CFF.Name = "idioma" Then
                                    CFF.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        ElseIf RDoc.Name = "Pedidos" Then
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                ' The "aprovado" and "rejeitado" entries get their texts here too,
                                ' so approval states are shown in the loaded language.
                                If CFF.Name = "res_pedext" Then
                                    CFF.Text = "'" & LoadImpString("F1665") & "'"
                                ElseIf CFF.Name = "res_nped" Then
                                    CFF.Text = "'" & LoadImpString("F0926") & ":'"
                                ElseIf CFF.Name = "res_dataped" Then
                                    CFF.Text = "'" & LoadImpString("F0104") & ":'"
                                ElseIf CFF.Name = "res_tituloped" Then
                                    CFF.Text = "'" & LoadImpString("F1663") & ":'"
                                ElseIf CFF.Name = "res_solicitanteped" Then
                                    CFF.Text = "'" & LoadImpString("F0929") & ":'"
                                ElseIf CFF.Name = "res_dscped" Then
                                    CFF.Text = "'" & LoadImpString("F0967") & ":'"
                                ElseIf CFF.Name = "aprovado" Then
                                    CFF.Text = "'" & LoadImpString("F2467") & "'"
                                ElseIf CFF.Name = "rejeitado" Then
                                    CFF.Text = "'" & LoadImpString("F2468") & "'"
                                End If
                            Next
                        ElseIf RDoc.Name = "tarefas" Then
                            ' The task subreport receives the language code along with its section
                            ' and column captions.
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                If CFF.Name = "idioma" Then
                                    CFF.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                ElseIf CFF.Name = "res_prep" Then
                                    CFF.Text = "'" & LoadImpString("F2529") & "'"
                                ElseIf CFF.Name = "res_prev" Then
                                    CFF.Text = "'" & LoadImpString("F4460") & "'"
                                ElseIf CFF.Name = "res_manut" Then
                                    CFF.Text = "'" & LoadImpString("F4461") & "'"
                                ElseIf CFF.Name = "res_final" Then
                                    CFF.Text = "'" & LoadImpString("F4462") & "'"
                                ElseIf CFF.Name = "res_num" Then
                                    CFF.Text = "'" & LoadImpString("F0926") & "'"
                                ElseIf CFF.Name = "res_tarefa" Then
                                    CFF.Text = "'" & LoadImpString("F0284") & "'"
                                ElseIf CFF.Name = "res_result" Then
                                    CFF.Text = "'" & LoadImpString("F0095") & "'"
                                ElseIf CFF.Name = "res_sembiblio" Then
                                    CFF.Text = "'" & LoadImpString("F2538") & "'"
                                ElseIf CFF.Name = "res_obs" Then
                                    CFF.Text = "'" & LoadImpString("F0134") & "'"
                                End If
                            Next
                        ElseIf RDoc.Name = "MaoObraPlan" Then
                            ' "MaoObraPlan", "MateriaisPlan" and "OutrosPlan" share formula names
                            ' such as res_titulo, res_origem and res_rubrica. Each subreport sets
                            ' them separately, and its title string is different.
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                If CFF.Name = "res_titulo" Then
                                    CFF.Text = "'" & LoadImpString("F0044") & "'"
                                ElseIf CFF.Name = "res_origem" Then
                                    CFF.Text = "'" & LoadImpString("F0978") & "'"
                                ElseIf CFF.Name = "res_funcao" Then
                                    CFF.Text = "'" & LoadImpString("F0273") & "'"
                                ElseIf CFF.Name = "res_rubrica" Then
                                    CFF.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf CFF.Name = "res_hh" Then
                                    CFF.Text = "'" & LoadImpString("F0286") & "'"
                                ElseIf CFF.Name = "res_total" Then
                                    CFF.Text = "'" & LoadImpString("F0100") & ":'"
                                End If
                            Next
                        ElseIf RDoc.Name = "MateriaisPlan" Then
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                If CFF.Name = "res_titulo" Then
                                    CFF.Text = "'" & LoadImpString("F0576") & "'"
                                ElseIf CFF.Name = "res_origem" Then
                                    CFF.Text = "'" & LoadImpString("F0978") & "'"
                                ElseIf CFF.Name = "res_artigo" Then
                                    CFF.Text = "'" & LoadImpString("F0045") & "'"
                                ElseIf CFF.Name = "res_rubrica" Then
                                    CFF.Text = "'" & LoadImpString("F0054") & "'"
                                ElseIf CFF.Name = "res_quant" Then
                                    CFF.Text = "'" & LoadImpString("F0192") & "'"
                                End If
                            Next
                        ElseIf RDoc.Name = "OutrosPlan" Then
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                If CFF.Name = "res_titulo" Then
                                    CFF.Text = "'" & LoadImpString("F0674") & "'"
                                ElseIf CFF.Name = "res_origem" Then
                                    CFF.Text = "'" & LoadImpString("F0978") & "'"
                                ElseIf CFF.Name = "res_cod" Then
                                    CFF.Text = "'" & LoadImpString("F0181") & "'"
                                ElseIf CFF.Name = "res_forncd" Then
                                    CFF.Text = "'" & LoadImpString("F0013") & "'"
                                ElseIf CFF.Name = "res_dsc" Then
                                    CFF.Text = "'" & LoadImpString("F0137") & "'"
                                ElseIf CFF.Name = "res_rubrica" Then
                                    CFF.Text = "'" & LoadImpString("F0054") & "'"
                                End If
                            Next
                        ElseIf RDoc.Name = "leituras" Then
                            ' The readings subreport uses F0984 for its date caption, unlike the
                            ' F0104 used for dates elsewhere in this method.
                            For Each CFF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In RDoc.DataDefinition.FormulaFields
                                If CFF.Name = "res_leituras" Then
                                    CFF.Text = "'" & LoadImpString("F2410") & "'"
                                ElseIf CFF.Name = "res_param" Then
                                    CFF.Text = "'" & LoadImpString("F1234") & "'"
                                ElseIf CFF.Name = "res_min" Then
                                    CFF.Text = "'" & LoadImpString("F2406") & "'"
                                ElseIf CFF.Name = "res_max" Then
                                    CFF.Text = "'" & LoadImpString("F2407") & "'"
                                ElseIf CFF.Name = "res_data" Then
                                    CFF.Text = "'" & LoadImpString("F0984") & "'"
                                ElseIf CFF.Name = "res_reg" Then
                                    CFF.Text = "'" & LoadImpString("F0112") & "'"
                                ElseIf CFF.Name = "res_func" Then
                                    CFF.Text = "'" & LoadImpString("F0122") & "'"
                                End If
                            Next
                        End If
                    Next

                End With


                ' On-screen output shows the report in the modal ImpRel viewer. ShowDialog blocks,
                ' so when both outputs are checked, printing starts only after the viewer is
                ' closed.
                If ParaEcrã.Checked Then
                    With TmpRel
                        .CRViewer.ReportSource = report
                        .Text = LoadString("F0973") & ": " & LoadString("F1809")
                        .ShowDialog()
                    End With
                End If

                ' Printing works on the same fully prepared report object, with selection, sorting
                ' and captions already applied.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(report)
                End If

            Catch ex As Exception
                ' Any failure during preparation or output is shown in the Erro form with the
                ' product and the exception message. It is not rethrown, so the caller never sees
                ' it.
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Both statements after Then belong to the single-line If, so Dispose runs only
                ' when a report exists. This runs on success and on error alike.
                If report IsNot Nothing Then report.Close() : report.Dispose()
                ' The viewer form is disposed whether or not it was shown.
                TmpRel.Dispose()
            End Try

        End If

    End Sub


#End Region

End Class
