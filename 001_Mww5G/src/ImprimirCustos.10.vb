' Both methods build a cost-item listing from the Crystal Reports template "ItmCst2", and they
' differ only in the grouping field (CodOrdClb or CodConta_) and in a few caption strings. Each
' one loads the template and adds to its record selection formula according to which of OpUm,
' OpSel or OpTodos is checked. It then points the "ordem" sort formula at the field named by
' OrdImprimir and fills the caption formula fields with localized text. The report goes to a modal
' viewer, the printer or both, as the check boxes ask. Errors are shown in the Erro form, and the
' report and viewer form are always disposed at the end.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

#Region " Imprimir por item ordem de trabalho "

    ''' <summary>
    ''' Lists cost items that have a non-null, non-empty CodOrdClb, grouped on that field. All the
    ''' selection, sort and caption changes are made on the loaded ReportDocument before it is shown
    ''' or printed.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemOT()
        '*****************************************************************************************************
        '* Objectivo   : Procedimento para criar o relatório dos custos do tipo OT por item 
        '* Criação     : 16/10/2006
        '* Actualização: 20/06/2007
        '*****************************************************************************************************

        Dim Formula As String
        ' The outer With Me lets later lines write .ParaEcra for the form's controls. Inside the
        ' inner With rptOTi block the dot refers to the report, so the form members there are
        ' written without the dot.
        With Me
            Formula = String.Empty
            Dim frmImp As New ImpRel
            Dim rptOTi As New ReportDocument
            ' CarregarRelatorio loads the template into rptOTi, and the check below skips all the
            ' work if the variable ends up Nothing.
            CarregarRelatorio("ItmCst2", rptOTi)
            If Not rptOTi Is Nothing Then
                Try
                    With rptOTi
                        If OpUm.Checked Then
                            ' The added text starts with "AND", so the loaded selection formula
                            ' must already hold a condition. Substring(1) drops the first
                            ' character of the tag, so a tag "X123" gives "{Cadap.UltAptReg} =
                            ' 123".
                            .RecordSelectionFormula = .RecordSelectionFormula _
                                                    & "AND Not IsNull({Cadap.CodOrdClb}) AND {Cadap.CodOrdClb} <> '' " _
                                                    & "AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                            Formula = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked Then
                            ' The text from FiltroItensCustoSeleccionados is joined directly to
                            ' the "AND ..." clause with no separator added here, so that text has
                            ' to supply its own spacing.
                            .RecordSelectionFormula = .RecordSelectionFormula _
                                                    & FiltroItensCustoSeleccionados() _
                                                    & "AND Not IsNull({Cadap.CodOrdClb}) AND {Cadap.CodOrdClb} <> '' "
                            Formula = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula _
                                                    & Condição _
                                                    & "AND Not IsNull({Cadap.CodOrdClb}) AND {Cadap.CodOrdClb} <> '' "
                            ' For the "all" option, the caption shows the Filtro text instead of a
                            ' label.
                            Formula = Funções.FixString(Filtro)
                            ' A line break cannot sit inside a Crystal single-quoted literal as
                            ' is. Each CR therefore becomes the Crystal expression "' + Chr(10) +
                            ' '", and the remaining LFs are removed. For example "A" CR LF "B"
                            ' becomes "A' + Chr(10) + 'B".
                            Formula = Replace(Formula, Chr(13), "' + Chr(10) + '")
                            Formula = Replace(Formula, Chr(10), "")
                        End If

                        ' Sorting is changed only when the report has at least two sort fields and
                        ' a formula named "ordem", and SortFields(1) is the second sort field.
                        ' "Entidade" and "Item" map to existing report formulas. Any other value
                        ' becomes a field reference: Tabela "Cadap" with Campo "X" gives
                        ' "{Cadap.X}".
                        If .DataDefinition.SortFields.Count >= 2 Then
                            If .DataDefinition.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                                Select Case OrdImprimir.Campo
                                    Case "Entidade"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                    Case "Item"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                                    Case Else
                                        .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                End Select
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            End If
                        End If

                        ' Each caption is wrapped in single quotes so the formula field evaluates
                        ' to a Crystal string literal. Formula fields that the template does not
                        ' contain are never visited, so missing captions are simply left alone.
                        For Each Campos As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                            Select Case Campos.Name
                                Case "res_tit" : Campos.Text = "'" & Funções.LoadImpString("F0146") & "'"
                                Case "ExiRodEmp" : Campos.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                                Case "res_filtro" : Campos.Text = "'" & Funções.LoadImpString("F0085") & "'"
                                ' This field shows the text chosen by the option branch above, or
                                ' an empty literal if no option button was checked.
                                Case "res_filtroimp" : Campos.Text = "'" & Formula & "'"
                                Case "res_texto" : Campos.Text = "'" & Funções.LoadImpString("F0083") & "'"
                                Case "res_textoimp" : Campos.Text = "'" & Funções.FixString(Descritivo) & "'"
                                Case "idioma" : Campos.Text = "'" & Funções.FixString(Me.Propriedades.Idioma) & "'"
                                ' The value is "Local" only when a local currency is set and
                                ' differs from the global one. For example, local "EUR" with
                                ' global "USD" gives 'Local', while an empty local value or equal
                                ' values give 'Global'.
                                Case "moeda" : Campos.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                                Case "res_grupo" : Campos.Text = "'" & Funções.LoadImpString("F0050") & "'"
                                ' Names the grouping field for the template. This value is the
                                ' main difference from the rubric variant below.
                                Case "grupo1" : Campos.Text = "'CodOrdClb'"
                                ' The template receives '1' or '0' as a string, not a number,
                                ' depending on whether CBDetalhado is checked.
                                Case "detalhe" : Campos.Text = If(Me.CBDetalhado.Checked, "'1'", "'0'")
                                Case "res_data" : Campos.Text = "'" & Funções.LoadImpString("F0104") & "'"
                                Case "res_item" : Campos.Text = "'" & Funções.LoadImpString("F0102") & "'"
                                Case "res_doccst" : Campos.Text = "'" & Funções.LoadImpString("F0069") & "'"
                                Case "res_ot" : Campos.Text = "'" & Funções.LoadImpString("F0050") & "'"
                                ' The products "AWW" and "AWWE" get caption F0617 and every other
                                ' product gets F0051.
                                Case "res_objecto" : Campos.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                Case "res_cencusto" : Campos.Text = "'" & Funções.LoadImpString("F0105") & "'"
                                Case "res_rubrica" : Campos.Text = "'" & Funções.LoadImpString("F0054") & "'"
                                Case "res_valor" : Campos.Text = "'" & Funções.LoadImpString("F0103") & "'"
                                Case "res_iva" : Campos.Text = "'" & Funções.LoadImpString("F0138") & "'"
                                Case "res_tot" : Campos.Text = "'" & Funções.LoadImpString("F0100") & "'"
                                Case "res_total1" : Campos.Text = "'" & Funções.LoadImpString("F0142") & "'"
                                Case "res_total2" : Campos.Text = "'" & Funções.LoadImpString("F0100") & "'"

                                Case "res_ntk" : Campos.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End Select
                        Next Campos
                    End With

                    ' The two outputs are independent. If both are checked, the viewer is shown
                    ' modally first and printing starts only after it is closed.
                    If .ParaEcra.Checked Then
                        With frmImp
                            .CRViewer.ReportSource = rptOTi
                            .Text = Funções.LoadString("F0146")
                            .ShowDialog()
                        End With
                    End If
                    If .ParaImpressora.Checked Then
                        Call ImprimirRelatório(rptOTi)
                    End If

                Catch ex As Exception
                    ' Any exception raised while setting formulas, viewing or printing is caught
                    ' here. Only its message is shown, and it is not rethrown, so callers never
                    ' see the failure.
                    Dim FormErros As New Erro With {.Produto = Principal.Produto}
                    FormErros.CodErro.Text = ex.Message
                    FormErros.ShowDialog()
                Finally
                    ' Disposal waits until after ShowDialog has returned, because the viewer uses
                    ' rptOTi as its ReportSource while it is open.
                    If rptOTi IsNot Nothing Then rptOTi.Close() : rptOTi.Dispose()
                    frmImp.Dispose()
                End Try
            End If
        End With
    End Sub

#End Region

#Region " Imprimir por item rubricas "

    ''' <summary>
    ''' Uses the same steps as ImprimirListDetalhadaItemOT, but filters and groups on CodConta_ and
    ''' uses title F0147. It prints through Mww5G.Main.ImprimirRelatório.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemRubricas()
        '*****************************************************************************************************
        '* Objectivo   : Procedimento para criar o relatório dos custos do tipo RubOT por item
        '* Criação     : 04/01/2007
        '*****************************************************************************************************

        Dim Formula As String
        With Me
            Formula = String.Empty
            Dim frmImp As New ImpRel
            Dim rptRub As New ReportDocument
            CarregarRelatorio("ItmCst2", rptRub)
            If Not rptRub Is Nothing Then
                Try
                    With rptRub
                        If OpUm.Checked Then
                            ' This is the same single-record clause as in the work-order variant,
                            ' with CodConta_ required to be non-null and non-empty instead of
                            ' CodOrdClb.
                            .RecordSelectionFormula = .RecordSelectionFormula _
                                                    & "AND Not IsNull({Cadap.CodConta_}) AND {Cadap.CodConta_} <> '' " _
                                                    & "AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                            Formula = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula _
                                                    & FiltroItensCustoSeleccionados() _
                                                    & "AND Not IsNull({Cadap.CodConta_}) AND {Cadap.CodConta_} <> '' "
                            Formula = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula _
                                                    & Condição _
                                                    & "AND Not IsNull({Cadap.CodConta_}) AND {Cadap.CodConta_} <> '' "
                            ' The Filtro text gets the same CR-to-Chr(10) conversion as in the
                            ' method above, so multi-line filters stay valid inside the quoted
                            ' literal.
                            Formula = Funções.FixString(Filtro)
                            Formula = Replace(Formula, Chr(13), "' + Chr(10) + '")
                            Formula = Replace(Formula, Chr(10), "")
                        End If

                        ' The sort change again applies only when there is a second sort field and
                        ' an "ordem" formula. The mapping is the same as in the method above.
                        If .DataDefinition.SortFields.Count >= 2 Then
                            If .DataDefinition.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                                Select Case OrdImprimir.Campo
                                    Case "Entidade"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                    Case "Item"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                                    Case Else
                                        .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                End Select
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            End If
                        End If

                        For Each Campos As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                            Select Case Campos.Name
                                ' The title here is F0147, which is also used for the viewer
                                ' caption below so that both match.
                                Case "res_tit" : Campos.Text = "'" & Funções.LoadImpString("F0147") & "'"
                                Case "ExiRodEmp" : Campos.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                                Case "res_filtro" : Campos.Text = "'" & Funções.LoadImpString("F0085") & "'"
                                Case "res_filtroimp" : Campos.Text = "'" & Formula & "'"
                                Case "res_texto" : Campos.Text = "'" & Funções.LoadImpString("F0083") & "'"
                                Case "res_textoimp" : Campos.Text = "'" & Funções.FixString(Descritivo) & "'"
                                Case "idioma" : Campos.Text = "'" & Funções.FixString(Me.Propriedades.Idioma) & "'"
                                Case "moeda" : Campos.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                                ' The group caption is F0054, the same string used for
                                ' res_rubrica, because the grouping field here is CodConta_.
                                Case "res_grupo" : Campos.Text = "'" & Funções.LoadImpString("F0054") & "'"
                                Case "grupo1" : Campos.Text = "'CodConta_'"
                                Case "detalhe" : Campos.Text = If(Me.CBDetalhado.Checked, "'1'", "'0'")
                                Case "res_data" : Campos.Text = "'" & Funções.LoadImpString("F0104") & "'"
                                Case "res_item" : Campos.Text = "'" & Funções.LoadImpString("F0102") & "'"
                                Case "res_doccst" : Campos.Text = "'" & Funções.LoadImpString("F0069") & "'"
                                Case "res_ot" : Campos.Text = "'" & Funções.LoadImpString("F0050") & "'"
                                Case "res_objecto" : Campos.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                Case "res_cencusto" : Campos.Text = "'" & Funções.LoadImpString("F0105") & "'"
                                Case "res_rubrica" : Campos.Text = "'" & Funções.LoadImpString("F0054") & "'"
                                Case "res_valor" : Campos.Text = "'" & Funções.LoadImpString("F0103") & "'"
                                Case "res_iva" : Campos.Text = "'" & Funções.LoadImpString("F0138") & "'"
                                Case "res_tot" : Campos.Text = "'" & Funções.LoadImpString("F0100") & "'"
                                Case "res_total1" : Campos.Text = "'" & Funções.LoadImpString("F0142") & "'"
                                Case "res_total2" : Campos.Text = "'" & Funções.LoadImpString("F0100") & "'"

                                Case "res_ntk" : Campos.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End Select
                        Next Campos
                    End With

                    ' The form controls are written with Me here because this block is outside the
                    ' With rptRub block but still inside With Me.
                    If Me.ParaEcra.Checked Then
                        With frmImp
                            .CRViewer.ReportSource = rptRub
                            .Text = Funções.LoadString("F0147")
                            .ShowDialog()
                        End With
                    End If
                    If Me.ParaImpressora.Checked Then
                        Call Mww5G.Main.ImprimirRelatório(rptRub)
                    End If

                Catch ex As Exception
                    Dim FormErros As New Erro With {.Produto = Principal.Produto}
                    FormErros.CodErro.Text = ex.Message
                    FormErros.ShowDialog()
                Finally
                    ' The report is closed and disposed, and the viewer form released, whether the
                    ' work succeeded or failed.
                    If rptRub IsNot Nothing Then rptRub.Close() : rptRub.Dispose()
                    frmImp.Dispose()
                End Try
            End If
        End With
    End Sub

#End Region

End Class
