' Builds the order-processing status summary from the "Enc3" Crystal report, then shows it on
' screen, sends it to the printer, or both. The single method first narrows the report's record
' selection according to which option button is checked, and builds a matching filter caption. It
' then fills the formula fields of the main report and of the "artigos", "outros" and "custos"
' subreports with quoted label strings. After that it hands the configured report to the ImpRel
' viewer dialog and/or to Main.ImprimirRelatório. Any exception is reported through the Erro form,
' and the viewer and report are always released at the end.
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports WinCtrl.Controlo
Imports System.ComponentModel

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

#Region "Imprimir Resumo do Estado do Processamento de Encomendas"
    Public Sub ImprimirResumoEstado()
        Dim Filtro As String = String.Empty
        ' The viewer form is created before the Try so that the Finally block can dispose it
        ' whether or not it was ever shown.
        Dim ImpRel As New ImpRel
        Dim ImpEcrã As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The report is loaded into ImpEcrã by Main.CarregarRelatorio; if ImpEcrã is Nothing
        ' afterwards, nothing is configured, shown or printed.
        Call Main.CarregarRelatorio("Enc3", ImpEcrã)
        If ImpEcrã IsNot Nothing Then
            Try
                With ImpEcrã
                    ' Only the first checked option among OpUm, OpSel and OpTodos is applied. If
                    ' none is checked, the loaded selection formula is left unchanged and Filtro
                    ' stays empty.
                    If OpUm.Checked() = True Then
                        ' The appended fragments begin with "AND", so they are joined onto
                        ' whatever condition the loaded report formula already holds. OpUm.Tag is
                        ' concatenated as-is as the value compared with UltRqcEnc.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.StaRqcEnc})) AND ({ReqEnc.StaRqcEnc} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        ' The caption printed in the report's filter area is a loaded label
                        ' followed by the option text, passed through FixString before it is
                        ' placed inside a quoted formula literal.
                        Filtro = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked() = True Then
                        ' For the selected-orders option, the whole selection fragment comes from
                        ' FiltroEncomendasSeleccionadas, and the caption is just the option's
                        ' text.
                        .RecordSelectionFormula &= FiltroEncomendasSeleccionadas()
                        Filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked() = True Then
                        ' For the all-orders option, the class-level Condição is prepended to the
                        ' status test, so it must already be valid formula text that ends where
                        ' "AND" can follow.
                        .RecordSelectionFormula &= Condição & "AND (Not IsNull({ReqEnc.StaRqcEnc})) AND ({ReqEnc.StaRqcEnc} <> '') "
                        Filtro = Funções.FixString(Me.Filtro)
                        ' Turns a multi-line filter description into a Crystal string expression.
                        ' Each CR closes the literal, adds Chr(10) and reopens the literal.
                        ' Example: "A" CR LF "B" becomes A' + Chr(10) + 'B, which is wrapped in
                        ' quotes at res_filtroimp to give 'A' + Chr(10) + 'B'.
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        ' Removing LF after the CR replacement makes a CRLF pair produce a single
                        ' Chr(10), and a lone LF produces nothing.
                        Filtro = Replace(Filtro, vbLf, "")
                    End If
                    ' Each formula field is matched by its name. The assigned text must be a valid
                    ' Crystal formula, so every value is wrapped in single quotes to form a string
                    ' literal. Fields with any other name keep the formula designed in the report.
                    For Each item As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_tit" Then
                            item.Text = "'" & Funções.LoadImpString("F2826") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "ExiRodEmp" Then
                            item.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtro" Then
                            item.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_filtroimp" Then
                            item.Text = "'" & Filtro & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_texto" Then
                            ' The colon is placed inside the quotes, so it becomes part of the
                            ' displayed label.
                            item.Text = "'" & Funções.LoadImpString("F0083") + ":'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_textoimp" Then
                            item.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "idioma" Then
                            item.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_grupo" Then
                            item.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "grupo1" Then
                            ' Unlike its neighbours, grupo1 receives the literal text StaRqcEnc
                            ' instead of a loaded label string.
                            item.Text = "'StaRqcEnc'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_forneced" Then
                            item.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_responsavel" Then
                            item.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_estado" Then
                            ' res_estado uses the same label key as res_grupo, so both show the
                            ' same text.
                            item.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_drf" Then
                            item.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_enc" Then
                            item.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_emi" Then
                            item.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_par" Then
                            item.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_rec" Then
                            item.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_data" Then
                            item.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_moeda" Then
                            item.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_moedaglobal" Then
                            item.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_valor" Then
                            item.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_total" Then
                            item.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_subtotal" Then
                            item.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf CType(item, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_ntk" Then
                            item.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next item
                    ' Subreports are matched by name, and each one gets its own set of labels. A
                    ' field name such as res_desc that appears in more than one subreport is set
                    ' separately in each. Subreports with other names are left untouched.
                    For Each item As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        If item.Name = "artigos" Then
                            For Each subitem As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In item.DataDefinition.FormulaFields
                                If CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_artigo" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_qtenc" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2725") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_qtrec" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2726") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_und" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_cstunit" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_desc" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_totenc" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_totrec" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2728") & "'"
                                End If
                            Next subitem
                        ElseIf item.Name = "outros" Then
                            For Each subitem As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In item.DataDefinition.FormulaFields
                                If CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dscreg" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_custo" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_desc" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_totenc" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_totrec" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F2728") & "'"
                                End If
                            Next subitem
                        ElseIf item.Name = "custos" Then
                            For Each subitem As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In item.DataDefinition.FormulaFields
                                If CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_dscreg" Then
                                    ' In "custos", res_dscreg gets a different label key than the
                                    ' field of the same name in "outros".
                                    subitem.Text = "'" & Funções.LoadImpString("F2747") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_val" Then
                                    subitem.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                ElseIf CType(subitem, CrystalDecisions.CrystalReports.Engine.FieldDefinition).Name = "res_pct" Then
                                    ' res_pct is given a bare percent sign, with no loaded label.
                                    subitem.Text = "'%'"
                                End If
                            Next subitem
                        End If
                    Next item
                End With
                ' The two destinations are checked independently. Because ShowDialog is modal,
                ' printing starts only after the viewer is closed when both are checked. When
                ' neither is checked, the report is configured and then simply released.
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = ImpEcrã
                        ' The viewer's window title uses LoadString, while the labels inside the
                        ' report use LoadImpString, with the same key as res_tit.
                        .Text = Funções.LoadString("F2826")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ' Printing receives the same configured ReportDocument, so it carries the same
                    ' selection formula and labels as the on-screen view.
                    Call Main.ImprimirRelatório(ImpEcrã)
                End If
            Catch ex As Exception
                ' A failure anywhere in configuring, showing or printing is shown to the user
                ' through the Erro form with the exception message, and is not rethrown to the
                ' caller.
                Dim Excepção As New Erro
                With Excepção
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                Excepção.ShowDialog()
            Finally
                ' Runs after success or failure. The viewer is disposed first, then the report is
                ' closed and disposed.
                ImpRel.Dispose()
                ' In this single-line If, both Close and Dispose run only when the report exists.
                If ImpEcrã IsNot Nothing Then ImpEcrã.Close() : ImpEcrã.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Propriedades"

#End Region

End Class
