' Loads the "OTFact" Crystal Reports template, narrows its records with an extra selection
' condition and fills the label formula fields of the main report and of four named subreports
' with localized text. It then shows the report in a modal viewer, sends it to the printer, or
' both, depending on two check boxes on the form. Every formula text written here is wrapped in
' single quotes, so Crystal evaluates it as a constant string and not as a field or expression.
' Any exception goes to an error dialog, and the report document is closed and disposed in the
' Finally block once output is done.
Imports ObsaRen
Imports Mww5G.Main

Partial Public Class Imprimir
    Inherits Form

    ''' <summary>
    ''' Runs the whole load, fill and output sequence in one call, using the form's Condição and
    ''' Descritivo values and the two output check boxes as inputs.
    ''' </summary>
    Public Sub ImprimirOTFactura()
        Dim objrel As New ImpRel
        ' create a report document object.
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim Objectos As New ObsaRen.ObjectosParam

        Main.CarregarRelatorio("OTFact", rpt)

        ' Everything below runs only when rpt refers to a document.
        If Not rpt Is Nothing Then
            Try
                ' The condition is concatenated onto whatever selection formula the template
                ' already holds, so its text has to read as a valid continuation of that formula;
                ' with an empty template formula it stands alone.
                rpt.RecordSelectionFormula += Condição
                ' The shared parameter object supplies the user-defined codes used for the
                ' res_coduser1 and res_coduser2 labels below.
                Objectos = Propriedades.ObjectosParam

                ' Formula fields are matched by exact name; any field not listed keeps the text
                ' stored in the template.
                For Each FieldDefinition As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rpt.DataDefinition.FormulaFields

                    Select Case FieldDefinition.Name

                        Case "res_tit"
                            ' Values taken from Propriedades or the form pass through FixString
                            ' before quoting, while texts from LoadImpString are quoted directly.
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F3423") & "'"

                        Case "ExiRodEmp"
                            FieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        Case "res_texto"
                            ' The colon sits inside the quotes, so a loaded text X becomes the
                            ' formula 'X:' and prints as "X:".
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0083") + ":'"

                        Case "res_textoimp"
                            FieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"

                        Case "idioma"
                            FieldDefinition.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                        Case "res_entidade"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0105") & "'"

                        Case "res_objecto"
                            ' Products "AWW" and "AWWE" get label key F0617; every other product
                            ' gets F0051.
                            FieldDefinition.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + ":'"

                        Case "res_sistema"
                            FieldDefinition.Text = "'" + Funções.LoadImpString("F0528") + ":'"

                        Case "res_cencusto"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0141") & "'"

                        Case "res_cliente"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0053") & "'"

                        Case "res_coduser1"
                            ' An empty code falls back to a numbered generic label, so a loaded
                            ' text L gives 'L 1:'. A code such as ABC gives 'ABC:' instead.
                            FieldDefinition.Text = If(Objectos.CodObjecto01 = "", "'" & Funções.LoadImpString("F1768") & " 1:'", "'" & Funções.FixString(Objectos.CodObjecto01) & ":'")

                        Case "res_coduser2"
                            FieldDefinition.Text = If(Objectos.CodObjecto02 = "", "'" & Funções.LoadImpString("F1768") & " 2:'", "'" & Funções.FixString(Objectos.CodObjecto02) & ":'")

                        Case "res_tarefasr"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0937") & "'"

                        Case "res_subtotal"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"

                        Case "res_desc"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F2733") & ":'"

                        Case "res_iva"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0138") & ":'"

                        Case "res_total"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F2219") & ":'"

                        Case "res_ntk"
                            FieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"

                    End Select
                Next

                ' Invocar Sub-Relatórios
                For Each sub1 As CrystalDecisions.CrystalReports.Engine.ReportDocument In rpt.Subreports
                    ' Subreports have their own formula collections. Labels such as res_desc,
                    ' res_iva and res_subtotal must therefore be set again inside each subreport
                    ' even though the main report already set them.
                    Select Case sub1.Name

                        ' The task subreport is the only one with result labels (done, not done,
                        ' ok, not ok) and no price or tax labels.
                        Case "tarefas"
                            For Each FieldDefinition As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In sub1.DataDefinition.FormulaFields
                                Select Case FieldDefinition.Name
                                    Case "res_prep"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F2529") + "'"

                                    Case "res_num"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F0926") + "'"

                                    Case "res_tarefa"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F0284") + "'"

                                    Case "res_result"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F0095") + "'"

                                    Case "res_realz"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F2539") + "'"

                                    Case "res_naorealz"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F2349") + "'"

                                    Case "res_nok"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F4438") + "'"

                                    Case "res_ok"
                                        FieldDefinition.Text = "'" + Funções.LoadImpString("F0075") + "'"

                                End Select
                            Next

                        ' Each of the three cost subreports gets its own res_titulo key but shares
                        ' the same keys for price, discount, tax and subtotal.
                        Case "MaoObra"
                            For Each FieldDefinition As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In sub1.DataDefinition.FormulaFields
                                Select Case FieldDefinition.Name
                                    Case "res_titulo"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0044") & "'"

                                    Case "res_func"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0273") & "'"

                                    Case "res_hh"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0125") & "'"

                                    Case "res_preco"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F2222") & "'"

                                    Case "res_desc"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F2733") & ":'"

                                    Case "res_iva"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0138") & ":'"

                                    Case "res_subtotal"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"

                                End Select
                            Next

                        ' Materials lists article and quantity columns in place of the worker and
                        ' hours columns of the labour subreport.
                        Case "Materiais"
                            For Each FieldDefinition As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In sub1.DataDefinition.FormulaFields
                                Select Case FieldDefinition.Name
                                    Case "res_titulo"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0576") & "'"

                                    Case "res_artigo"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0045") & "'"

                                    Case "res_quant"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0192") & "'"

                                    Case "res_preco"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F2222") & "'"

                                    Case "res_desc"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F2733") & ":'"

                                    Case "res_iva"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0138") & ":'"

                                    Case "res_subtotal"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"

                                End Select
                            Next

                        ' The last cost subreport labels its item column with res_dsc, distinct
                        ' from res_desc, which carries the discount label here as in the others.
                        Case "Outros"
                            For Each FieldDefinition As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In sub1.DataDefinition.FormulaFields
                                Select Case FieldDefinition.Name
                                    Case "res_titulo"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0674") & "'"

                                    Case "res_dsc"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0137") & "'"

                                    Case "res_preco"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F2222") & "'"

                                    Case "res_desc"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F2733") & ":'"

                                    Case "res_iva"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0138") & ":'"

                                    Case "res_subtotal"
                                        FieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"

                                End Select
                            Next

                    End Select
                Next

                ' Se Opção ViewReport escolhido
                If ParaEcrã.Checked Then
                    ' The report source must be assigned before ShowDialog. Because the dialog is
                    ' modal, execution stays here until the viewer is closed.
                    With objrel
                        .CRViewer.ReportSource = rpt
                        ' The window title uses LoadString with the same key that the res_tit
                        ' label reads through LoadImpString.
                        .Text = Funções.LoadString("F3423")
                        .ShowDialog()
                    End With
                End If

                ' Se Opção PrintReport escolhido
                If ParaImpressora.Checked Then
                    ' When both boxes are checked, printing starts only after the viewer is
                    ' closed. When neither is checked, the report is filled but nothing is output.
                    Main.ImprimirRelatório(rpt)
                End If
            Catch ex As Exception
                ' The error dialog receives the current product and the exception message,
                ' replacing any output for this run.
                Dim MsgErro As New Global.ObsaRen.Erro
                MsgErro.Produto = Principal.Produto
                MsgErro.CodErro.Text = ex.Message
                MsgErro.ShowDialog()
            Finally
                ' The Finally block runs after the modal viewer and the print call have returned,
                ' so the document is released only once it is no longer displayed or printed, on
                ' success and on error alike.
                If rpt IsNot Nothing Then rpt.Close() : rpt.Dispose()
            End Try
        End If
    End Sub

End Class
