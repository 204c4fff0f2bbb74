' Builds, shows and prints Crystal Reports from this form. Two of them are hour totals, one by
' object and one by work order, and both use the RelCadapHoras template. The other two are
' detailed supply entry listings, one grouped by cost centre and one by internal client, and both
' use the RegA2 template. Each method loads a ReportDocument through Main.CarregarRelatorio,
' narrows its record selection formula, fills the report's formula fields with localized captions
' and the current filter text, and then outputs it. When ParaEcra is checked it opens an ImpRel
' viewer dialog, and when ParaImpressora is checked it calls Main.ImprimirRelatório; if both are
' checked it does both, viewer first. Errors go to an Erro dialog, and the Finally block closes
' and disposes the loaded report.
Imports System.Windows.Forms
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Variáveis"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Reports total hours grouped by object. The record filter uses the value returned by
    ''' CarregarHoras("CodObjeto"), so that call must succeed before any formula is touched; if it
    ''' throws, the Catch shows the message and nothing is displayed.
    ''' </summary>
    Public Sub ImprimirHorasObjecto()
        ' Stays -1 only if CarregarHoras throws, and in that case it is never used.
        Dim CodObjecto As Int32 = -1
        Dim DesObjecto As String = String.Empty

        ' The viewer form is created up front even when only printing is requested; it is shown
        ' only in the ParaEcra branch.
        Dim ImpressãoEcran As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Main.CarregarRelatorio("RelCadapHoras", Rpt)

        ' Returning here skips the Try block, so no error dialog is shown and no Close/Dispose
        ' runs for this case.
        If Rpt Is Nothing Then Return

        Try
            CodObjecto = Me.CarregarHoras("CodObjeto")
            With Rpt
                ' The clause is appended to the template's existing selection formula, so the
                ' template must already hold a condition for the leading AND to join. For example,
                ' if CarregarHoras returns 42, the text "AND {RelCadapHH.UltRegTrb} = 42" is
                ' appended.
                .DataDefinition.RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodObjecto

                ' The filter text becomes a Crystal string expression. FixString is applied first,
                ' then each CR becomes "' + Chr(10) + '" and LFs are dropped. For example, "A" CR
                ' LF "B" wrapped in quotes becomes 'A' + Chr(10) + 'B', which prints on two lines.
                ' Text that uses LF alone loses its breaks and the lines run together.
                DesObjecto = Funções.FixString(Filtro)
                DesObjecto = Replace(DesObjecto, vbCr, "' + Chr(10) + '")
                DesObjecto = Replace(DesObjecto, vbLf, "")

                .DataDefinition.FormulaFields("res_filtroimp").Text = "'" & DesObjecto & "'"

                With .DataDefinition.FormulaFields
                    ' Only the AWW and AWWE products get title key F3966; every other product uses
                    ' F3965. The viewer caption below repeats the same choice.
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F3966") & "'" '"Total de Horas por Objecto"
                    Else
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F3965") & "'" '"Total de Horas por Objecto"
                    End If
                    ' Every formula here is assigned a quoted literal, so the report prints these
                    ' values as text.
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtro
                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Seleccionado em
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                    ' Names the grouping column for the template. It must match the field passed
                    ' to CarregarHoras above, CodObjeto in this method.
                    .Item("grupo").Text = "'CodObjeto'"
                    .Item("res_hnormal").Text = "'" & Funções.LoadImpString("F3968") & "'" 'Horas
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'" 'Total
                End With

                ' Screen and printer are independent checks. ShowDialog blocks, so when both are
                ' checked, printing starts only after the user closes the viewer.
                If ParaEcra.Checked Then
                    With ImpressãoEcran
                        .CRViewer.ReportSource = Rpt
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            .Text = Funções.LoadString("F3966") 'Total de Horas por Objecto
                        Else
                            .Text = Funções.LoadString("F3965") 'Total de Horas por Objecto
                        End If
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(Rpt)
                End If
            End With
        Catch ex As Exception
            ' Any failure from CarregarHoras, a formula lookup, the viewer or printing lands here
            ' and is shown with the current Produto.
            With New Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Runs after ShowDialog has returned and after printing, so the report is released
            ' only once the viewer has closed.
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirHorasObjecto, but it groups by work order using
    ''' CarregarHoras("CodOrdClb"). The title is F3967 for every product.
    ''' </summary>
    Public Sub ImprimirHorasOT()
        Dim CodObjecto As Int32 = -1
        Dim DesObjecto As String = String.Empty

        Dim ImpressãoEcran As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Main.CarregarRelatorio("RelCadapHoras", Rpt)

        If Rpt Is Nothing Then Return

        Try
            ' The returned value filters UltRegTrb exactly as in the object report. Only the field
            ' name passed in differs.
            CodObjecto = Me.CarregarHoras("CodOrdClb")
            With Rpt
                .DataDefinition.RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodObjecto

                DesObjecto = Funções.FixString(Filtro)
                DesObjecto = Replace(DesObjecto, vbCr, "' + Chr(10) + '")
                DesObjecto = Replace(DesObjecto, vbLf, "")

                .DataDefinition.FormulaFields("res_filtroimp").Text = "'" & DesObjecto & "'"

                With .DataDefinition.FormulaFields
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F3967") & "'" 'Total de Horas por Ordem de Trabalho
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtro
                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Seleccionado em
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                    ' Must stay in step with the "CodOrdClb" argument given to CarregarHoras
                    ' above.
                    .Item("grupo").Text = "'CodOrdClb'"
                    .Item("res_hnormal").Text = "'" & Funções.LoadImpString("F3968") & "'" 'Horas
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'" 'Total
                End With

                If ParaEcra.Checked Then
                    With ImpressãoEcran
                        .CRViewer.ReportSource = Rpt
                        ' The caption key matches the res_tit key, so the window title and the
                        ' printed title agree.
                        .Text = Funções.LoadString("F3967") 'Total de Horas por Ordem de Trabalho
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(Rpt)
                End If
            End With
        Catch ex As Exception
            With New Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Lists supply entries of internal type ('I') grouped by cost centre. The sort order comes
    ''' from OrdImprimir and the record filter from Me.Condição.
    ''' </summary>
    Public Sub ImprimirListDetRegAbastecimentoCenCusto()
        Dim DesObjecto As String = String.Empty

        Dim ImpressãoEcran As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' RegA2 is shared with the client listing. The two differ only in their selection clause,
        ' their sort key check, grupo1 and a few captions.
        Main.CarregarRelatorio("RegA2", Rpt)

        If Rpt Is Nothing Then Return

        Try
            With Rpt
                ' Me.Condição is followed by a fixed clause that keeps only rows with FlgTipEnt
                ' 'I' and a CodCenCst that is neither null nor empty. Condição must therefore end
                ' in a way that lets "AND" follow it.
                .RecordSelectionFormula += Me.Condição & "AND ({Cadap.FlgTipEnt} = 'I') AND (Not IsNull({Cadap.CodCenCst})) AND ({Cadap.CodCenCst} <> '') "

                ' Sorting is adjusted only when the template has at least two sort fields, with
                ' index 0 as the group key and index 1 as the user's chosen order. With fewer than
                ' two, the template's own sort is kept.
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' For every choice except "Entidade", sort field 1 is replaced by the column
                    ' named by OrdImprimir.Tabela and OrdImprimir.Campo. With "Entidade", field 1
                    ' keeps its template field and only its direction may change.
                    If OrdImprimir.Campo <> "Entidade" Then
                        '** Tratamento para colocar o campo relacionado: Objecto-> CodAlf por exemplo
                        .DataDefinition.SortFields(1).Field = CType(Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                    End If
                    ' The direction goes to index 0 when the chosen column is the group key
                    ' itself, and to index 1 otherwise. For example, with Campo = "CodCenCst",
                    ' field 1 is also set to CodCenCst, but the Ordem direction lands on field 0.
                    .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodCenCst", 0, 1)).SortDirection = OrdImprimir.Ordem
                End If

                ' The same CR/LF to Chr(10) conversion as the hours reports, producing the
                ' res_filtroimp expression.
                DesObjecto = Funções.FixString(Filtro)
                DesObjecto = Replace(DesObjecto, vbCr, "' + Chr(10) + '")
                DesObjecto = Replace(DesObjecto, vbLf, "")

                ' Matching names inside a loop means a formula the template lacks is simply
                ' skipped. Formulas that are not listed keep their template text.
                For Each Fórmula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Fórmula.Name = "res_tit" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0722") & "'" 'Registos de Lançamentos de Abastecimento por Centro de Custo
                    ElseIf Fórmula.Name = "ExiRodEmp" Then
                        Fórmula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Fórmula.Name = "res_filtro" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtro
                    ElseIf Fórmula.Name = "res_filtroimp" Then
                        Fórmula.Text = "'" & DesObjecto & "'"
                    ElseIf Fórmula.Name = "res_texto" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Seleccionado em
                    ElseIf Fórmula.Name = "res_textoimp" Then
                        Fórmula.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Fórmula.Name = "idioma" Then
                        Fórmula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf Fórmula.Name = "moeda" Then
                        ' "Local" is chosen only when MoedaLocal is non-empty and differs from
                        ' MoedaGlobal. An empty MoedaLocal, or one equal to MoedaGlobal, gives
                        ' "Global".
                        Fórmula.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                    ElseIf Fórmula.Name = "res_grupo" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0141") & "'" 'Centro de Custo
                    ElseIf Fórmula.Name = "grupo1" Then
                        ' Tells the template which column drives its group, consistent with the
                        ' CodCenCst filter and sort key above.
                        Fórmula.Text = "'CodCenCst'"
                    ElseIf Fórmula.Name = "res_data" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0104") & "'" 'Data
                    ElseIf Fórmula.Name = "res_item" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0102") & "'" 'Item
                    ElseIf Fórmula.Name = "res_reg" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0112") & "'" 'Reg.
                    ElseIf Fórmula.Name = "res_doccst" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0069") & "'" 'Doc.
                    ElseIf Fórmula.Name = "res_objecto" Then
                        ' AWW and AWWE use key F0617 for the object column caption; every other
                        ' product uses F0051.
                        Fórmula.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'" 'Máquina / Serial
                    ElseIf Fórmula.Name = "res_cencusto" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0105") & "'" 'Centro de Custo
                    ElseIf Fórmula.Name = "res_rubrica" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0054") & "'" 'Rúbrica
                    ElseIf Fórmula.Name = "res_quant" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0117") & "'" 'Qta.
                    ElseIf Fórmula.Name = "res_valor" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0103") & "'" 'Valor
                    ElseIf Fórmula.Name = "res_total1" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0142") & ":'" 'Total do Centro de Custo
                    ElseIf Fórmula.Name = "res_total2" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0100") & ":'" 'Total Geral
                    ElseIf Fórmula.Name = "res_ntk" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0020") & "'" 'Total
                    End If
                Next
            End With

            ' Output happens after the With block ends, but it uses the same fully configured Rpt.
            If ParaEcra.Checked Then
                With ImpressãoEcran
                    .CRViewer.ReportSource = Rpt
                    .Text = Funções.LoadString("F0722") 'Registos de Lançamentos de Abastecimento por Centro de Custo
                    .ShowDialog()
                End With
            End If

            ' Also runs after the viewer closes if both options are checked.
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Rpt)
            End If
        Catch ex As Exception
            With New Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Close before Dispose, whichever branch ran, including after an exception.
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the cost-centre listing for external entries ('E') grouped by internal client
    ''' (CodCliNte). It uses the same RegA2 template and the same sort and formula handling.
    ''' </summary>
    Public Sub ImprimirListDetRegAbastecimentoCliente()
        Dim DesObjecto As String = String.Empty

        Dim ImpressãoEcran As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Main.CarregarRelatorio("RegA2", Rpt)

        If Rpt Is Nothing Then Return

        Try
            With Rpt
                ' Keeps only FlgTipEnt 'E' rows that have a non-null, non-empty CodCliNte,
                ' appended after Me.Condição in the same way as the cost-centre version.
                .RecordSelectionFormula += Me.Condição & "AND ({Cadap.FlgTipEnt} = 'E') AND (Not IsNull({Cadap.CodCliNte})) AND ({Cadap.CodCliNte} <> '') "

                If .DataDefinition.SortFields.Count >= 2 Then
                    If OrdImprimir.Campo <> "Entidade" Then
                        '** Tratamento para colocar o campo relacionado: Objecto-> CodAlf por exemplo
                        .DataDefinition.SortFields(1).Field = CType(Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                    End If
                    ' Here the group key compared against is CodCliNte. Choosing it as the sort
                    ' column puts the direction on sort field 0.
                    .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodCliNte", 0, 1)).SortDirection = OrdImprimir.Ordem
                End If

                DesObjecto = Funções.FixString(Filtro)
                DesObjecto = Replace(DesObjecto, vbCr, "' + Chr(10) + '")
                DesObjecto = Replace(DesObjecto, vbLf, "")

                For Each Fórmula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Fórmula.Name = "res_tit" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0729") & "'" 'Registos de Lançamentos de Abastecimento por Cliente Interno
                    ElseIf Fórmula.Name = "ExiRodEmp" Then
                        Fórmula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Fórmula.Name = "res_filtro" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0085") & "'" 'Filtro
                    ElseIf Fórmula.Name = "res_filtroimp" Then
                        Fórmula.Text = "'" & DesObjecto & "'"
                    ElseIf Fórmula.Name = "res_texto" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0083") & ":'" 'Seleccionado em
                    ElseIf Fórmula.Name = "res_textoimp" Then
                        Fórmula.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Fórmula.Name = "idioma" Then
                        Fórmula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf Fórmula.Name = "moeda" Then
                        Fórmula.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                    ElseIf Fórmula.Name = "res_grupo" Then
                        ' The group caption uses key F0053 instead of the cost-centre key F0141.
                        ' The detail column captions are the same as in the cost-centre listing.
                        Fórmula.Text = "'" & Funções.LoadImpString("F0053") & "'" 'Cliente Interno
                    ElseIf Fórmula.Name = "grupo1" Then
                        ' Groups the template by CodCliNte, matching the selection clause above.
                        Fórmula.Text = "'CodCliNte'"
                    ElseIf Fórmula.Name = "res_data" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0104") & "'" 'Data
                    ElseIf Fórmula.Name = "res_item" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0102") & "'" 'Item
                    ElseIf Fórmula.Name = "res_reg" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0112") & "'" 'Reg.
                    ElseIf Fórmula.Name = "res_doccst" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0069") & "'" 'Doc.
                    ElseIf Fórmula.Name = "res_objecto" Then
                        Fórmula.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'" 'Máquina / Serial
                    ElseIf Fórmula.Name = "res_cencusto" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0105") & "'" 'Centro de Custo
                    ElseIf Fórmula.Name = "res_rubrica" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0054") & "'" 'Rúbrica
                    ElseIf Fórmula.Name = "res_quant" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0117") & "'" 'Qta.
                    ElseIf Fórmula.Name = "res_valor" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0103") & "'" 'Valor
                    ElseIf Fórmula.Name = "res_total1" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0142") & ":'" 'Total do Centro de Custo
                    ElseIf Fórmula.Name = "res_total2" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0100") & ":'" 'Total Geral
                    ElseIf Fórmula.Name = "res_ntk" Then
                        Fórmula.Text = "'" & Funções.LoadImpString("F0020") & "'" 'Total
                    End If
                Next
            End With

            ' The viewer caption uses key F0729, the same key as res_tit.
            If ParaEcra.Checked Then
                With ImpressãoEcran
                    .CRViewer.ReportSource = Rpt
                    .Text = Funções.LoadString("F0729") 'Registos de Lançamentos de Abastecimento por Cliente Interno
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Rpt)
            End If
        Catch ex As Exception
            With New Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Releases the report on every path once it was loaded, as in the other three methods.
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
        End Try
    End Sub

#End Region
End Class
