' Builds one statistics report in three variants, one per public method. Each variant loads the
' "RelPed1" template, adds a record-selection condition on CodIntRelPedidos, and fills the
' template's formula fields with localized labels and values read from the form. It then shows the
' report in an ImpRel viewer, prints it, or does both. The variants differ only in the field name
' written to the "grupo" formula and in the string keys used for the entity label, report title
' and window caption. Each method reads form state that must be set before it runs: FiltroRel,
' Descritivo, CodIntRelPedidos, CBGrafico, ParaEcrã and ParaImpressora.
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

#Region "Variaveis"
#End Region

#Region "Gráfico Estatístico"
    ''' <summary>
    ''' Variant that writes the field name "CodCenCst" to "grupo" and uses string key F0141 for the
    ''' entity label, the last part of the report title and the window caption.
    ''' </summary>
    Public Sub RelPedGrauSatisfCenCusto()
        ' Filled only when the template has a "res_filtroimp" formula; otherwise it stays empty
        ' and is never used.
        Dim Filtro As String = String.Empty
        ' Created before the Try so the Finally block can dispose it on every path, even when the
        ' report is only printed or an exception occurs.
        Dim FRel As New ImpRel
        Dim RelDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' CarregarRelatorio receives the document instance to fill; all three variants load the
        ' same "RelPed1" template and differ only in the formulas set below.
        CarregarRelatorio("RelPed1", RelDoc)
        If Not RelDoc Is Nothing Then
            Try
                With RelDoc
                    ' Appends to whatever selection text the loaded template already holds, so the
                    ' template's own conditions stay in front. CodIntRelPedidos is concatenated
                    ' directly into the formula as a literal value.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos
                    ' Every formula field of the template is visited once. Each name test below is
                    ' independent, so a field whose name matches none of them keeps the template's
                    ' text. A name the template lacks is never set.
                    Dim ff1 As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinitions = .DataDefinition.FormulaFields
                    For Each fcf1 As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ff1
                        If fcf1.Name = "res_tit" Then
                            ' Crystal formula text must be a string literal, so every value is
                            ' wrapped in single quotes. The title joins four loaded strings; only
                            ' the last key differs between the variants.
                            fcf1.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F2901") & " / " & Funções.LoadImpString("F0141") & "'"
                        End If
                        If fcf1.Name = "ExiRodEmp" Then
                            ' FixString is applied to values that come from outside the string
                            ' tables (company name, filter, description, language) before they are
                            ' quoted, but not to the loaded labels.
                            fcf1.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        End If
                        If fcf1.Name = "res_filtro" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        End If
                        If fcf1.Name = "res_filtroimp" Then
                            Filtro = Funções.FixString(FiltroRel)
                            ' Each carriage return is turned into a quote, a Chr(10) join and a
                            ' new quote, so the formula becomes several concatenated literals. For
                            ' example, "A" CR LF "B" becomes 'A' + Chr(10) + 'B' once the next
                            ' line removes the LF.
                            Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                            ' Removing LF after handling CR makes a CRLF pair produce a single
                            ' line break. A lone LF with no CR produces no break at all.
                            Filtro = Replace(Filtro, vbLf, "")
                            fcf1.Text = "'" & Filtro & "'"
                        End If
                        If fcf1.Name = "res_texto" Then
                            ' The colon is placed inside the closing quote, so it becomes part of
                            ' the label text.
                            fcf1.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        End If
                        If fcf1.Name = "res_textoimp" Then
                            fcf1.Text = "'" & Funções.FixString(Descritivo) & "'"
                        End If
                        If fcf1.Name = "idioma" Then
                            fcf1.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End If
                        If fcf1.Name = "grupo" Then
                            ' This field name is the only data value, not a label, that changes
                            ' between the three variants.
                            fcf1.Text = "'" & "CodCenCst" & "'"
                        End If
                        If fcf1.Name = "res_entidade" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        End If
                        ' The five labels res_sat00 through res_sat04 use the same keys, F2910 and
                        ' F2902 to F2905, in every variant.
                        If fcf1.Name = "res_sat00" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2910") & "'"
                        End If
                        If fcf1.Name = "res_sat01" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2902") & "'"
                        End If
                        If fcf1.Name = "res_sat02" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2903") & "'"
                        End If
                        If fcf1.Name = "res_sat03" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2904") & "'"
                        End If
                        If fcf1.Name = "res_sat04" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2905") & "'"
                        End If
                        If fcf1.Name = "res_total" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        End If
                        If fcf1.Name = "res_graf1" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F2901") & "'"
                        End If
                        If fcf1.Name = "grafico" Then
                            ' The checkbox state is passed as the quoted text 'True' or 'False',
                            ' so the template receives a string and not a boolean.
                            fcf1.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        End If
                        If fcf1.Name = "res_ntk" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The screen and printer options are tested independently. With both checked, the
                ' modal viewer runs first and printing starts only after it closes. With neither
                ' checked, nothing is output, but the objects are still released.
                If ParaEcrã.Checked = True Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        ' The window caption uses LoadString with the same four keys as res_tit,
                        ' while the report fields use LoadImpString.
                        .Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F2901") & " / " & Funções.LoadString("F0141")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(RelDoc)
                End If
            Catch ex As Exception
                ' Any exception from selection, formulas, viewing or printing is shown here with
                ' its message and is not rethrown, so the caller sees a normal return.
                Dim FormErro As ObsaRen.Erro
                FormErro = New ObsaRen.Erro() With {
                    .Produto = Principal.Produto
                }
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            Finally
                ' Runs on every path. The viewer is disposed first, and then the document is
                ' closed before it is disposed.
                FRel.Dispose()
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Variant that writes "CodCliNte" to "grupo" and uses key F0053 for the entity label, the
    ''' title and the caption. Apart from these, every step matches the cost-centre variant above.
    ''' </summary>
    Public Sub RelPedGrauSatisfCliente()
        Dim Filtro As String = String.Empty
        Dim FRel As New ImpRel
        Dim RelDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The same template is loaded as in the other variants.
        CarregarRelatorio("RelPed1", RelDoc)
        If Not RelDoc Is Nothing Then
            Try
                With RelDoc
                    ' The same selection condition is added, so this variant also depends on
                    ' CodIntRelPedidos being set beforehand.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos
                    Dim ff1 As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinitions = .DataDefinition.FormulaFields
                    For Each fcf1 As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ff1
                        If fcf1.Name = "res_tit" Then
                            ' The last title segment comes from F0053, matching res_entidade and
                            ' the caption below.
                            fcf1.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F2901") & " / " & Funções.LoadImpString("F0053") & "'"
                        End If
                        If fcf1.Name = "ExiRodEmp" Then
                            fcf1.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        End If
                        If fcf1.Name = "res_filtro" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        End If
                        If fcf1.Name = "res_filtroimp" Then
                            Filtro = Funções.FixString(FiltroRel)
                            ' Same line-break conversion as in the first variant: CR becomes a
                            ' Chr(10) join between quoted pieces, and LF is dropped on the next
                            ' line.
                            Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                            Filtro = Replace(Filtro, vbLf, "")
                            fcf1.Text = "'" & Filtro & "'"
                        End If
                        If fcf1.Name = "res_texto" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        End If
                        If fcf1.Name = "res_textoimp" Then
                            fcf1.Text = "'" & Funções.FixString(Descritivo) & "'"
                        End If
                        If fcf1.Name = "idioma" Then
                            fcf1.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End If
                        If fcf1.Name = "grupo" Then
                            ' The only field-name difference from the other two variants.
                            fcf1.Text = "'" & "CodCliNte" & "'"
                        End If
                        If fcf1.Name = "res_entidade" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0053") & "'"
                        End If
                        If fcf1.Name = "res_sat00" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2910") & "'"
                        End If
                        If fcf1.Name = "res_sat01" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2902") & "'"
                        End If
                        If fcf1.Name = "res_sat02" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2903") & "'"
                        End If
                        If fcf1.Name = "res_sat03" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2904") & "'"
                        End If
                        If fcf1.Name = "res_sat04" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2905") & "'"
                        End If
                        If fcf1.Name = "res_total" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        End If
                        If fcf1.Name = "res_graf1" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F2901") & "'"
                        End If
                        If fcf1.Name = "grafico" Then
                            ' The checkbox state is again passed as quoted text.
                            fcf1.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        End If
                        If fcf1.Name = "res_ntk" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Screen and printer are handled independently here as well, with the viewer shown
                ' first.
                If ParaEcrã.Checked = True Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        .Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F2901") & " / " & Funções.LoadString("F0053")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(RelDoc)
                End If
            Catch ex As Exception
                ' Errors are reported in the error form and swallowed, as in the other variants.
                Dim FormErro As ObsaRen.Erro
                FormErro = New ObsaRen.Erro() With {
                    .Produto = Principal.Produto
                }
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            Finally
                ' Cleanup runs whether or not the report was shown or printed.
                FRel.Dispose()
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Variant that writes "CodSistem" to "grupo". The title and caption use key F0236, while
    ''' res_entidade loads F0528, so here the entity label and the title suffix come from different
    ''' keys.
    ''' </summary>
    Public Sub RelPedGrauSatisfSistema()
        Dim Filtro As String = String.Empty
        Dim FRel As New ImpRel
        Dim RelDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The same template and loading call as in the other variants.
        CarregarRelatorio("RelPed1", RelDoc)
        If Not RelDoc Is Nothing Then
            Try
                With RelDoc
                    ' Restricts the rows by CodIntRelPedidos in the same way as the other
                    ' variants.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos
                    Dim ff1 As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinitions = .DataDefinition.FormulaFields
                    For Each fcf1 As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ff1
                        If fcf1.Name = "res_tit" Then
                            ' The title suffix key F0236 matches the caption on the viewer below,
                            ' not the entity label.
                            fcf1.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F2901") & " / " & Funções.LoadImpString("F0236") & "'"
                        End If
                        If fcf1.Name = "ExiRodEmp" Then
                            fcf1.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        End If
                        If fcf1.Name = "res_filtro" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        End If
                        If fcf1.Name = "res_filtroimp" Then
                            Filtro = Funções.FixString(FiltroRel)
                            ' Converts CR into Chr(10) joins between quoted pieces, as in the
                            ' other variants.
                            Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                            Filtro = Replace(Filtro, vbLf, "")
                            fcf1.Text = "'" & Filtro & "'"
                        End If
                        If fcf1.Name = "res_texto" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        End If
                        If fcf1.Name = "res_textoimp" Then
                            fcf1.Text = "'" & Funções.FixString(Descritivo) & "'"
                        End If
                        If fcf1.Name = "idioma" Then
                            fcf1.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End If
                        If fcf1.Name = "grupo" Then
                            ' The field name that sets this variant apart.
                            fcf1.Text = "'" & "CodSistem" & "'"
                        End If
                        If fcf1.Name = "res_entidade" Then
                            ' Loaded from F0528, unlike the title key used by this variant.
                            fcf1.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        End If
                        If fcf1.Name = "res_sat00" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2910") & "'"
                        End If
                        If fcf1.Name = "res_sat01" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2902") & "'"
                        End If
                        If fcf1.Name = "res_sat02" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2903") & "'"
                        End If
                        If fcf1.Name = "res_sat03" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2904") & "'"
                        End If
                        If fcf1.Name = "res_sat04" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F2905") & "'"
                        End If
                        If fcf1.Name = "res_total" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        End If
                        If fcf1.Name = "res_graf1" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F2901") & "'"
                        End If
                        If fcf1.Name = "grafico" Then
                            ' The checkbox state is written as the text 'True' or 'False'.
                            fcf1.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        End If
                        If fcf1.Name = "res_ntk" Then
                            fcf1.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The modal viewer blocks until it is closed; printing, if also selected, follows
                ' afterwards.
                If ParaEcrã.Checked = True Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        .Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F2901") & " / " & Funções.LoadString("F0236")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(RelDoc)
                End If
            Catch ex As Exception
                ' Shows the exception message without rethrowing it.
                Dim FormErro As ObsaRen.Erro
                FormErro = New ObsaRen.Erro() With {
                    .Produto = Principal.Produto
                }
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            Finally
                ' Releases the viewer form and the report document on every path.
                FRel.Dispose()
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
            End Try
        End If
    End Sub
#End Region
End Class
