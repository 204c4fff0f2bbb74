' Two routines that print cost reports through Crystal Reports. Each loads a named report template
' and extends its record selection formula according to which of OpUm, OpSel or OpTodos is
' checked. Each then builds a filter caption, can retarget a sort formula and sort direction from
' OrdImprimir, and overwrites the template's named formula fields with quoted text literals. The
' finished report goes to a modal ImpRel viewer when ParaEcra is checked and to ImprimirRelatório
' when ParaImpressora is checked, and both may run. Any exception inside the Try block is shown in
' an Erro dialog, and the report and viewer are released in Finally.
Imports System.ComponentModel
Imports CrystalDecisions.[Shared]
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirCustos
    Inherits Form

    ''' <summary>
    ''' Detailed item list grouped by CodTipTrb, which keeps only rows whose Calibra.CodTipTrb is
    ''' neither null nor empty.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemTipoTrabalho()
        Dim Filtro As String = String.Empty
        Dim Fluxo As ImpRel
        Fluxo = New ImpRel
        Dim Reportrd As New ReportDocument

        CarregarRelatorio("ItmCst2", Reportrd)
        ' This exit comes before the Try block, so when CarregarRelatorio leaves the reference as
        ' Nothing none of the formatting, output or Finally cleanup runs.
        If Reportrd Is Nothing Then Exit Sub

        Try
            With Reportrd
                If OpUm.Checked Then
                    ' Every appended piece starts with "AND", so it relies on the loaded formula
                    ' already holding a condition. Substring(1) drops the first character of the
                    ' Tag, and the rest is compared unquoted: a Tag of "X42" adds
                    ' "{Cadap.UltAptReg} = 42".
                    .RecordSelectionFormula += "AND Not IsNull({Calibra.CodTipTrb}) AND {Calibra.CodTipTrb} <> '' " + "AND {Cadap.UltAptReg} = " + OpUm.Tag.ToString.Substring(1)

                    Filtro = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpSel.Checked Then
                    ' The selection filter's text comes directly before "AND", so it has to end in
                    ' whitespace or the formula tokens run together.
                    .RecordSelectionFormula += FiltroItensCustoSeleccionados() + "AND Not IsNull({Calibra.CodTipTrb}) AND {Calibra.CodTipTrb} <> '' "

                    Filtro = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula += Condição + "AND Not IsNull({Calibra.CodTipTrb}) AND {Calibra.CodTipTrb} <> '' "

                    Filtro = Funções.FixString(Me.Filtro)
                    ' The caption is later wrapped in single quotes as a formula literal, so each
                    ' CR closes the literal, adds Chr(10) and reopens it. Removing LF then turns
                    ' CRLF into one break: "A" CR LF "B" becomes 'A' + Chr(10) + 'B'.
                    Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")  'Troca o vbCr por ' + Chr(10) + '
                    Filtro = Replace(Filtro, vbLf, "")
                End If

                ' Custom ordering applies only when the template has at least two sort fields and
                ' a formula named "ordem". Otherwise the template's own order is kept.
                If .DataDefinition.SortFields.Count < 2 Then GoTo SemOrdem

                If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") Is Nothing Then
                    GoTo SemOrdem
                End If

                ' "Entidade" and "Item" point the sort formula at the existing @entidade and @item
                ' formulas. Any other field is referenced directly: Tabela "Calibra" with Campo
                ' "CodTipTrb" gives {Calibra.CodTipTrb}.
                Select Case OrdImprimir.Campo
                    Case "Entidade"
                        .DataDefinition.FormulaFields.Item("ordem").Text = "{@entidade}"
                    Case "Item"
                        .DataDefinition.FormulaFields.Item("ordem").Text = "{@item}"
                    Case Else
                        .DataDefinition.FormulaFields.Item("ordem").Text = "{" + OrdImprimir.Tabela + "." + OrdImprimir.Campo + "}"
                End Select

                ' Sort fields are zero-based, so here the direction is applied to the second sort
                ' field.
                .DataDefinition.SortFields.Item(1).SortDirection = OrdImprimir.Ordem

SemOrdem:

                ' Only formula fields whose names match a case are overwritten. Every value
                ' becomes a single-quoted formula string, and template fields not listed keep
                ' their own text.
                For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    Select Case Campo.Name
                        Case "res_tit"
                            Campo.Text = "'" & Funções.LoadImpString("F5082") & "'"
                        Case "ExiRodEmp"
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro"
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"
                            Campo.Text = "'" & Filtro & "'"
                        Case "res_texto"
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & "'"
                        Case "res_textoimp"
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            Campo.Text = "'" & Funções.FixString(CType(Propriedades.Idioma, String)) & "'"

                        Case "moeda"
                            ' "Local" is chosen only when MoedaLocal is non-empty and differs from
                            ' MoedaGlobal. An empty MoedaLocal, or one equal to the global
                            ' currency, gives "Global".
                            Campo.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"

                        Case "res_grupo"

                            Campo.Text = "'" & Funções.LoadImpString("F0276") & "'"

                        Case "grupo1"

                            ' Receives the field name itself as a string literal, not a field
                            ' reference.
                            Campo.Text = "'CodTipTrb'"

                        Case "detalhe"

                            ' The checkbox is passed as the string '1' or '0', not as a Boolean.
                            Campo.Text = If(CBDetalhado.Checked, "'1'", "'0'")

                        Case "res_data"
                            Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        Case "res_item"
                            Campo.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        Case "res_doccst"
                            Campo.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        Case "res_ot"
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        Case "res_objecto"

                            ' Products "AWW" and "AWWE" get a different resource key for this
                            ' column heading.
                            Campo.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        Case "res_cencusto"
                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        Case "res_rubrica"
                            Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        Case "res_valor"
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        Case "res_iva"
                            Campo.Text = "'" & Funções.LoadImpString("F0138") & "'"
                        Case "res_tot"
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_total1"
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & "'"
                        Case "res_total2"
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_ntk"
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next
            End With

            ' Screen and printer outputs are checked independently. With both checked the report
            ' is shown first and printed after the dialog closes. With neither checked nothing is
            ' output.
            If ParaEcra.Checked Then
                With Fluxo
                    .CRViewer.ReportSource = Reportrd
                    .Text = Funções.LoadString("F5082")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                ImprimirRelatório(Reportrd)
            End If

        Catch EX As Exception
            Dim fl As New Erro

            fl.Produto = Produto
            fl.CodErro.Text = EX.Message

            fl.ShowDialog()
        Finally
            ' Runs after success or failure. The report is closed before disposal, and the viewer
            ' form is disposed even if it was never shown.
            If Reportrd IsNot Nothing Then Reportrd.Close() : Reportrd.Dispose()
            Fluxo.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Simple list of cost documents from the DocCst1 template. It follows the same flow as the
    ''' routine above but uses a different selection and sort rule.
    ''' </summary>
    Public Sub ImprimirListSimplesDocCusto()
        Dim Filtro As String = String.Empty
        Dim Fluxo As ImpRel
        Fluxo = New ImpRel
        Dim Reportrd As New ReportDocument

        CarregarRelatorio("DocCst1", Reportrd)

        If Reportrd Is Nothing Then Exit Sub

        Try
            With Reportrd
                If OpUm.Checked Then
                    ' Unlike the numeric comparison in the routine above, the Tag is used whole
                    ' and quoted here as a string comparison on Gastos.CodGastos.
                    .RecordSelectionFormula &= "AND {Gastos.CodGastos} = '" & OpUm.Tag & "'"

                    Filtro = Funções.LoadImpString("F0107") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpSel.Checked Then
                    .RecordSelectionFormula += FiltroDocCustoSeleccionados()

                    Filtro = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula += Condição

                    Filtro = Funções.FixString(Me.Filtro)
                    Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")  'Troca o vbCr por ' + Chr(10) + '
                    Filtro = Replace(Filtro, vbLf, "")
                End If

                ' This is the same threshold as "< 2" above, but here it goes with a formula named
                ' "grupo" and the first sort field.
                If .DataDefinition.SortFields.Count <= 1 Then GoTo SemOrdem

                If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "grupo") Is Nothing Then
                    GoTo SemOrdem
                End If

                ' No special cases: the group formula always references {Tabela.Campo} directly.
                .DataDefinition.FormulaFields.Item("grupo").Text = "{" + OrdImprimir.Tabela + "." + OrdImprimir.Campo + "}"

                ' Index 0 is the first sort field, unlike the detailed list, which sets index 1.
                .DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem

SemOrdem:

                For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    Select Case Campo.Name
                        Case "res_tit"
                            Campo.Text = "'" & Funções.LoadImpString("F0148") & "'"
                        Case "ExiRodEmp"
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro"
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"
                            Campo.Text = "'" & Filtro & "'"
                        Case "res_texto"
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & "'"
                        Case "res_textoimp"
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "moeda"
                            Campo.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        Case "res_refdoc"
                            Campo.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        Case "res_data"
                            Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        Case "res_forncd"
                            Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        Case "res_dsc"
                            Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        Case "res_vlrgastos"
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        Case "res_ivagastos"
                            Campo.Text = "'" & Funções.LoadImpString("F0149") & "'"
                        Case "res_impgastos"
                            Campo.Text = "'" & Funções.LoadImpString("F0150") & "'"
                        Case "res_total"
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_ntk"
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next
            End With

            If ParaEcra.Checked Then
                With Fluxo
                    .CRViewer.ReportSource = Reportrd
                    ' The viewer title uses LoadString with the same key that fills res_tit
                    ' through LoadImpString.
                    .Text = Funções.LoadString("F0148")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                ImprimirRelatório(Reportrd)
            End If

        Catch EX As Exception
            Dim fl As New Erro

            fl.Produto = Produto
            fl.CodErro.Text = EX.Message

            fl.ShowDialog()
        Finally
            ' The same cleanup as the detailed list: the report is closed and disposed and the
            ' viewer is disposed, whether or not an exception occurred.
            If Reportrd IsNot Nothing Then Reportrd.Close() : Reportrd.Dispose()
            Fluxo.Dispose()
        End Try
    End Sub

End Class
