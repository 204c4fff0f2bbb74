' Prints cost-item sheets through the "ItmCstF" Crystal Reports document. It first narrows the
' report's record selection by whichever scope option is checked (OpUm, OpSel or OpTodos). Next it
' points the "ordem" sort formula at the field chosen in OrdImprimir, then fills each recognised
' label formula with a localized string. The finished report goes to a preview dialog, to the
' printer, or to both, depending on ParaEcra and ParaImpressora. Any exception inside the Try is
' reported through an Erro dialog, and the report and viewer are closed and disposed in Finally.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

    Public Sub ImprimirFichasItensCusto()

        ' StrFiltro stays empty when none of the three scope options is checked, so the
        ' res_filtroimp formula then prints an empty string.
        Dim StrFiltro As String = String.Empty
        Dim ImpreView As New ImpRel
        Dim RelDoc As New ReportDocument


        CarregarRelatorio("ItmCstF", RelDoc)

        ' RelDoc was created with New, so this exit can only happen if CarregarRelatorio sets its
        ' argument to Nothing; it runs before the Try block.
        If RelDoc Is Nothing Then Exit Sub
        Try


            With RelDoc

                If OpUm.Checked Then
                    ' Text is appended to the formula already loaded with the report, hence the
                    ' leading AND. Substring(1) drops the first character of the Tag, and only the
                    ' rest is compared with Cadap.UltAptReg.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                    StrFiltro = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpSel.Checked Then
                    ' The returned text is appended exactly as it comes, with no operator or space
                    ' added here.
                    .RecordSelectionFormula = .RecordSelectionFormula & FiltroItensCustoSeleccionados()
                    StrFiltro = Funções.FixString(OpSel.Text)

                ElseIf OpTodos.Checked Then
                    ' As with the selected-items case, Condição is appended with no separator
                    ' added here.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    StrFiltro = Funções.FixString(Filtro)
                    ' StrFiltro ends up between single quotes in res_filtroimp, so each carriage
                    ' return is turned into a literal break plus Chr(10). For example, "a" CR LF
                    ' "b" becomes a' + Chr(10) + 'b, which gives the formula 'a' + Chr(10) + 'b'.
                    ' Line feeds are then removed, so a CRLF pair yields one newline.
                    StrFiltro = Replace(StrFiltro, vbCr, "' + Chr(10) + '")
                    StrFiltro = Replace(StrFiltro, vbLf, "")
                End If

                ' Reordering is applied only when the report has at least one sort field and a
                ' formula named "ordem". Only SortFields(0) has its direction changed.
                If .DataDefinition.SortFields.Count >= 1 Then

                    If (From X As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Where X.Name = "ordem").FirstOrDefault() IsNot Nothing Then


                        ' Entidade and Item point "ordem" at the report's own @entidade and @item
                        ' formulas. Any other field becomes a direct database-field reference, so
                        ' Tabela "Cadap" with Campo "Data" gives {Cadap.Data}.
                        Select Case OrdImprimir.Campo
                            Case "Entidade"
                                .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                GoTo Avança
                            Case "Item"
                                .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                                GoTo Avança
                            Case Else
                                .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                        End Select
' VB labels ignore case, so the GoTo Avança jumps above land here, just as the Case Else path
' falls through to it.
AVANÇA:

                        ' The sort direction is taken as it stands from OrdImprimir.Ordem, for
                        ' whatever field "ordem" now refers to.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                End If

                ' Formulas are matched by name, and names not listed below keep the text they have
                ' in the report. Each value is wrapped in single quotes so Crystal evaluates it as
                ' a string literal, and an added ":" ends up inside that literal.
                For Each SCRVar As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    With SCRVar
                        Select Case .Name
                            Case "res_tit"
                                .Text = "'" & Funções.LoadImpString("F0106") & "'"

                            Case "ExiRodEmp"
                                ' Text from the company name and the user's description goes
                                ' through Funções.FixString before quoting, while the label
                                ' strings from LoadImpString are quoted directly.
                                .Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                .Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                .Text = "'" & StrFiltro & "'"

                            Case "res_texto"
                                .Text = "'" & Funções.LoadImpString("F0083") & "'"

                            Case "res_textoimp"
                                .Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                .Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                            Case "moeda"
                                ' The report receives "Local" only when a local currency is set
                                ' and differs from the global one. An empty local currency, or one
                                ' equal to the global, gives "Global".
                                .Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"

                            Case "res_a"
                                .Text = "'" & Funções.LoadImpString("F0109") & "'" 'Alturas

                            Case "res_h"
                                .Text = "'" & Funções.LoadImpString("F0110") & "'" 'Homens

                            Case "res_m"
                                .Text = "'" & Funções.LoadImpString("F0111") & "'" 'Máquinas

                            Case "res_o"
                                .Text = "'" & Funções.LoadImpString("F0112") & "'" 'Outros

                            Case "res_doccst"
                                .Text = "'" & Funções.LoadImpString("F0041") & "'" 'Documento de custos

                            Case "res_coddoccst"
                                .Text = "'" & Funções.LoadImpString("F0113") & ":'" 'Código do documento

                            Case "res_dscgastos"
                                .Text = "'" & Funções.LoadImpString("F0137") & ":'"

                            Case "res_forncd"
                                .Text = "'" & Funções.LoadImpString("F0013") & ":'" 'Fornecedor

                            Case "res_abastecimento"
                                .Text = "'" & Funções.LoadImpString("F0043") & "'" 'Abastecimento

                            Case "res_objecto"
                                ' Products AWW and AWWE use label F0617 for the object caption,
                                ' and every other product uses F0051.
                                .Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'" 'Objecto

                            Case "res_condutor"
                                .Text = "'" & Funções.LoadImpString("F0115") & ":'"  ' Condutor

                            Case "res_combus"
                                .Text = "'" & Funções.LoadImpString("F0116") & ":'"  ' Combustível

                            Case "res_data"
                                .Text = "'" & Funções.LoadImpString("F0104") & ":'" 'data

                            Case "res_registo"
                                .Text = "'" & Funções.LoadImpString("F0112") & "'" 'registo

                            Case "res_quantidade"
                                .Text = "'" & Funções.LoadImpString("F0117") & "'"

                            Case "res_cstartigo"
                                .Text = "'" & Funções.LoadImpString("F0118") & ":'" 'Custo Unitário

                            Case "res_valor"
                                .Text = "'" & Funções.LoadImpString("F0103") & ":'" 'Valor

                            Case "res_txiva"
                                .Text = "'" & Funções.LoadImpString("F0138") & ":'" 'Taxa de I.V.A.

                            Case "res_valoriva"
                                .Text = "'" & Funções.LoadImpString("F0092") & ":'" 'Valor do IVA

                            Case "res_valortotal"
                                .Text = "'" & Funções.LoadImpString("F0120") & ":'" 'Valor Total

                            Case "res_saidaarmazem"
                                .Text = "'" & Funções.LoadImpString("F1983") & "'" 'Saída Armazem

                            Case "res_apldirecta"
                                .Text = "'" & Funções.LoadImpString("F1982") & "'" 'Saída Directa

                            Case "res_req"
                                .Text = "'" & Funções.LoadImpString("F2006") & ":'" 'Requisição

                            Case "res_armaze"
                                .Text = "'" & Funções.LoadImpString("F1943") & ":'" 'Armazem

                            Case "res_artigo"
                                .Text = "'" & Funções.LoadImpString("F0045") & "'" 'Artigo

                            Case "res_art"
                                .Text = "'" & Funções.LoadImpString("F0045") & ":'" 'Artigo

                            Case "res_maobra"
                                .Text = "'" & Funções.LoadImpString("F0044") & "'" 'Mão de obra

                            Case "res_funcionario"
                                .Text = "'" & Funções.LoadImpString("F0122") & ":'" 'Funcionário

                            Case "res_hini"
                                .Text = "'" & Funções.LoadImpString("F0123") & ":'" ' Hora Inicial

                            Case "res_hfim"
                                .Text = "'" & Funções.LoadImpString("F0124") & ":'" 'hora final

                            Case "res_mob"
                                .Text = "'" & Funções.LoadImpString("F0125") & ":'" 'mobilidade

                            Case "res_factor"
                                .Text = "'" & Funções.LoadImpString("F0126") & ":'" 'Factor Produtividade

                            Case "res_custohh"
                                .Text = "'" & Funções.LoadImpString("F0127") & ":'" 'Custo Hora Homem

                            Case "res_custo"
                                .Text = "'" & Funções.LoadImpString("F0128") & ":'" 'Custo

                            Case "res_outros"
                                .Text = "'" & Funções.LoadImpString("F0102") & "'" 'outros

                            Case "res_item"
                                .Text = "'" & Funções.LoadImpString("F0102") & ":'" 'Item

                            Case "res_dsc"
                                .Text = "'" & Funções.LoadImpString("F0137") & ":'" 'descrição

                            Case "res_input"
                                .Text = "'" & Funções.LoadImpString("F0049") & "'" 'input

                            Case "res_ot"
                                .Text = "'" & Funções.LoadImpString("F0050") & ":'" 'Ordem de Trabalho

                            Case "res_cencusto"
                                .Text = "'" & Funções.LoadImpString("F0052") & ":'" 'centro de custo

                            Case "res_cliente"
                                .Text = "'" & Funções.LoadImpString("F0053") & ":'" 'Conta de Terceiros

                            Case "res_rubrica"
                                .Text = "'" & Funções.LoadImpString("F0054") & ":'" 'rubica

                            Case "res_obs"
                                .Text = "'" & Funções.LoadImpString("F0134") & "'"

                            Case "res_ntk"
                                .Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    End With

                Next SCRVar

            End With

            ' The two output checks are independent. With both checked, the preview dialog is
            ' shown first and printing starts after it closes; with neither checked, nothing is
            ' output.
            If ParaEcra.Checked Then
                With ImpreView
                    .CRViewer.ReportSource = RelDoc
                    ' The window title uses LoadString rather than LoadImpString, with the same
                    ' F0106 key that res_tit uses for the report title.
                    .Text = Funções.LoadString("F0106")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                ImprimirRelatório(RelDoc)
            End If

        Catch ex As Exception
            ' Failures from applying filters, assigning formulas, previewing or printing all end
            ' here. The product code and exception message are shown modally, and the method then
            ' returns normally.
            Dim Erro As New Erro
            With Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With

        Finally
            ' The colon keeps Dispose on the same single-line If, so Close and Dispose both run
            ' only when RelDoc exists.
            If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
            ImpreView.Dispose()
        End Try

    End Sub

End Class
