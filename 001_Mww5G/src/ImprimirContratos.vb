' Prints contract reports through Crystal Reports: the form lets the user choose a detailed
' contract sheet ("Contra1") or a simple contract list ("Contra2"), and whether it goes to the
' screen and/or the printer. The caller sets Condicao, Filtro and OrdImprimir before OK is
' pressed. OK_Click then calls one of the two print methods. Each method loads its report
' template, narrows the record selection, applies the sort, fills the report's formula fields with
' localized captions and user text, then shows or prints the report. Descritivo carries optional
' free text typed through the Texto button into the printed report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Public Class ImprimirContratos
    Private ReadOnly Funcoes As New Functions
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Free text from the Texto input box, printed in the res_textoimp formula; cleared whenever
    ''' the report option changes.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Crystal selection text appended as-is to the template's RecordSelectionFormula when OpTodos
    ''' is checked, so it must already begin with its own connector.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Readable description of the active filter, printed in res_filtroimp after line breaks are
    ''' converted for a Crystal string.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Sort table, field and direction applied to the report's first sort field.
    ''' </summary>
    Public OrdImprimir As Functions.OrdemImp

    ''' <summary>
    ''' Both helpers must receive the product before any LoadString call, so the product assignments
    ''' come first.
    ''' </summary>
    Private Sub ImprimirContratos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funcoes
            Me.Text = Funcoes.LoadString("F4403")
            GBRelatorio.Text = Funcoes.LoadString("F0070")
            Opcao1.Text = Funcoes.LoadString("F0078")
            Opcao2.Text = Funcoes.LoadString("F0079")
            GBListagem.Text = .LoadString("F0072")
            ParaEcra.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            Texto.Text = .LoadString("F0071")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With
    End Sub
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Blocks a second click while a report runs, and restores the button and cursor afterward.
    ''' When FecharRelatorios is set, the whole form closes with Cancel after printing.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Cursor = Cursors.WaitCursor
        OK.Enabled = False
        If Opcao1.Checked Then
            ImprimirFichaContrato()
        ElseIf Opcao2.Checked Then
            ImprimirListSimplesContrato()
        End If
        OK.Enabled = True
        Cursor = Cursors.Default
        If Propriedades.FecharRelatorios Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    ''' <summary>
    ''' Handles both options, so text typed for one report type is never carried into the other.
    ''' </summary>
    Private Sub Opcao1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opcao1.CheckedChanged, Opcao2.CheckedChanged
        Descritivo = ""
    End Sub
    ''' <summary>
    ''' The input box prompt is the caption of the selected option. Cancelling the box returns an
    ''' empty string, which replaces any earlier text.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texto.Click
        If Opcao1.Checked Then
            Descritivo = InputBox(Opcao1.Text, Funcoes.LoadString("F0083"))
        ElseIf Opcao2.Checked Then
            Descritivo = InputBox(Opcao2.Text, Funcoes.LoadString("F0083"))
        End If
    End Sub

    ''' <summary>
    ''' Builds and outputs the detailed contract report, including its "Objectos", "OTS" and "Notas"
    ''' subreports. Any exception is shown in the Erro dialog instead of propagating, and the report
    ''' is always closed and disposed.
    ''' </summary>
    Public Sub ImprimirFichaContrato()
        Dim condFiltro = String.Empty
        Dim Aviso As New ImpRel()
        ' Default language value, replaced by Propriedades.Idioma inside the Try, so a failure
        ' reading it is caught along with the others.
        Dim Idioma = 2
        Dim Relatorio As New ReportDocument
        ' The loader may leave Relatorio as Nothing, so the whole build is skipped when no report
        ' was loaded.
        Main.CarregarRelatorio("Contra1", Relatorio)
        If Not (Relatorio Is Nothing) Then
            Try
                Idioma = Propriedades.Idioma
                With Relatorio
                    Dim DefData = .DataDefinition
                    ' With OpUm the selection is limited to the single contract whose UltCodCon is
                    ' held in OpUm.Tag, and the filter caption names that contract. Otherwise,
                    ' with OpTodos, the caller's Condicao and Filtro are used. With neither
                    ' checked, the template's selection is left unchanged.
                    If OpUm.Checked = True Then
                        With DefData
                            .RecordSelectionFormula = .RecordSelectionFormula & "AND {Contratos.UltCodCon} = " & OpUm.Tag
                            condFiltro = Funcoes.LoadImpString("F4404") & " " & Funcoes.FixString(OpUm.Text)
                        End With
                    Else
                        If OpTodos.Checked = True Then
                            With DefData
                                .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                                condFiltro = Funcoes.FixString(Filtro)
                                ' Turns each CRLF into a Crystal string break. For example
                                ' "A"+CR+LF+"B" becomes A' + Chr(10) + '+LF+B, and removing LF
                                ' gives A' + Chr(10) + 'B. Once wrapped in quotes at
                                ' res_filtroimp, this is the formula 'A' + Chr(10) + 'B'.
                                condFiltro = Replace(condFiltro, Chr(13), "' + Chr(10) + '")
                                condFiltro = Replace(condFiltro, Chr(10), "")
                            End With
                        End If
                    End If
                    ' Only the first sort field of the template is changed. Sorting by "Entidade"
                    ' uses the report's "entidade" formula. If that formula is absent, the field
                    ' stays as designed, but the direction is still applied.
                    If DefData.SortFields.Count >= 1 Then
                        If OrdImprimir.Campo = "Entidade" Then
                            Dim formula As FormulaFieldDefinition = _
                            Relatorio.DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "entidade")
                            If Not (formula Is Nothing) Then DefData.SortFields(0).Field = formula
                        Else
                            ' Otherwise the sort uses a database field looked up by table and
                            ' field name, and an unknown name raises an exception that the Catch
                            ' block reports.
                            DefData.SortFields(0).Field = Relatorio.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        DefData.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Every formula field is matched by exact name, and its text is set to a
                    ' quoted string literal. Captions come from LoadImpString. User and company
                    ' text passes through FixString first. Fields with other names keep their
                    ' template text.
                    For Each campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If campo.Name = "res_tit" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F4406") & "'"
                        ElseIf campo.Name = "ExiRodEmp" Then
                            campo.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf campo.Name = "res_filtro" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                        ElseIf campo.Name = "res_filtroimp" Then
                            ' condFiltro is not passed through FixString again here because it was
                            ' already fixed, and its embedded quote sequences must stay intact.
                            campo.Text = "'" & condFiltro & "'"
                        ElseIf campo.Name = "res_texto" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                        ElseIf campo.Name = "res_textoimp" Then
                            campo.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                        ElseIf campo.Name = "idioma" Then
                            campo.Text = "'" & Funcoes.FixString(CStr(Idioma)) & "'"
                        ElseIf campo.Name = "res_cencusto" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0141") & ":'"
                        ElseIf campo.Name = "res_cliente" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0053") & ":'"
                        ElseIf campo.Name = "res_forncd" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0013") & ":'"
                        ElseIf campo.Name = "res_dini" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F3252") & ":'"
                        ElseIf campo.Name = "res_dfim" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F3688") & ":'"
                        ElseIf campo.Name = "res_estado" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0095") & ":'"
                        ElseIf campo.Name = "res_activo" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0954") & "'"
                        ElseIf campo.Name = "res_encerrado" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F3720") & "'"
                        ElseIf campo.Name = "res_contrato" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F4374") & ":'"
                        ElseIf campo.Name = "res_prv" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0997") & "'"
                        ElseIf campo.Name = "res_rlz" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0996") & "'"
                        ElseIf campo.Name = "res_horas" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F1654") & ":'"
                        ElseIf campo.Name = "res_dias" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0280") & ":'"
                        ElseIf campo.Name = "res_eventos" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F3481") & ":'"
                        ElseIf campo.Name = "res_cstart" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0673") & ":'"
                        ElseIf campo.Name = "res_csttot" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0672") & ":'"
                        ElseIf campo.Name = "res_ntk" Then
                            campo.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End If
                    Next
                    ' Subreports have separate formula collections, so the language and captions
                    ' are set again for each one, matched by name.
                    For Each Rep As ReportDocument In Relatorio.Subreports
                        If Rep.Name = "Objectos" Then
                            For Each campo As FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                                If campo.Name = "idioma" Then
                                    campo.Text = "'" & Funcoes.FixString(CStr(Idioma)) & "'"
                                ElseIf campo.Name = "res_objectos" Then
                                    ' Two product codes select different caption keys for the
                                    ' object headings.
                                    campo.Text = "'" & Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                                ElseIf campo.Name = "res_objecto" Then
                                    campo.Text = "'" & Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                ElseIf campo.Name = "res_operador" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0426") & "'"
                                ElseIf campo.Name = "res_entidade" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0105") & "'"
                                End If
                            Next
                        ElseIf Rep.Name = "OTS" Then
                            For Each campo As FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                                If campo.Name = "idioma" Then
                                    campo.Text = "'" & Funcoes.FixString(CStr(Idioma)) & "'"
                                ElseIf campo.Name = "moeda" Then
                                    ' Tells the subreport which currency to show. It is 'Local'
                                    ' only when a local currency is set and differs from the
                                    ' global one; otherwise it is 'Global'.
                                    campo.Text = If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "'Local'", "'Global'")
                                ElseIf campo.Name = "res_ots" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0432") & "'"
                                ElseIf campo.Name = "res_ot" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0050") & "'"
                                ElseIf campo.Name = "res_objecto" Then
                                    campo.Text = "'" & Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                ElseIf campo.Name = "res_entidade" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0105") & "'"
                                ElseIf campo.Name = "res_estado" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0095") & "'"
                                ElseIf campo.Name = "res_programada" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0417") & "'"
                                ElseIf campo.Name = "res_emcurso" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0418") & "'"
                                ElseIf campo.Name = "res_terminada" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0419") & "'"
                                ElseIf campo.Name = "res_naorealizada" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F2349") & "'"
                                ElseIf campo.Name = "res_encerrada" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F2943") & "'"
                                ElseIf campo.Name = "res_artigos" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0431") & "'"
                                ElseIf campo.Name = "res_tot" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                                ElseIf campo.Name = "res_total" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0100") & ":'"
                                End If
                            Next
                        ElseIf Rep.Name = "Notas" Then
                            For Each campo As FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                                If campo.Name = "res_notas" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F3895") & "'"
                                ElseIf campo.Name = "res_data" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0104") & "'"
                                ElseIf campo.Name = "res_funcionario" Then
                                    campo.Text = "'" & Funcoes.LoadImpString("F0122") & "'"
                                End If
                            Next
                        End If
                    Next
                    ' Screen and printer are checked independently, so both outputs happen when
                    ' both are checked. ShowDialog blocks, so the viewer has finished before the
                    ' Finally disposes the report.
                    If ParaEcra.Checked Then
                        With Aviso.CRViewer
                            .ReportSource = Relatorio
                        End With
                        Aviso.Text = Funcoes.LoadString("F4406")
                        Aviso.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        Main.ImprimirRelatório(Relatorio)
                    End If
                End With
            Catch ex As Exception
                ' Any failure in loading data, sorting or output ends the build and shows the
                ' exception message.
                Dim erro As New Erro With {.Produto = Principal.Produto}
                erro.CodErro.Text = ex.Message
                erro.ShowDialog()
            Finally
                ' Close and Dispose release the loaded report whether it succeeded or failed.
                If Relatorio IsNot Nothing Then Relatorio.Close() : Relatorio.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirFichaContrato for the simple list template, without subreports. It uses
    ''' a different title key and list column captions, and reads the language directly from
    ''' Propriedades.
    ''' </summary>
    Public Sub ImprimirListSimplesContrato()
        Dim condFiltro = String.Empty
        Dim Aviso As New ImpRel()
        Dim Relatorio As New ReportDocument
        Main.CarregarRelatorio("Contra2", Relatorio)
        If Not (Relatorio Is Nothing) Then
            Try
                With Relatorio
                    Dim DefData = .DataDefinition
                    If OpUm.Checked = True Then
                        With DefData
                            .RecordSelectionFormula = .RecordSelectionFormula & "AND {Contratos.UltCodCon} = " & OpUm.Tag
                            condFiltro = Funcoes.LoadImpString("F4404") & " " & Funcoes.FixString(OpUm.Text)
                        End With
                    Else
                        If OpTodos.Checked = True Then
                            With DefData
                                ' Condicao is appended verbatim, so an empty Condicao keeps the
                                ' template's own selection.
                                .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                                condFiltro = Funcoes.FixString(Filtro)
                                condFiltro = Replace(condFiltro, Chr(13), "' + Chr(10) + '")
                                condFiltro = Replace(condFiltro, Chr(10), "")
                            End With
                        End If
                    End If
                    If DefData.SortFields.Count >= 1 Then
                        If OrdImprimir.Campo = "Entidade" Then
                            Dim formula As FormulaFieldDefinition = _
                            Relatorio.DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "entidade")
                            If Not (formula Is Nothing) Then DefData.SortFields(0).Field = formula
                        Else
                            DefData.SortFields(0).Field = Relatorio.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        DefData.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' The title key F4405 matches the viewer caption set below, so the window and
                    ' the printed title use the same resource.
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F4405") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & condFiltro & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            ' Read inside the Try, so any failure here is also reported through
                            ' the Erro dialog.
                            Campo.Text = "'" & Funcoes.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "res_cod" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0181") & "'"
                        ElseIf Campo.Name = "res_dsc" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0137") & "'"
                        ElseIf Campo.Name = "res_ent" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0105") & "'"
                        ElseIf Campo.Name = "res_dfim" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0124") & "'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End If
                    Next
                    If ParaEcra.Checked Then
                        With Aviso.CRViewer
                            .ReportSource = Relatorio
                        End With
                        Aviso.Text = Funcoes.LoadString("F4405")
                        Aviso.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        Main.ImprimirRelatório(Relatorio)
                    End If
                End With
            Catch ex As Exception
                Dim erro As New Erro With {.Produto = Principal.Produto}
                erro.CodErro.Text = ex.Message
                erro.ShowDialog()
            Finally
                ' Disposed even after a printer-only run, so the report object can never be reused
                ' after this call.
                If Relatorio IsNot Nothing Then Relatorio.Close() : Relatorio.Dispose()
            End Try
        End If
    End Sub
End Class
