' Builds, fills and shows or prints a work-order intervention report from the Crystal Reports
' template loaded as "OTOT7". ImprimirOTIntervenção first narrows the record selection according
' to which option control is checked and records a matching filter caption. It then optionally
' retargets the first sort field, and writes localized label text into the formula fields of the
' main report and of each named subreport. The form's ParaEcrã and ParaImpressora choices decide
' whether the finished document goes to a modal viewer, to the printer, or to both in that order.
' Errors from any step are shown in an Erro dialog, and the report and viewer are released
' afterwards either way.
Imports Microsoft.VisualBasic.ApplicationServices
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data
Imports ObsaRen
Imports ObsaRen.Funções
Imports ObsaRen.Propriedades

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form


    Sub ImprimirOTIntervenção()

        ' Caption text for the report's filter line. It stays empty when none of OpUm, OpSel or
        ' OpTodos is checked, and in that case the selection formula is also left as the template
        ' defines it.
        Dim FiltroImp As String = String.Empty
        Dim ImpR As ImpRel = New ImpRel
        Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim OP As ObjectosParam = New ObjectosParam
        Dim OT As OTParam = New OTParam

        ' Loads the "OTOT7" template into Report. All configuration below runs only if Report is
        ' still not Nothing after this call.
        CarregarRelatorio("OTOT7", Report)

        If (Not Report Is Nothing) Then
            Try
                With Report
                    With .DataDefinition
                        ' Exactly one branch of this chain adds to the template's existing
                        ' selection formula. The order of the checks decides which option wins if
                        ' more than one control reports Checked.
                        If OpUm.Checked Then
                            ' Appends a clause that starts with AND and has no separator before
                            ' it. The template's own formula must therefore already hold a
                            ' condition for the result to parse. The work-order code comes from
                            ' OpUm.Tag, not from its visible text.
                            .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Calibra.CodOrdClb} = '" & FixString(OpUm.Tag) & "' ")
                            ' When the form is tagged "Pedidos", the caption shows the general
                            ' Filtro text. Otherwise it shows a resource label followed by the
                            ' single order's visible text.
                            If Me.Tag = "Pedidos" Then
                                FiltroImp = FixString(Filtro)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, Chr(10), "")
                            Else
                                FiltroImp = LoadImpString("F0060") & " " & FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' The clause returned for the selected orders is appended exactly as
                            ' returned, with no connector added here.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas()
                            FiltroImp = FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' Condição is appended as is, like the selected-orders clause above.
                            ' The caption is built from Filtro with the same line-break conversion
                            ' as the Pedidos branch.
                            .RecordSelectionFormula = .RecordSelectionFormula & Condição
                            FiltroImp = FixString(Filtro)
                            FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, Chr(10), "")
                        End If
                        ' Sorting is only changed when the template already defines a sort field.
                        ' Only the first sort field is replaced, and any further ones keep their
                        ' template settings.
                        If .SortFields.Count >= 1 Then
                            ' These four field choices are computed values in the report, so they
                            ' are matched to formula fields by name. If a name is not found, the
                            ' template's sort field stays as it was, but the direction below is
                            ' still applied to it.
                            If OrdImprimir.Campo = "DataProg" Then
                                Dim ff1 As FormulaFieldDefinition = .FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "dataprog")
                                If Not ff1 Is Nothing Then
                                    .SortFields(0).Field = ff1
                                End If
                            ElseIf OrdImprimir.Campo = "Entidade" Then
                                Dim ff2 As FormulaFieldDefinition = .FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "colentidade")
                                If Not ff2 Is Nothing Then
                                    .SortFields(0).Field = ff2
                                End If
                            ElseIf OrdImprimir.Campo = "Interventor" Then
                                Dim ff3 As FormulaFieldDefinition = .FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "interventor")
                                If Not ff3 Is Nothing Then
                                    .SortFields(0).Field = ff3
                                End If
                            ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                                Dim ff4 As FormulaFieldDefinition = .FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "DscOT")
                                If Not ff4 Is Nothing Then
                                    .SortFields(0).Field = ff4
                                End If
                            Else
                                ' Any other choice is treated as a database column, looked up by
                                ' table and field name. An unknown table or field throws here, and
                                ' the Catch below reports it before anything is shown or printed.
                                .SortFields(0).Field = Report.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            ' Applied whenever the sort block runs, including when no matching
                            ' formula field was found above.
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With
                    ' OP and OT are replaced by the shared parameter objects, and the loop below
                    ' reads them for the object code labels and the urgency-level texts.
                    OP = Propriedades.ObjectosParam
                    OT = Propriedades.OTParam

                    ' Each formula field whose name is listed gets its text replaced by a quoted
                    ' string constant. Fields not listed keep the expression from the template.
                    ' Some labels add a trailing colon inside the quotes, for example "'" & text &
                    ' ":'".
                    For Each fd As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case fd.Name
                            Case "res_tit" : fd.Text = "'" & LoadImpString("F0050") & "'"
                            Case "ExiRodEmp" : fd.Text = "'" & FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : fd.Text = "'" & LoadImpString("F0085") & "'"
                            ' Embeds the filter caption built above. After the line-break
                            ' conversion, this may be a concatenation expression rather than a
                            ' single literal.
                            Case "res_filtroimp" : fd.Text = "'" & FiltroImp & "'"
                            Case "res_texto" : fd.Text = "'" & LoadImpString("F0083") & ":'"
                            ' Descritivo is written through FixString, like the other free-text
                            ' values taken from properties.
                            Case "res_textoimp" : fd.Text = "'" & FixString(Descritivo) & "'"
                            ' The language code is passed to the report as a string. The same
                            ' value is written again into the caract, TipObj and tarefas
                            ' subreports, because each subreport has its own formula fields.
                            Case "idioma" : fd.Text = "'" & FixString(Propriedades.Idioma) & "'"
                            Case "res_tipotrabalho" : fd.Text = "'" & LoadImpString("F0276") & ":'"
                            Case "res_estado" : fd.Text = "'" & LoadImpString("F0095") & ":'"
                            Case "res_programada" : fd.Text = "'" & LoadImpString("F0417") & "'"
                            Case "res_emcurso" : fd.Text = "'" & LoadImpString("F0418") & "'"
                            Case "res_executada" : fd.Text = "'" & LoadImpString("F4019") & "'"
                            Case "res_aprovada" : fd.Text = "'" & LoadImpString("F4020") & "'"
                            Case "res_terminada" : fd.Text = "'" & LoadImpString("F0419") & "'"
                            Case "res_naorealizada" : fd.Text = "'" & LoadImpString("F2349") & "'"
                            Case "res_encerrada" : fd.Text = "'" & LoadImpString("F2943") & "'"
                            Case "res_grauurg" : fd.Text = "'" & LoadImpString("F0928") & ":'"
                            ' The four urgency-level labels come from the OT parameter object
                            ' rather than from the resource strings. They follow the order
                            ' GrauUrgencia01 to 04.
                            Case "res_emerg" : fd.Text = "'" & FixString(OT.GrauUrgencia01) & "'"
                            Case "res_urg" : fd.Text = "'" & FixString(OT.GrauUrgencia02) & "'"
                            Case "res_normal" : fd.Text = "'" & FixString(OT.GrauUrgencia03) & "'"
                            Case "res_conv" : fd.Text = "'" & FixString(OT.GrauUrgencia04) & "'"
                            ' Chooses between two resource keys by product. "AWW" or "AWWE" uses
                            ' F0617, and any other product uses F0051. Because Or is not
                            ' short-circuiting, both comparisons are always evaluated.
                            Case "res_objecto" : fd.Text = "'" & LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                            Case "res_sistema" : fd.Text = "'" & LoadImpString("F0528") & ":'"
                            Case "res_cencusto" : fd.Text = "'" & LoadImpString("F0141") & "'"
                            Case "res_cliente" : fd.Text = "'" & LoadImpString("F0053") & "'"
                            Case "res_morada" : fd.Text = "'" & LoadImpString("F0264") & ":'"
                            Case "res_codpst" : fd.Text = "'" & LoadImpString("F0265") & ":'"
                            Case "res_coduser1" : fd.Text = "'" & If(OP.CodObjecto01 <> "", FixString(OP.CodObjecto01) & ":", LoadImpString("F1768") & " 01:") & "'"
                            Case "res_coduser2" : fd.Text = "'" & If(OP.CodObjecto02 <> "", FixString(OP.CodObjecto02) & ":", LoadImpString("F1768") & " 02:") & "'"
                            Case "res_dadosop" : fd.Text = "'" & LoadImpString("F0700") & ":'"
                            Case "res_ultregisto" : fd.Text = "'" & LoadImpString("F0701") & ":'"
                            Case "res_calcreg" : fd.Text = "'" & LoadImpString("F0702") & "'"
                            Case "res_inactivo" : fd.Text = "'" & LoadImpString("F0703") & "'"
                            Case "res_data" : fd.Text = "'" & LoadImpString("F0104") & ":'"
                            Case "res_desde" : fd.Text = "'" & LoadImpString("F0699") & ":'"
                            Case "res_carac" : fd.Text = "'" & LoadImpString("F0623") & ":'"
                            Case "res_tipoobjecto" : fd.Text = "'" & LoadImpString("F0551") & ":'"
                            Case "res_fmp" : fd.Text = "'" & LoadImpString("F0671") & ":'"
                            Case "res_funcao" : fd.Text = "'" & LoadImpString("F0273") & ":'"
                            Case "res_forncd" : fd.Text = "'" & LoadImpString("F0013") & ":'"
                            Case "res_responsavel" : fd.Text = "'" & LoadImpString("F0908") & ":'"
                            Case "res_prevtdm" : fd.Text = "'" & LoadImpString("F0277") & ":'"
                            Case "res_periodo" : fd.Text = "'" & LoadImpString("F0278") & ":'"
                            Case "dias" : fd.Text = "'" & LoadImpString("F0280") & "'"
                            Case "semanas" : fd.Text = "'" & LoadImpString("F0281") & "'"
                            Case "meses" : fd.Text = "'" & LoadImpString("F0282") & "'"
                            Case "res_profmp" : fd.Text = "'" & LoadImpString("F0283") & ":'"
                            Case "res_data" : fd.Text = "'" & LoadImpString("F0104") & ":'"
                            Case "registo" : fd.Text = "'" & LoadImpString("F0112") & "'"
                            Case "res_dultima" : fd.Text = "'" & LoadImpString("F0932") & ":'"
                            Case "res_dprog" : fd.Text = "'" & LoadImpString("F0417") & ":'"
                            Case "res_dinicio" : fd.Text = "'" & LoadImpString("F0123") & ":'"
                            Case "res_dfim" : fd.Text = "'" & LoadImpString("F0124") & ":'"
                            Case "res_dlimite" : fd.Text = "'" & LoadImpString("F0986") & ":'"
                            Case "res_nped" : fd.Text = "'" & LoadImpString("F1823") & ":'"
                            Case "res_dataped" : fd.Text = "'" & LoadImpString("F0104") & ":'"
                            Case "res_viaped" : fd.Text = "'" & LoadImpString("F0927") & ":'"
                            Case "res_grauurgencia" : fd.Text = "'" & LoadImpString("F0928") & ":'"
                            Case "res_solicitanteped" : fd.Text = "'" & LoadImpString("F0929") & ":'"
                            Case "res_funcionario" : fd.Text = "'" & LoadImpString("F0122") & ":'"
                            Case "res_clienteped" : fd.Text = "'" & LoadImpString("F0053") & ":'"
                            Case "res_contacto" : fd.Text = "'" & LoadImpString("F0272") & ":'"
                            Case "res_descricao" : fd.Text = "'" & LoadImpString("F0137") & ":'"
                            Case "res_upt01" : fd.Text = "'" & LoadImpString("F1651") & "'"
                            Case "res_upt02" : fd.Text = "'" & LoadImpString("F1652") & "'"
                            Case "res_upt03" : fd.Text = "'" & LoadImpString("F1653") & "'"
                            Case "res_upt04" : fd.Text = "'" & LoadImpString("F1667") & "'"
                            Case "res_vpt01" : fd.Text = "'" & LoadImpString("F0528") & "'"
                            Case "res_vpt02" : fd.Text = "'" & LoadImpString("F0272") & "'"
                            Case "res_vpt03" : fd.Text = "'" & LoadImpString("F0261") & "'"
                            Case "res_vpt04" : fd.Text = "'" & LoadImpString("F0262") & "'"
                            Case "res_vpt05" : fd.Text = "'" & LoadImpString("F0263") & "'"
                            Case "res_tarefasp" : fd.Text = "'" & LoadImpString("F0284") & "'"
                            Case "res_tarefasr" : fd.Text = "'" & LoadImpString("F0996") & ":'"
                            Case "res_hdata" : fd.Text = "'" & LoadImpString("F0104") & "'"
                            Case "res_hini" : fd.Text = "'" & LoadImpString("F0123") & "'"
                            Case "res_hfim" : fd.Text = "'" & LoadImpString("F0124") & "'"
                            Case "res_hhh" : fd.Text = "'" & LoadImpString("F0286") & "'"
                            Case "res_hfunc" : fd.Text = "'" & LoadImpString("F0122") & "'"
                            Case "res_obs" : fd.Text = "'" & LoadImpString("F0134") & "'"
                            Case "res_oelab" : fd.Text = "'" & LoadImpString("F1824") & ":'"
                            Case "res_oaprv" : fd.Text = "'" & LoadImpString("F1669") & ":'"
                            Case "res_ntk" : fd.Text = "'" & LoadImpString("F0020") & "'"
                        End Select
                    Next
                    ' Subreports are matched by name, and each has its own set of formula fields
                    ' to label. A subreport whose name is not listed here is left exactly as the
                    ' template defines it.
                    For Each rpt As ReportDocument In Report.Subreports
                        Select Case rpt.Name
                            ' Sets the section heading from two resource strings joined by " - ",
                            ' then the column labels and the language code.
                            Case "caract"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "res_caracteristicas" : fd.Text = "'" & LoadImpString("F0623") & " - " & LoadImpString("F0141") & "'"
                                        Case "res_caract" : fd.Text = "'" & LoadImpString("F2382") & "'"
                                        Case "res_dsc" : fd.Text = "'" & LoadImpString("F0137") & "'"
                                        Case "idioma" : fd.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                    End Select
                                Next
                            Case "TipObj"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "idioma" : fd.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                    End Select
                                Next
                            ' The Pedidos subreport gets its own order-number label (F0926) and
                            ' field labels. These differ from the same-named res_nped formula in
                            ' the main report, which uses F1823.
                            Case "Pedidos"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "res_pedext" : fd.Text = "'" & LoadImpString("F1665") & "'"
                                        Case "res_nped" : fd.Text = "'" & LoadImpString("F0926") & ":'"
                                        Case "res_dataped" : fd.Text = "'" & LoadImpString("F0104") & ":'"
                                        Case "res_tituloped" : fd.Text = "'" & LoadImpString("F1663") & ":'"
                                        Case "res_solicitanteped" : fd.Text = "'" & LoadImpString("F0929") & ":'"
                                        Case "res_dscped" : fd.Text = "'" & LoadImpString("F0967") & ":'"
                                        Case "aprovado" : fd.Text = "'" & LoadImpString("F2467") & "'"
                                        Case "rejeitado" : fd.Text = "'" & LoadImpString("F2468") & "'"
                                    End Select
                                Next
                            ' Beyond the column labels, this sets texts for res_prep, res_prev,
                            ' res_manut, res_final and res_sembiblio, plus the language code.
                            Case "tarefas"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "idioma" : fd.Text = "'" & FixString(Propriedades.Idioma) & "'"
                                        Case "res_prep" : fd.Text = "'" & LoadImpString("F2529") & "'"
                                        Case "res_prev" : fd.Text = "'" & LoadImpString("F4460") & "'"
                                        Case "res_manut" : fd.Text = "'" & LoadImpString("F4461") & "'"
                                        Case "res_final" : fd.Text = "'" & LoadImpString("F4462") & "'"
                                        Case "res_num" : fd.Text = "'" & LoadImpString("F0926") & "'"
                                        Case "res_tarefa" : fd.Text = "'" & LoadImpString("F0284") & "'"
                                        Case "res_result" : fd.Text = "'" & LoadImpString("F0095") & "'"
                                        Case "res_sembiblio" : fd.Text = "'" & LoadImpString("F2538") & "'"
                                    End Select
                                Next
                            ' MaoObraPlan, MateriaisPlan and OutrosPlan share res_titulo,
                            ' res_origem and res_rubrica. Each gives res_titulo its own resource
                            ' key, so one template field name is used for three different
                            ' headings.
                            Case "MaoObraPlan"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "res_titulo" : fd.Text = "'" & LoadImpString("F0044") & "'"
                                        Case "res_origem" : fd.Text = "'" & LoadImpString("F0978") & "'"
                                        Case "res_funcao" : fd.Text = "'" & LoadImpString("F0273") & "'"
                                        Case "res_rubrica" : fd.Text = "'" & LoadImpString("F0054") & "'"
                                        Case "res_hh" : fd.Text = "'" & LoadImpString("F0286") & "'"
                                        Case "res_total" : fd.Text = "'" & LoadImpString("F0100") & ":'"
                                    End Select
                                Next
                            Case "MateriaisPlan"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "res_titulo" : fd.Text = "'" & LoadImpString("F0576") & "'"
                                        Case "res_origem" : fd.Text = "'" & LoadImpString("F0978") & "'"
                                        Case "res_artigo" : fd.Text = "'" & LoadImpString("F0045") & "'"
                                        Case "res_rubrica" : fd.Text = "'" & LoadImpString("F0054") & "'"
                                        Case "res_quant" : fd.Text = "'" & LoadImpString("F0192") & "'"
                                    End Select
                                Next
                            Case "OutrosPlan"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "res_titulo" : fd.Text = "'" & LoadImpString("F0674") & "'"
                                        Case "res_origem" : fd.Text = "'" & LoadImpString("F0978") & "'"
                                        Case "res_cod" : fd.Text = "'" & LoadImpString("F0181") & "'"
                                        Case "res_forncd" : fd.Text = "'" & LoadImpString("F0013") & "'"
                                        Case "res_dsc" : fd.Text = "'" & LoadImpString("F0137") & "'"
                                        Case "res_rubrica" : fd.Text = "'" & LoadImpString("F0054") & "'"
                                    End Select
                                Next
                            ' The readings subreport labels its date column with F0984, not the
                            ' F0104 used for most other date labels.
                            Case "leituras"
                                For Each fd As FormulaFieldDefinition In rpt.DataDefinition.FormulaFields
                                    Select Case fd.Name
                                        Case "res_leituras" : fd.Text = "'" & LoadImpString("F2410") & "'"
                                        Case "res_param" : fd.Text = "'" & LoadImpString("F1234") & "'"
                                        Case "res_min" : fd.Text = "'" & LoadImpString("F2406") & "'"
                                        Case "res_max" : fd.Text = "'" & LoadImpString("F2407") & "'"
                                        Case "res_data" : fd.Text = "'" & LoadImpString("F0984") & "'"
                                        Case "res_reg" : fd.Text = "'" & LoadImpString("F0112") & "'"
                                        Case "res_func" : fd.Text = "'" & LoadImpString("F0122") & "'"
                                    End Select
                                Next
                        End Select
                    Next
                End With
                ' The viewer is shown modally, so the code does not reach the printer check until
                ' the window is closed. If both options are checked, the report is previewed first
                ' and then printed.
                If ParaEcrã.Checked Then
                    With ImpR
                        .CRViewer.ReportSource = Report
                        ' The window title uses LoadString, not the LoadImpString used for the
                        ' report labels, joined with ": ".
                        .Text = LoadString("F0973") & ": " & LoadString("F1866")
                        .ShowDialog()
                    End With
                End If
                ' Printing uses the same fully configured Report object that the viewer displayed.
                If ParaImpressora.Checked Then ImprimirRelatório(Report)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        ' The cleanup sits outside the Try, so the report is closed and disposed after an error as
        ' well as after success.
        If Not Report Is Nothing Then
            Report.Close()
            Report.Dispose()
        End If
        ' The viewer form is disposed whether or not it was ever shown.
        ImpR.Dispose()
    End Sub

End Class
