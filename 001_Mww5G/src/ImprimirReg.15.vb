' Builds three hour-based detail listings from Crystal Reports templates, keyed in turn on
' Cadap.CodDocCst, Cadap.CodForNcd and Cadap.CodFunCnr, and all three methods follow the same
' sequence. Each one loads the named report through Main.CarregarRelatorio and appends a record
' filter that joins the form's Condição with a non-empty test on its key field. It then adjusts
' the sort fields from OrdImprimir and fills the report's formula fields with caption text, the
' company name, the filter text and option flags. Form state (Condição, Filtro, Descritivo,
' OrdImprimir, CBDetalhado, ParaEcra, ParaImpressora) must be set before a call. Any exception is
' shown in an Erro dialog, and the report is then closed and disposed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports Microsoft.VisualBasic

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Propriedades"

#End Region

#Region "Listagens de Homem-Hora por Doc.Custo"
    ''' <summary>
    ''' Prints or previews the listing for records that have a cost document code. ReportName is
    ''' handed to Main.CarregarRelatorio, which fills Rpt with the template before anything else
    ''' touches it.
    ''' </summary>
    Public Sub ImprimirListDetRegHHDocCusto(ByVal ReportName As String)
        Dim filtroImp As String = String.Empty

        ' Created on every call, but only used when ParaEcra is checked.
        Dim VisualizarRelatório As New ImpRel
        Dim Rpt As New ReportDocument

        'Aceder ao documento
        Main.CarregarRelatorio(ReportName, Rpt)

        ' The work is skipped without an error dialog if Rpt is Nothing after loading.
        If Not (Rpt Is Nothing) Then
            ' Everything from the filter through printing sits inside this Try. A missing table,
            ' field, sort field or formula problem ends in the Catch instead of reaching the
            ' caller.
            Try
                'Fórmula de selecção
                With Rpt
                    With .DataDefinition
                        ' Uses += so the text is appended to whatever selection formula the
                        ' template already holds. Condição is placed first and must leave the
                        ' formula ready for a clause that starts with AND. Both a null and an
                        ' empty CodDocCst are excluded, because Crystal treats null and ''
                        ' separately.
                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodDocCst}) AND {Cadap.CodDocCst} <> '' "
                        ' Sorting on the grouping key only flips the direction of sort field 0.
                        ' Any other choice works on sort field 1, so the template must define at
                        ' least two sort fields. For example, Campo = "CodDocCst" changes only
                        ' Item(0).SortDirection.
                        If OrdImprimir.Campo <> "CodDocCst" Then
                            ' For "Entidade" the field already in sort field 1 is kept and only
                            ' its direction changes. Any other Campo replaces that field with the
                            ' column OrdImprimir.Campo in table OrdImprimir.Tabela.
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields.Item(1).Field = Rpt.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            ' OrdImprimir.Ordem is assigned straight to SortDirection, so it must
                            ' hold a value that property accepts.
                            .SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' Every formula field is visited once, and each If checks its name
                    ' independently. A name the template lacks is simply never set, and names not
                    ' listed keep the template's text. Each assigned text is wrapped in single
                    ' quotes so Crystal reads it as a string literal.
                    For Each Fórmula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' The title caption comes from code F0741, the same code the viewer window
                        ' uses below.
                        If Fórmula.Name = "res_tit" Then Fórmula.Text = "'" & Funções.LoadImpString("F0741") & "'"
                        If Fórmula.Name = "ExiRodEmp" Then Fórmula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Fórmula.Name = "res_filtro" Then Fórmula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        If Fórmula.Name = "res_filtroimp" Then
                            ' Turns the free-text filter description into a multi-line Crystal
                            ' string. Each CR closes the literal, inserts Chr(10) and reopens it,
                            ' and each LF is then removed. For example, "A"+CR+LF+"B" becomes 'A'
                            ' + Chr(10) + 'B'. A lone LF with no CR is dropped without a line
                            ' break.
                            filtroImp = Funções.FixString(Filtro)
                            filtroImp = Replace(filtroImp, vbCr, "' + Chr(10) + '")
                            filtroImp = Replace(filtroImp, vbLf, "")
                            Fórmula.Text = "'" & filtroImp & "'"
                        End If
                        If Fórmula.Name = "res_texto" Then Fórmula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Fórmula.Name = "res_textoimp" Then Fórmula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        If Fórmula.Name = "moeda" Then
                            ' 'Local' is chosen only when MoedaLocal is non-empty and differs from
                            ' MoedaGlobal. With MoedaLocal "" or equal to MoedaGlobal the formula
                            ' gets 'Global'. Both tests run, since And does not short-circuit.
                            If Not (Principal.MoedaLocal = "") And Not (Principal.MoedaLocal = Principal.MoedaGlobal) Then
                                Fórmula.Text = "'Local'"
                            Else
                                Fórmula.Text = "'Global'"
                            End If
                        End If

                        If Fórmula.Name = "res_grupo" Then Fórmula.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ' Passes the column name 'CodGastos' as plain text for the template's own
                        ' formulas to use.
                        If Fórmula.Name = "grupo1" Then Fórmula.Text = "'CodGastos'"

                        If Fórmula.Name = "res_data" Then Fórmula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        If Fórmula.Name = "res_inicio" Then Fórmula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        If Fórmula.Name = "res_fim" Then Fórmula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        If Fórmula.Name = "res_item" Then Fórmula.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        If Fórmula.Name = "res_doccst" Then Fórmula.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        If Fórmula.Name = "res_ot" Then Fórmula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ' The object caption depends on the product code: "AWW" and "AWWE" get
                        ' F0617, and every other value gets F0051.
                        If Fórmula.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                Fórmula.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                Fórmula.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        End If
                        If Fórmula.Name = "res_cencusto" Then Fórmula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        If Fórmula.Name = "res_rubrica" Then Fórmula.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        If Fórmula.Name = "res_mob" Then Fórmula.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        If Fórmula.Name = "res_valor" Then Fórmula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        If Fórmula.Name = "res_total1" Then Fórmula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        If Fórmula.Name = "res_total2" Then Fórmula.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ' Reports the CBDetalhado choice as the string '1' or '0', not as a
                        ' Boolean.
                        If Fórmula.Name = "detalhe" Then
                            If Me.CBDetalhado.Checked = True Then Fórmula.Text = "'1'" Else Fórmula.Text = "'0'"
                        End If
                        If Fórmula.Name = "res_ntk" Then Fórmula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                End With

                'Ver última parametrização da listagem
                If Me.ParaEcra.Checked = True Then
                    ' ShowDialog blocks until the viewer is closed, so the Finally below cannot
                    ' dispose Rpt while it is still on screen.
                    With VisualizarRelatório
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F0741")
                        .ShowDialog()
                    End With
                End If

                'Imprimir directamente
                If Me.ParaImpressora.Checked = True Then
                    ' ParaEcra and ParaImpressora are tested independently. With both checked the
                    ' report is previewed first and printed afterwards; with neither checked
                    ' nothing is output.
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception
                ' The exception message is shown in an Erro form along with the current product
                ' code. It is not rethrown, so callers cannot tell whether the listing was
                ' produced.
                Dim f As New Erro
                f.Produto = Principal.Produto
                f.CodErro.Text = ex.Message
                f.ShowDialog()
            Finally
                ' Both Close and Dispose belong to the single-line If and run after success or
                ' failure alike. Rpt must not be used once this method returns.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Same sequence as ImprimirListDetRegHHDocCusto, keyed on supplier code CodForNcd, with title
    ''' code F3153 and group caption F0013.
    ''' </summary>
    Public Sub ImprimirListDetRegHHFornecedor(ByVal ReportName As String)
        Dim filtroImp As String = String.Empty

        Dim VisualizarRelatório As New ImpRel
        Dim Rpt As New ReportDocument

        'Aceder ao documento
        Main.CarregarRelatorio(ReportName, Rpt)

        If Not (Rpt Is Nothing) Then
            Try
                'Fórmula de selecção
                With Rpt
                    With .DataDefinition
                        ' Besides the non-null, non-empty CodForNcd test, only rows whose
                        ' Forneced_1.CodTipEnt is 'F' are kept. The template must therefore
                        ' contain a table named Forneced_1, or the formula fails and the Catch
                        ' reports it.
                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodForNcd}) AND {Cadap.CodForNcd} <> '' AND {Forneced_1.CodTipEnt} = 'F' "
                        ' The grouping-key test compares with "CodForNcd". Choosing that column
                        ' only changes the direction of sort field 0.
                        If OrdImprimir.Campo <> "CodForNcd" Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields.Item(1).Field = Rpt.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Fórmula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Fórmula.Name = "res_tit" Then Fórmula.Text = "'" & Funções.LoadImpString("F3153") & "'"
                        If Fórmula.Name = "ExiRodEmp" Then Fórmula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Fórmula.Name = "res_filtro" Then Fórmula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ' Same CR/LF handling as in the cost-document listing. A CR+LF pair in
                        ' Filtro becomes one Chr(10) break inside the quoted literal.
                        If Fórmula.Name = "res_filtroimp" Then
                            filtroImp = Funções.FixString(Filtro)
                            filtroImp = Replace(filtroImp, vbCr, "' + Chr(10) + '")
                            filtroImp = Replace(filtroImp, vbLf, "")
                            Fórmula.Text = "'" & filtroImp & "'"
                        End If
                        If Fórmula.Name = "res_texto" Then Fórmula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Fórmula.Name = "res_textoimp" Then Fórmula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        If Fórmula.Name = "moeda" Then
                            If Not (Principal.MoedaLocal = "") And Not (Principal.MoedaLocal = Principal.MoedaGlobal) Then
                                Fórmula.Text = "'Local'"
                            Else
                                Fórmula.Text = "'Global'"
                            End If
                        End If

                        If Fórmula.Name = "res_grupo" Then Fórmula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ' The group column name passed to the template here is 'CodForNcd'.
                        If Fórmula.Name = "grupo1" Then Fórmula.Text = "'CodForNcd'"

                        If Fórmula.Name = "res_data" Then Fórmula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        If Fórmula.Name = "res_inicio" Then Fórmula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        If Fórmula.Name = "res_fim" Then Fórmula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        If Fórmula.Name = "res_item" Then Fórmula.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        If Fórmula.Name = "res_doccst" Then Fórmula.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        If Fórmula.Name = "res_ot" Then Fórmula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        If Fórmula.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                Fórmula.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                Fórmula.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        End If
                        If Fórmula.Name = "res_cencusto" Then Fórmula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        If Fórmula.Name = "res_rubrica" Then Fórmula.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        If Fórmula.Name = "res_mob" Then Fórmula.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        If Fórmula.Name = "res_valor" Then Fórmula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        If Fórmula.Name = "res_total1" Then Fórmula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        If Fórmula.Name = "res_total2" Then Fórmula.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        If Fórmula.Name = "detalhe" Then
                            If Me.CBDetalhado.Checked = True Then Fórmula.Text = "'1'" Else Fórmula.Text = "'0'"
                        End If
                        If Fórmula.Name = "res_ntk" Then Fórmula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                End With

                'Ver última parametrização da listagem
                If Me.ParaEcra.Checked = True Then
                    ' The viewer window title uses F3153 through LoadString, the same code as the
                    ' printed title but a different loader.
                    With VisualizarRelatório
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F3153")
                        .ShowDialog()
                    End With
                End If

                'Imprimir directamente
                If Me.ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception
                ' Errors are reported the same way as in the other listings and stop the listing,
                ' but never reach the caller.
                Dim f As New Erro
                f.Produto = Principal.Produto
                f.CodErro.Text = ex.Message
                f.ShowDialog()
            Finally
                ' The report is released after preview, printing or an error.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same sequence again, keyed on CodFunCnr, with title code F2985 and group caption F0122.
    ''' </summary>
    Public Sub ImprimirListDetRegHHFuncionario(ByVal ReportName As String)
        Dim filtroImp As String = String.Empty

        Dim VisualizarRelatório As New ImpRel
        Dim Rpt As New ReportDocument

        'Aceder ao documento
        Main.CarregarRelatorio(ReportName, Rpt)

        If Not (Rpt Is Nothing) Then
            Try
                'Fórmula de selecção
                With Rpt
                    With .DataDefinition
                        ' Rows are kept only when Cadap.CodFunCnr is neither null nor empty, on
                        ' top of the shared Condição.
                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodFunCnr}) AND {Cadap.CodFunCnr} <> '' "
                        ' Choosing the key column "CodFunCnr" reverses only sort field 0.
                        ' "Entidade" reverses sort field 1 without replacing it.
                        If OrdImprimir.Campo <> "CodFunCnr" Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                ' A Tabela or Campo that the template does not contain throws
                                ' here, and the listing ends in the Catch.
                                .SortFields.Item(1).Field = Rpt.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Fórmula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Fórmula.Name = "res_tit" Then Fórmula.Text = "'" & Funções.LoadImpString("F2985") & "'"
                        If Fórmula.Name = "ExiRodEmp" Then Fórmula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Fórmula.Name = "res_filtro" Then Fórmula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        If Fórmula.Name = "res_filtroimp" Then
                            filtroImp = Funções.FixString(Filtro)
                            filtroImp = Replace(filtroImp, vbCr, "' + Chr(10) + '")
                            filtroImp = Replace(filtroImp, vbLf, "")
                            Fórmula.Text = "'" & filtroImp & "'"
                        End If
                        If Fórmula.Name = "res_texto" Then Fórmula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Fórmula.Name = "res_textoimp" Then Fórmula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        If Fórmula.Name = "moeda" Then
                            If Not (Principal.MoedaLocal = "") And Not (Principal.MoedaLocal = Principal.MoedaGlobal) Then
                                Fórmula.Text = "'Local'"
                            Else
                                Fórmula.Text = "'Global'"
                            End If
                        End If

                        If Fórmula.Name = "res_grupo" Then Fórmula.Text = "'" & Funções.LoadImpString("F0122") & "'"
                        ' The text passed is 'CodFunCnr1', not the filtered column name CodFunCnr.
                        If Fórmula.Name = "grupo1" Then Fórmula.Text = "'CodFunCnr1'"

                        If Fórmula.Name = "res_data" Then Fórmula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        If Fórmula.Name = "res_inicio" Then Fórmula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        If Fórmula.Name = "res_fim" Then Fórmula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        If Fórmula.Name = "res_item" Then Fórmula.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        If Fórmula.Name = "res_doccst" Then Fórmula.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        If Fórmula.Name = "res_ot" Then Fórmula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        If Fórmula.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                Fórmula.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                Fórmula.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        End If
                        If Fórmula.Name = "res_cencusto" Then Fórmula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        If Fórmula.Name = "res_rubrica" Then Fórmula.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        If Fórmula.Name = "res_mob" Then Fórmula.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        If Fórmula.Name = "res_valor" Then Fórmula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        If Fórmula.Name = "res_total1" Then Fórmula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        If Fórmula.Name = "res_total2" Then Fórmula.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ' The detail flag is read from the checkbox when the formulas are set, so
                        ' changing it later does not affect this report.
                        If Fórmula.Name = "detalhe" Then
                            If Me.CBDetalhado.Checked = True Then Fórmula.Text = "'1'" Else Fórmula.Text = "'0'"
                        End If
                        If Fórmula.Name = "res_ntk" Then Fórmula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                End With

                'Ver última parametrização da listagem
                If Me.ParaEcra.Checked = True Then
                    With VisualizarRelatório
                        .CRViewer.ReportSource = Rpt
                        ' The preview window title uses F2985, matching the printed title.
                        .Text = Funções.LoadString("F2985")
                        .ShowDialog()
                    End With
                End If

                'Imprimir directamente
                If Me.ParaImpressora.Checked = True Then
                    ' Runs after the preview is closed when both output options are checked.
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception
                Dim f As New Erro
                f.Produto = Principal.Produto
                f.CodErro.Text = ex.Message
                f.ShowDialog()
            Finally
                ' Closing and disposing in Finally releases the report whether output succeeded or
                ' the Erro dialog was shown.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub


#End Region

End Class
