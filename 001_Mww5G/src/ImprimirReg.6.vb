' Prints a RegHH record sheet through Crystal Reports. It loads the named report layout and
' appends the form's selection condition, then applies the chosen sort order. It fills each
' recognised formula field with a localized label or a value from the form and shared properties.
' The report is then previewed in an ImpRel window, printed, or both, depending on the two check
' boxes. Any exception in these steps is shown in an error dialog, and the viewer and report are
' released in the Finally block.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region " Impressão de fichas RegHH "
    ''' <summary>
    ''' ReportName is handed to Main.CarregarRelatorio, which loads that layout into Report.
    ''' Everything else depends on form state such as Condição, OrdImprimir, Filtro, Descritivo and
    ''' the output check boxes.
    ''' </summary>
    Public Sub ImprimirFichaRegHH(ByVal ReportName As String)
        Dim GetFilter As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Report As New ReportDocument
        Main.CarregarRelatorio(ReportName, Report)

        ' When Report ends up Nothing, nothing is printed and no error is shown.
        If Report IsNot Nothing Then
            Try
                'Selecionar os registos de acordo com as condições
                With Report.DataDefinition
                    ' Condição is appended as raw text to whatever selection formula the report
                    ' already holds, so it must read as a valid continuation of that formula.
                    .RecordSelectionFormula += Condição
                    ' Only the first sort field is changed. Reports designed without sort fields
                    ' keep their stored order and ignore OrdImprimir.
                    If .SortFields.Count >= 1 Then
                        ' For "Entidade" the report's own first sort field is kept, and only the
                        ' direction below is applied.
                        If OrdImprimir.Campo <> "Entidade" Then
                            ' OrdImprimir.Tabela and Campo must name a table and field in the
                            ' report's database. Otherwise the lookup throws and the error dialog
                            ' is shown.
                            .SortFields.Item(0).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                    End If
                End With

                'Carregar as strings nas fórmulas dos relatórios
                For Each Field As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                    ' Every value is wrapped in single quotes so Crystal evaluates it as a string
                    ' literal. Formula fields whose names are not listed keep their design-time
                    ' text.
                    If Field.Name = "res_tit" Then
                        Field.Text = "'" & Funções.LoadImpString("F0727") & "'"
                    ElseIf Field.Name = "ExiRodEmp" Then
                        ' User and company data pass through FixString before quoting. Strings
                        ' from LoadImpString are quoted as returned.
                        Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Field.Name = "res_filtro" Then
                        Field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf Field.Name = "res_filtroimp" Then
                        GetFilter = Funções.FixString(Filtro)
                        ' Each CR closes the literal, adds Chr(10) and reopens it. Stray LFs are
                        ' then dropped, so a CRLF pair gives one break. For example, "A=1" CRLF
                        ' "B=2" becomes 'A=1' + Chr(10) + 'B=2'.
                        GetFilter = Replace(GetFilter, Microsoft.VisualBasic.vbCr, "' + Chr(10) + '")
                        GetFilter = Replace(GetFilter, Microsoft.VisualBasic.vbLf, "")
                        Field.Text = "'" & GetFilter & "'"
                    ElseIf Field.Name = "res_texto" Then
                        Field.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Field.Name = "res_textoimp" Then
                        Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Field.Name = "idioma" Then
                        Field.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf Field.Name = "moeda" Then
                        ' "Local" only when a local currency is set and differs from the global
                        ' one. An empty or identical local currency gives "Global".
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Field.Text = "'Local'"
                        Else
                            Field.Text = "'Global'"
                        End If
                    ElseIf Field.Name = "res_a" Then
                        Field.Text = "'" & Funções.LoadImpString("F0109") & "'"
                    ElseIf Field.Name = "res_h" Then
                        Field.Text = "'" & Funções.LoadImpString("F0110") & "'"
                    ElseIf Field.Name = "res_m" Then
                        Field.Text = "'" & Funções.LoadImpString("F0111") & "'"
                    ElseIf Field.Name = "res_o" Then
                        Field.Text = "'" & Funções.LoadImpString("F0112") & "'"
                    ElseIf Field.Name = "res_doccst" Then
                        Field.Text = "'" & Funções.LoadImpString("F0041") & "'"
                    ElseIf Field.Name = "res_coddoccst" Then
                        Field.Text = "'" & Funções.LoadImpString("F0113") & ":'"
                    ElseIf Field.Name = "res_dscgastos" Then
                        Field.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                    ElseIf Field.Name = "res_forncd" Then
                        Field.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                    ElseIf Field.Name = "res_abastecimento" Then
                        Field.Text = "'" & Funções.LoadImpString("F0043") & "'"
                    ElseIf Field.Name = "res_objecto" Then
                        ' Products AWW and AWWE use label F0617 here, and every other product uses
                        ' F0051. The driver label below switches the same way.
                        Field.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                    ElseIf Field.Name = "res_condutor" Then
                        Field.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & ":'"
                    ElseIf Field.Name = "res_combus" Then
                        Field.Text = "'" & Funções.LoadImpString("F0116") & ":'"
                    ElseIf Field.Name = "res_data" Then
                        Field.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                    ElseIf Field.Name = "res_registo" Then
                        ' Uses the same string code as res_o.
                        Field.Text = "'" & Funções.LoadImpString("F0112") & "'"
                    ElseIf Field.Name = "res_quantidade" Then
                        Field.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf Field.Name = "res_cstartigo" Then
                        Field.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                    ElseIf Field.Name = "res_valor" Then
                        Field.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                    ElseIf Field.Name = "res_txiva" Then
                        Field.Text = "'" & Funções.LoadImpString("F0138") & ":'"
                    ElseIf Field.Name = "res_valoriva" Then
                        Field.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                    ElseIf Field.Name = "res_valortotal" Then
                        Field.Text = "'" & Funções.LoadImpString("F0120") & ":'"
                    ElseIf Field.Name = "res_artigo" Then
                        Field.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf Field.Name = "res_art" Then
                        Field.Text = "'" & Funções.LoadImpString("F0045") & ":'"
                    ElseIf Field.Name = "res_maobra" Then
                        Field.Text = "'" & Funções.LoadImpString("F0044") & "'"
                    ElseIf Field.Name = "res_funcionario" Then
                        Field.Text = "'" & Funções.LoadImpString("F0122") & ":'"
                    ElseIf Field.Name = "res_hini" Then
                        Field.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                    ElseIf Field.Name = "res_hfim" Then
                        Field.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                    ElseIf Field.Name = "res_mob" Then
                        Field.Text = "'" & Funções.LoadImpString("F0125") & ":'"
                    ElseIf Field.Name = "res_factor" Then
                        Field.Text = "'" & Funções.LoadImpString("F0126") & ":'"
                    ElseIf Field.Name = "res_custoHH" Then
                        Field.Text = "'" & Funções.LoadImpString("F0127") & ":'"
                    ElseIf Field.Name = "res_custo" Then
                        Field.Text = "'" & Funções.LoadImpString("F0128") & ":'"
                    ElseIf Field.Name = "res_outros" Then
                        Field.Text = "'" & Funções.LoadImpString("F0102") & "'"
                    ElseIf Field.Name = "res_item" Then
                        Field.Text = "'" & Funções.LoadImpString("F0102") & ":'"
                    ElseIf Field.Name = "res_dsc" Then
                        Field.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                    ElseIf Field.Name = "res_ot" Then
                        Field.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                    ElseIf Field.Name = "res_input" Then
                        Field.Text = "'" & Funções.LoadImpString("F0049") & "'"
                    ElseIf Field.Name = "res_cencusto" Then
                        Field.Text = "'" & Funções.LoadImpString("F0052") & ":'"
                    ElseIf Field.Name = "res_cliente" Then
                        Field.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                    ElseIf Field.Name = "res_rubrica" Then
                        Field.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                    ElseIf Field.Name = "res_obs" Then
                        Field.Text = "'" & Funções.LoadImpString("F0134") & "'"
                    ElseIf Field.Name = "res_ntk" Then
                        Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
                'Verificar e preview impressão
                If ParaEcra.Checked Then
                    ' The two outputs are independent. With both checked, printing starts after
                    ' the preview dialog is closed. With neither checked, the report is only
                    ' prepared and then released.
                    With Relatório
                        .CRViewer.ReportSource = Report
                        ' The window title uses LoadString for F0727, while the report title
                        ' formula uses LoadImpString.
                        .Text = Funções.LoadString("F0727")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(Report)
                End If
            Catch eee As System.Exception
                ' The error dialog receives the current product and the exception message only.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = eee.Message
                    .ShowDialog()
                End With
            Finally
                ' The viewer form is disposed even when it was never shown.
                Relatório.Dispose()
                ' The report is closed before being disposed. Both statements run only when Report
                ' is not Nothing.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub
#End Region
End Class
