' Builds and outputs two Crystal Reports order listings from the choices on this form: one grouped
' by the CodTipRqc field and one simple listing. Both methods follow the same steps in order: load
' a report template through Main.CarregarRelatorio, add a record-selection condition for whichever
' of OpUm, OpSel or OpTodos is checked, replace one sort field with the column described by
' OrdImprimir, and fill the header formula fields with captions. They then show the report in an
' ImpRel viewer, send it to the printer, or both. Form members Condição, Filtro, Descritivo and
' FiltroEncomendasSeleccionadas supply the filter text, and an exception is shown in an
' ObsaRen.Erro window instead of being raised.
Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

#Region "Processar Impressão"
    ''' <summary>
    ''' Grouped listing built from template "Enc2": it keeps only rows whose CodTipRqc is filled and
    ''' not empty, sorts on the second sort field, and also sets the group and subtotal captions.
    ''' </summary>
    Public Sub ImprimirListDetTipoEncomenda()
        Dim textofiltro As String = String.Empty
        Dim impressão As New ImpRel
        'ABERTURA DO REPORT
        Dim RPTDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Fills RPTDoc in place from the template key, so the selection formula, sort fields and
        ' formula fields edited below are the template's own.
        Main.CarregarRelatorio("Enc2", RPTDoc)

        If RPTDoc IsNot Nothing Then
            Try
                With RPTDoc
                    'Filtro
                    If OpUm.Checked = True Then
                        ' The fragment starts with AND, so it needs the template's selection
                        ' formula to already hold a condition. OpUm.Tag is inserted as-is, with no
                        ' quotes.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodTipRqc})) AND ({ReqEnc.CodTipRqc} <> '') AND " & _
                        "{ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        ' A caption plus the option's text; it ends up in the res_filtroimp
                        ' formula field.
                        textofiltro = Funções.LoadImpString("F2819") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked = True Then
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        textofiltro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        ' Condição comes first and the CodTipRqc checks follow with a leading AND,
                        ' so Condição must end where an AND can follow.
                        .RecordSelectionFormula += Condição & _
                        "AND (Not IsNull({ReqEnc.CodTipRqc})) AND ({ReqEnc.CodTipRqc} <> '') "
                        textofiltro = Funções.FixString(Filtro)
                        ' The filter text is placed later inside a single-quoted formula literal,
                        ' so each CR ends the literal and joins a Chr(10). For example, "A" CR LF
                        ' "B" becomes A' + Chr(10) + 'B, and once wrapped in quotes it reads 'A' +
                        ' Chr(10) + 'B'.
                        textofiltro = Replace(textofiltro, vbCr, "' + Chr(10) + '")
                        ' Drops the LF left over from each CRLF pair, so a CRLF pair gives one
                        ' line break and not two.
                        textofiltro = Replace(textofiltro, vbLf, "")
                    End If

                    'ORDENAÇÃO
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Estado" Then 'Na tabela ReqEnc não existe o campo estado...
                            .DataDefinition.SortFields(1).Field = RPTDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The direction is applied even when the field was left unchanged for
                        ' Estado, so it then acts on the template's own field.
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Definição dos textos de cabeçalho
                    For Each texto As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Only the names listed here are rewritten. Each gets a single-quoted
                        ' string literal, so Crystal shows it as constant text. Formula fields
                        ' with other names keep the template's formula.
                        Select Case texto.Name
                            Case "res_tit"
                                texto.Text = "'" + Funções.LoadImpString("F2823") + "'"
                            Case "ExiRodEmp"
                                texto.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                            Case "res_filtro"
                                texto.Text = "'" + Funções.LoadImpString("F0085") + "'"
                            Case "res_filtroimp"
                                ' textofiltro is still empty when none of the three options is
                                ' checked, which gives an empty literal.
                                texto.Text = "'" + textofiltro + "'"
                            Case "res_texto"
                                texto.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                            Case "res_textoimp"
                                texto.Text = "'" + Funções.FixString(Descritivo) + "'"
                            Case "res_grupo"
                                texto.Text = "'" + Funções.LoadImpString("F2663") + "'"
                            Case "grupo1"
                                ' The literal field name CodTipRqc, not a caption looked up by
                                ' code.
                                texto.Text = "'CodTipRqc'"
                            Case "res_encomenda"
                                texto.Text = "'" + Funções.LoadImpString("F2688") + "'"
                            Case "res_forneced"
                                texto.Text = "'" + Funções.LoadImpString("F0013") + "'"
                            Case "res_estado"
                                texto.Text = "'" + Funções.LoadImpString("F0095") + "'"
                            Case "res_drf"
                                texto.Text = "'" + Funções.LoadImpString("F5125") + "'"
                            Case "res_enc"
                                texto.Text = "'" + Funções.LoadImpString("F2699") + "'"
                            Case "res_emi"
                                texto.Text = "'" + Funções.LoadImpString("F2700") + "'"
                            Case "res_par"
                                texto.Text = "'" + Funções.LoadImpString("F2701") + "'"
                            Case "res_rec"
                                texto.Text = "'" + Funções.LoadImpString("F2702") + "'"
                            Case "res_data"
                                texto.Text = "'" + Funções.LoadImpString("F0104") + "'"
                            Case "res_moeda"
                                texto.Text = "'" + Funções.LoadImpString("F1808") + "'"
                            Case "res_moedaglobal"
                                texto.Text = "'" + Funções.FixString(Propriedades.MoedaGlobal) + "'"
                            Case "res_valor"
                                texto.Text = "'" + Funções.LoadImpString("F0103") + "'"
                            Case "res_total"
                                texto.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                            Case "res_subtotal"
                                texto.Text = "'" + Funções.LoadImpString("F2732") + ":'"
                            Case "res_ntk"
                                texto.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End Select
                    Next
                End With

                'SELECÇÃO: ECRÃ OU IMPRESSORA
                If ParaEcrã.Checked = True Then
                    With impressão
                        ' ShowDialog blocks until the viewer closes, so the Finally block disposes
                        ' RPTDoc only after the user has finished viewing it.
                        .CRViewer.ReportSource = RPTDoc
                        .Text = Funções.LoadString("F2823")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(RPTDoc)
                End If

            Catch ex As Exception
                ' Only the exception message reaches the user, and the method then returns
                ' normally. Settings already applied to the report are discarded with it.
                Dim Janela As ObsaRen.Erro = New ObsaRen.Erro()
                Janela.Produto = Principal.Produto
                Janela.CodErro.Text = ex.Message
                Janela.ShowDialog()
            Finally
                ' Runs after success and after failure, so the report document is released on both
                ' paths.
                If RPTDoc IsNot Nothing Then RPTDoc.Close() : RPTDoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Simple listing built from template "Enc1". Unlike the grouped listing it adds no CodTipRqc
    ''' condition, it sorts on the first sort field, and it has no group or subtotal captions.
    ''' </summary>
    Public Sub ImprimirListSimples()
        Dim textofiltro As String = String.Empty
        Dim impressão As New ImpRel
        'ABERTURA DO REPORT
        Dim RPTDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("Enc1", RPTDoc)

        If RPTDoc IsNot Nothing Then
            Try
                With RPTDoc
                    'Filtro
                    If OpUm.Checked = True Then
                        ' As in the grouped listing, the leading AND needs an existing condition
                        ' in the template's selection formula, and OpUm.Tag is inserted without
                        ' quotes.
                        .RecordSelectionFormula &= "AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        textofiltro = Funções.LoadImpString("F2819") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked = True Then
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        textofiltro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        ' Only Condição is appended here, so rows with an empty CodTipRqc remain
                        ' in this listing.
                        .RecordSelectionFormula += Condição
                        textofiltro = Funções.FixString(Filtro)
                        ' The same CR to Chr(10) conversion as in the grouped listing, so line
                        ' breaks in Filtro survive inside the quoted formula literal.
                        textofiltro = Replace(textofiltro, vbCr, "' + Chr(10) + '")
                        textofiltro = Replace(textofiltro, vbLf, "")
                    End If

                    'ORDENAÇÃO
                    If .DataDefinition.SortFields.Count >= 1 Then
                        If OrdImprimir.Campo <> "Estado" Then 'Na tabela ReqEnc não existe o campo estado...
                            .DataDefinition.SortFields(0).Field = RPTDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Definição dos textos de cabeçalho
                    For Each texto As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' The same caption mapping as the grouped listing, except for the title
                        ' code and the missing res_grupo, grupo1 and res_subtotal entries.
                        Select Case texto.Name
                            Case "res_tit"
                                texto.Text = "'" + Funções.LoadImpString("F2818") + "'"
                            Case "ExiRodEmp"
                                texto.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                            Case "res_filtro"
                                texto.Text = "'" + Funções.LoadImpString("F0085") + "'"
                            Case "res_filtroimp"
                                texto.Text = "'" + textofiltro + "'"
                            Case "res_texto"
                                texto.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                            Case "res_textoimp"
                                texto.Text = "'" + Funções.FixString(Descritivo) + "'"
                            Case "res_encomenda"
                                texto.Text = "'" + Funções.LoadImpString("F2688") + "'"
                            Case "res_forneced"
                                texto.Text = "'" + Funções.LoadImpString("F0013") + "'"
                            Case "res_estado"
                                texto.Text = "'" + Funções.LoadImpString("F0095") + "'"
                            Case "res_drf"
                                texto.Text = "'" + Funções.LoadImpString("F5125") + "'"
                            Case "res_enc"
                                texto.Text = "'" + Funções.LoadImpString("F2699") + "'"
                            Case "res_emi"
                                texto.Text = "'" + Funções.LoadImpString("F2700") + "'"
                            Case "res_par"
                                texto.Text = "'" + Funções.LoadImpString("F2701") + "'"
                            Case "res_rec"
                                texto.Text = "'" + Funções.LoadImpString("F2702") + "'"
                            Case "res_data"
                                texto.Text = "'" + Funções.LoadImpString("F0104") + "'"
                            Case "res_moeda"
                                texto.Text = "'" + Funções.LoadImpString("F1808") + "'"
                            Case "res_moedaglobal"
                                texto.Text = "'" + Funções.FixString(Propriedades.MoedaGlobal) + "'"
                            Case "res_valor"
                                texto.Text = "'" + Funções.LoadImpString("F0103") + "'"
                            Case "res_total"
                                texto.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                            Case "res_ntk"
                                texto.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End Select
                    Next
                End With

                'SELECÇÃO: ECRÃ OU IMPRESSORA
                If ParaEcrã.Checked = True Then
                    With impressão
                        .CRViewer.ReportSource = RPTDoc
                        ' The viewer title uses the same code as res_tit, so the window title and
                        ' the report title match.
                        .Text = Funções.LoadString("F2818")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(RPTDoc)
                End If

            Catch ex As Exception
                Dim Janela As ObsaRen.Erro = New ObsaRen.Erro()
                Janela.Produto = Principal.Produto
                Janela.CodErro.Text = ex.Message
                Janela.ShowDialog()
            Finally
                ' Closes and disposes the report on both success and failure, after the viewer
                ' dialog or the print call has returned.
                If RPTDoc IsNot Nothing Then RPTDoc.Close() : RPTDoc.Dispose()
            End Try
        End If
    End Sub

#End Region

End Class
