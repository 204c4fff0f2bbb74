' Builds and outputs two Crystal Reports documents, an inventory sheet and a supply-record sheet,
' from the filter, sort order and description already set on this form. Each method follows the
' same order. It loads a report template, appends the selection condition, overrides the first
' sort field, and fills the template's formula fields with localized label text and filter values.
' It then sends the report to the viewer dialog, the printer, both or neither, and always releases
' it at the end. Any failure along the way is shown in the error dialog.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Produces the inventory sheet from the "InventF" template, including the column labels of its
    ''' "Artigos" subreport.
    ''' </summary>
    Sub ImprimirFichaInventario()
        Dim Filtro As String = String.Empty
        Dim Telas As New ImpRel
        Dim Relatorio As New ReportDocument
        ' The template must be loaded into Relatorio before its selection formula, sort fields and
        ' formula fields are changed below.
        Call Main.CarregarRelatorio("InventF", Relatorio)

        If Not Relatorio Is Nothing Then
            Try

                With Relatorio

                    ' Appending with &= keeps any formula the template already has, so the result
                    ' is that formula followed directly by Condição; the two pieces must join into
                    ' one valid selection formula.
                    .RecordSelectionFormula &= Condição

                    ' Only the first sort field is replaced, using the table, field and direction
                    ' in OrdImprimir; a template with no sort fields is left unsorted.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field =
                        Relatorio.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Converts the filter text into the body of a Crystal string literal: "A" CR
                    ' LF "B" becomes A' + Chr(10) + 'B, which the quotes added at res_filtroimp
                    ' turn into 'A' + Chr(10) + 'B', printing on two lines. A bare LF with no CR
                    ' is removed, not turned into a break.
                    Filtro = Funções.FixString(Me.Filtro)
                    Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                    Filtro = Replace(Filtro, vbLf, "")

                    ' Formula fields are matched by name; any name not listed keeps the template's
                    ' own text. Each value is wrapped in single quotes so the report reads it as a
                    ' string constant. Some labels get a trailing colon inside the quotes.
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case Campo.Name
                            Case "res_tit" : Campo.Text = "'" & Funções.LoadImpString("F2083") & "'"
                            Case "ExiRodEmp" : Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp" : Campo.Text = "'" & Filtro & "'"
                            Case "res_texto" : Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "res_armaze" : Campo.Text = "'" & Funções.LoadImpString("F1943") & ":'"
                            Case "res_data" : Campo.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                            Case "res_relz" : Campo.Text = "'" & Funções.LoadImpString("F0996") & " %:'"
                            Case "res_ntk" : Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select

                    Next

                    ' Only the subreport named "Artigos" gets labels; any other subreport is left
                    ' as designed. Its res_data label has no colon, unlike the main report's
                    ' res_data.
                    For Each Subreport As ReportDocument In .Subreports
                        If Subreport.Name = "Artigos" Then
                            For Each Campo As FormulaFieldDefinition In Subreport.DataDefinition.FormulaFields

                                Select Case Campo.Name
                                    Case "res_data" : Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                                    Case "res_cod" : Campo.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                    Case "res_dsc" : Campo.Text = "'" & Funções.LoadImpString("F3373") & "'"
                                    Case "res_local" : Campo.Text = "'" & Funções.LoadImpString("F2018") & "'"
                                    Case "res_quant" : Campo.Text = "'" & Funções.LoadImpString("F1951") & "'"
                                    Case "res_und" : Campo.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                    Case "res_cst" : Campo.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                    ' The language setting is passed to the subreport as text,
                                    ' quoted like the labels.
                                    Case "idioma" : Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                                End Select

                            Next
                        End If
                    Next

                End With
                ' ParaEcra and ParaImpressora are checked separately, so the report can go to the
                ' screen, the printer, both or neither. ShowDialog blocks until the viewer is
                ' closed.
                If ParaEcra.Checked Then
                    With Telas
                        .CRViewer.ReportSource = Relatorio
                        ' The window title uses LoadString with the same key that LoadImpString
                        ' uses for the report title.
                        .Text = Funções.LoadString("F2083")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(Relatorio)
                End If

            Catch exc As Exception
                ' Any exception from loading formulas, viewing or printing is shown with its
                ' message in the error dialog and is not rethrown, so the caller carries on
                ' normally.
                Dim TelaErr As New Erro
                With TelaErr
                    .Produto = Principal.Produto
                    .CodErro.Text = exc.Message
                    .ShowDialog()
                End With
            Finally
                ' This runs only after the modal viewer has returned and any printing has
                ' finished, so the viewer never shows a disposed report.
                If Relatorio IsNot Nothing Then Relatorio.Close() : Relatorio.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Produces the supply-record sheet from the "RegAF" template, in the same order of steps as
    ''' ImprimirFichaInventario but with a larger label set and no subreport handling.
    ''' </summary>
    Sub ImprimirFichaRegAbastecimento()
        Dim Filtro As String = String.Empty
        Dim Telas As New ImpRel
        Dim Relatorio As New ReportDocument
        Call Main.CarregarRelatorio("RegAF", Relatorio)

        If Not Relatorio Is Nothing Then
            Try

                With Relatorio

                    .RecordSelectionFormula &= Condição

                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' When the chosen order field is "Entidade", the template's own first sort
                        ' field is kept and only the direction from OrdImprimir is applied.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(0).Field =
                            Relatorio.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Same filter conversion as in the inventory sheet: each CR becomes a Chr(10)
                    ' break inside the quoted literal, and LFs are removed.
                    Filtro = Funções.FixString(Me.Filtro)
                    Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                    Filtro = Replace(Filtro, vbLf, "")

                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case Campo.Name

                            Case "res_tit" : Campo.Text = "'" & Funções.LoadImpString("F0725") & "'"
                            Case "ExiRodEmp" : Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp" : Campo.Text = "'" & Filtro & "'"
                            Case "res_texto" : Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                            ' Selects "Local" only when MoedaLocal is non-empty and differs from
                            ' MoedaGlobal. For example, an empty local currency, or one equal to
                            ' the global one, gives "Global".
                            Case "moeda" : Campo.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal,
                                "Local", "Global") & "'"

                            Case "res_a" : Campo.Text = "'" & Funções.LoadImpString("F0109") & "'"
                            Case "res_h" : Campo.Text = "'" & Funções.LoadImpString("F0110") & "'"
                            Case "res_m" : Campo.Text = "'" & Funções.LoadImpString("F0111") & "'"
                            Case "res_o" : Campo.Text = "'" & Funções.LoadImpString("F0112") & "'"
                            Case "res_doccst" : Campo.Text = "'" & Funções.LoadImpString("F0041") & "'"
                            Case "res_coddoccst" : Campo.Text = "'" & Funções.LoadImpString("F0113") & ":'"
                            Case "res_dscgastos" : Campo.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                            Case "res_forncd" : Campo.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                            Case "res_abastecimento" : Campo.Text = "'" & Funções.LoadImpString("F0043") & "'"
                            Case "res_apldirecta" : Campo.Text = "'" & Funções.LoadImpString("F1982") & "'"
                            Case "res_saidaarmazem" : Campo.Text = "'" & Funções.LoadImpString("F1983") & "'"
                            ' For the products "AWW" and "AWWE", the object and driver labels come
                            ' from different resource keys than for every other product.
                            Case "res_objecto" : Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                            Case "res_condutor" : Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & ":'"
                            Case "res_armaze" : Campo.Text = "'" & Funções.LoadImpString("F1943") & ":'"
                            Case "res_combus" : Campo.Text = "'" & Funções.LoadImpString("F0116") & ":'"
                            Case "res_data" : Campo.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                            Case "res_registo" : Campo.Text = "'" & Funções.LoadImpString("F0112") & "'"
                            Case "res_quantidade" : Campo.Text = "'" & Funções.LoadImpString("F0117") & "'"
                            Case "res_cstartigo" : Campo.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                            Case "res_valor" : Campo.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                            Case "res_txiva" : Campo.Text = "'" & Funções.LoadImpString("F0138") & ":'"
                            Case "res_valoriva" : Campo.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                            Case "res_valortotal" : Campo.Text = "'" & Funções.LoadImpString("F0120") & ":'"
                            Case "res_input" : Campo.Text = "'" & Funções.LoadImpString("F0049") & "'"
                            Case "res_cencusto" : Campo.Text = "'" & Funções.LoadImpString("F0052") & ":'"
                            Case "res_cliente" : Campo.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                            Case "res_rubrica" : Campo.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                            Case "res_obs" : Campo.Text = "'" & Funções.LoadImpString("F0134") & "'"
                            Case "res_ntk" : Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select

                    Next

                End With
                If ParaEcra.Checked Then
                    With Telas
                        .CRViewer.ReportSource = Relatorio
                        ' The viewer title uses the same key as the res_tit label, loaded through
                        ' LoadString.
                        .Text = Funções.LoadString("F0725")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(Relatorio)
                End If

            Catch exc As Exception
                ' Failures are reported exactly as in the inventory sheet: the message is shown in
                ' the error dialog and the exception is not rethrown.
                Dim TelaErr As New Erro
                With TelaErr
                    .Produto = Principal.Produto
                    .CodErro.Text = exc.Message
                    .ShowDialog()
                End With
            Finally
                ' Releases the report after viewing and printing, or after an error, so the
                ' template is not kept open between calls.
                If Relatorio IsNot Nothing Then Relatorio.Close() : Relatorio.Dispose()
            End Try
        End If

    End Sub

End Class
