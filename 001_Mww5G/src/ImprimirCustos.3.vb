' Builds and outputs a cost-document report from the "DocCstF" Crystal Reports template. It first
' appends a record-selection clause chosen by whichever of OpUm, OpSel or OpTodos is checked, and
' keeps a matching filter description in Act. It then fills the label formula fields of the main
' report and of the "IVA" and "Itens" subreports with strings from Funções.LoadImpString. The
' finished report goes to a modal viewer, to the printer, or to both, depending on two independent
' checkboxes. Any exception is shown in an error form, and the report and viewer form are released
' in Finally.
Imports System.Linq

Imports System.Data

Imports CrystalDecisions.CrystalReports.Engine

Imports VB = Microsoft.VisualBasic
Imports ObsaRen

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

#Region "Código gerado pelo Windows Form Designer "
#End Region

    Public Sub ImprimirFichasDocumentosCusto()

        Dim Act As String = String.Empty
        Dim FiltroImp As New Mww5G.ImpRel

        Dim Report As ReportDocument 'CrystalReport
        Dim Report2 As ReportDocument 'SubReports
        Dim field As FormulaFieldDefinition

        Report = New ReportDocument

        ' Loads the template into Report before any formula or selection text is changed, since
        ' every later step edits this loaded definition.
        Main.CarregarRelatorio("DocCstF", Report)

        ' Leaves before the Try block, so nothing is printed or shown when no report is available.
        If Report Is Nothing Then Exit Sub

        Try

            With (Report)

                If OpUm.Checked = True Then
                    ' Each clause begins with "AND", so it needs the template's existing selection
                    ' formula to join onto. If no option is checked, nothing is appended and Act
                    ' stays empty.
                    .RecordSelectionFormula &= ("AND ({Gastos.CodGastos} = '" & OpUm.Tag & "') ")
                    Act = Funções.LoadImpString("F0107") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpSel.Checked = True Then
                    .RecordSelectionFormula &= FiltroDocCustoSeleccionados()
                    Act = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula &= Condição
                    ' Act is later wrapped in single quotes as a Crystal string literal. Each
                    ' carriage return therefore becomes a literal break-out that joins in a
                    ' Crystal line feed, and the leftover LF characters are dropped.
                    Act = Funções.FixString(Filtro)
                    Act = Replace(Act, Chr(13), "' + Chr(10) + '")
                    ' Example: "A" CR LF "B" first becomes "A' + Chr(10) + '" LF "B", then "A' +
                    ' Chr(10) + 'B". In res_filtroimp this yields 'A' + Chr(10) + 'B'. The second
                    ' Replace does not touch the inserted text, because it contains the letters
                    ' "Chr(10)" and not the character.
                    Act = Replace(Act, Chr(10), "")
                End If

                ' The grouping is rebound only when the template has more than one sort field and
                ' defines a "grupo" formula. Otherwise the template's own grouping and sort order
                ' are kept.
                If .DataDefinition.SortFields.Count > 1 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "grupo") IsNot Nothing Then
                        ' Builds a Crystal field reference from the chosen table and column, for
                        ' example Tabela "T" and Campo "C" give "{T.C}". The first sort field then
                        ' takes the chosen direction.
                        .DataDefinition.FormulaFields.Item("grupo").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                ' Every value is wrapped in single quotes so Crystal reads it as a string literal.
                ' Formula fields with other names keep their template text, and several labels get
                ' a trailing colon inside the quotes.
                For Each field In CType(.DataDefinition.FormulaFields, IEnumerable)
                    If field.Name = "res_tit" Then
                        field.Text = "'" & Funções.LoadImpString("F0084") & "'"
                    ElseIf field.Name = "ExiRodEmp" Then
                        field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf field.Name = "res_filtro" Then
                        field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf field.Name = "res_filtroimp" Then
                        field.Text = "'" & Act & "'"
                    ElseIf field.Name = "res_texto" Then
                        field.Text = "'" & Funções.LoadImpString("F0083") & "'"
                    ElseIf field.Name = "res_textoimp" Then
                        field.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf field.Name = "idioma" Then
                        field.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf field.Name = "moeda" Then
                        ' Shows "Local" only when a local currency is set and differs from the
                        ' global one; an empty or equal local currency gives "Global". The
                        ' subreports use the same rule below.
                        field.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                    ElseIf field.Name = "res_data" Then
                        field.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                    ElseIf field.Name = "res_ref1" Then
                        field.Text = "'" & Funções.LoadImpString("F0087") & ":'"
                    ElseIf field.Name = "res_ref2" Then
                        field.Text = "'" & Funções.LoadImpString("F0088") & ":'"
                    ElseIf field.Name = "res_forncd" Then
                        field.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                    ElseIf field.Name = "res_dsc" Then
                        field.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                    ElseIf field.Name = "res_valor" Then
                        field.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                    ElseIf field.Name = "res_valoriva" Then
                        field.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                    ElseIf field.Name = "res_valortotal" Then
                        field.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf field.Name = "res_vfixo" Then
                        field.Text = "'" & Funções.LoadImpString("F0094") & "'"
                    ElseIf field.Name = "res_estado" Then
                        field.Text = "'" & Funções.LoadImpString("F0095") & ":'"
                    ElseIf field.Name = "res_imputar" Then
                        field.Text = "'" & Funções.LoadImpString("F0096") & ":'"
                    ElseIf field.Name = "res_imputado" Then
                        field.Text = "'" & Funções.LoadImpString("F0097") & ":'"
                    ElseIf field.Name = "res_estadoi" Then
                        field.Text = "'" & Funções.LoadImpString("F0017") & "'"
                    ElseIf field.Name = "res_estadop" Then
                        field.Text = "'" & Funções.LoadImpString("F0016") & "'"
                    ElseIf field.Name = "res_estadon" Then
                        field.Text = "'" & Funções.LoadImpString("F0015") & "'"
                    ElseIf field.Name = "res_estados" Then
                        field.Text = "'" & Funções.LoadImpString("F0018") & "'"
                    ElseIf field.Name = "res_ntk" Then
                        field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If

                Next field

                ' Subreports are matched by name, and only "IVA" and "Itens" are changed; any
                ' other subreport is left as designed.
                For Each Report2 In .Subreports
                    If Report2.Name = "IVA" Then
                        For Each field In CType(Report2.DataDefinition.FormulaFields, IEnumerable)
                            If field.Name = "res_titulo" Then
                                field.Text = "'" & Funções.LoadImpString("F0098") & "'"
                            ElseIf field.Name = "res_iva" Then
                                field.Text = "'" & Funções.LoadImpString("F0099") & "'"
                            ElseIf field.Name = "res_total" Then
                                field.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            ElseIf field.Name = "moeda" Then
                                field.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                            End If
                        Next field

                    ElseIf Report2.Name = "Itens" Then
                        ' The items subreport gets its own filter from FiltroDocCusto, appended
                        ' whichever selection option was used for the main report.
                        Report2.RecordSelectionFormula &= FiltroDocCusto()
                        For Each field In CType(Report2.DataDefinition.FormulaFields, IEnumerable)
                            If field.Name = "res_itens" Then
                                field.Text = "'" & Funções.LoadImpString("F0101") & "'"
                            ElseIf field.Name = "res_item" Then
                                field.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            ElseIf field.Name = "res_valor" Then
                                field.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            ElseIf field.Name = "res_data" Then
                                field.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            ElseIf field.Name = "res_ot" Then
                                field.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            ElseIf field.Name = "res_objecto" Then
                                ' The label key depends on the product: "AWW" or "AWWE" select
                                ' F0617, and any other product selects F0051.
                                field.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ElseIf field.Name = "res_ent" Then
                                field.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            ElseIf field.Name = "res_rubrica" Then
                                field.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            ElseIf field.Name = "moeda" Then
                                field.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                            End If
                        Next field
                    End If
                Next Report2

            End With

            ' The screen and printer checkboxes are checked separately, so one run may show the
            ' report, print it, do both, or do neither.
            If ParaEcra.Checked Then
                With FiltroImp
                    .CRViewer.ReportSource = Report
                    .Text = Funções.LoadString("F0084")
                    ' ShowDialog blocks until the viewer closes, so Report stays open while it is
                    ' displayed and is closed only afterwards in Finally.
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Report)
            End If

        Catch ex As Exception
            ' The exception message goes into the error form's CodErro box, and the form is shown
            ' modally before Finally runs.
            Dim FrmErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
            FrmErro.CodErro.Text = ex.Message
            FrmErro.ShowDialog()
        Finally
            ' Closes and then disposes the report whether it succeeded or failed. The viewer form
            ' is disposed even when it was never shown.
            If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            FiltroImp.Dispose()
        End Try

    End Sub

End Class
