' Builds three variants of one detailed Crystal Reports listing, all loaded from the "RegSA2"
' report definition and differing only in the field that groups the rows and in the labels used.
' Each method loads the report through Main.CarregarRelatorio and narrows its record selection
' with the form's Condição plus a non-empty test on the grouping field. It then adjusts sorting
' from OrdImprimir, fills the label formula fields with localised text, and shows the report in an
' ImpRel viewer, prints it, or both, according to ParaEcra and ParaImpressora. Condição, Filtro,
' Descritivo and OrdImprimir are form state read by all three methods and must be set before a
' call.
Imports CrystalDecisions.CrystalReports.Engine
Imports GalteTra

Partial Public Class ImprimirReg
	Inherits System.Windows.Forms.Form

#Region "Sub-Empreitada"

       'VISTORIADO
       Public Sub ImprimirListDetSaidasArmazemAbastecimentoFuncionario()
           ' Filtro1 holds the filter description reshaped for use inside a quoted formula. ImpRel
           ' is created up front but is used only if ParaEcra is checked.
           Dim Filtro1 As String = String.Empty
           Dim ImpRel As New Mww5G.ImpRel
           Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
           ' Everything below runs only when Rel is not Nothing after loading; otherwise the
           ' method returns without showing, printing or reporting anything.
           Main.CarregarRelatorio("RegSA2", Rel)
           If Rel IsNot Nothing Then
               Try
                   With Rel
                       ' Appends the caller's Condição and then a clause that keeps only movements
                       ' with a non-null, non-empty CodFunCnr, so every printed row falls into a
                       ' group. The added text starts directly with AND, so the existing formula
                       ' plus Condição must end in a space or a closing parenthesis for the result
                       ' to parse.
                       .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Movimentos.CodFunCnr})) AND ({Movimentos.CodFunCnr} <> '') "
                       ' Fewer than two sort fields in the report means the user's ordering is
                       ' ignored instead of raising an index error.
                       If .DataDefinition.SortFields.Count >= 2 Then
                           ' Unless ordering is by Entidade, the second sort field is replaced by
                           ' the field OrdImprimir names in table OrdImprimir.Tabela. For
                           ' Entidade, the report's own second sort field is kept.
                           If OrdImprimir.Campo <> "Entidade" Then .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                           ' The direction goes to the first sort field when ordering by the
                           ' grouping field itself, otherwise to the second. Example: Campo
                           ' "CodFunCnr" puts CodFunCnr into SortFields(1) and applies Ordem to
                           ' SortFields(0), while Campo "Entidade" leaves both fields alone and
                           ' applies Ordem to SortFields(1).
                           .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodFunCnr", 0, 1)).SortDirection = OrdImprimir.Ordem
                       End If
                       ' Filtro passes through Funções.FixString before it is embedded between
                       ' single quotes in a formula text.
                       Filtro1 = Funções.FixString(Filtro)
                       ' Each carriage return closes the literal, concatenates Chr(10) and reopens
                       ' it, so a multi-line filter prints on separate lines. Example: A, CR, LF,
                       ' B becomes A' + Chr(10) + 'B, which is later wrapped as 'A' + Chr(10) +
                       ' 'B'.
                       Filtro1 = Replace(Filtro1, vbCr, "' + Chr(10) + '")
                       ' Line feeds are dropped after the CR step, so a CRLF pair yields exactly
                       ' one break and a lone LF yields none.
                       Filtro1 = Replace(Filtro1, vbLf, "")
                       ' Formula fields are matched by exact name. A field not listed here keeps
                       ' the text stored in the report file, and a listed name the report lacks is
                       ' simply never set.
                       For Each Tmp As FormulaFieldDefinition In .DataDefinition.FormulaFields
                           If Tmp.Name = "res_tit" Then
                               ' Every text is set as a quoted string literal. The title resource
                               ' key depends on whether Principal.Produto is AWW or AWWE, the same
                               ' test used later for the viewer caption.
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2180", "F2179")) & "'"
                           ElseIf Tmp.Name = "ExiRodEmp" Then
                               ' The company name goes through FixString like the other free-text
                               ' values, before quoting.
                               Tmp.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                           ElseIf Tmp.Name = "res_filtro" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0085") & "'"
                           ElseIf Tmp.Name = "res_filtroimp" Then
                               ' Filtro1 is already shaped for insertion between quotes, so it is
                               ' wrapped without further processing.
                               Tmp.Text = "'" & Filtro1 & "'"
                           ElseIf Tmp.Name = "res_texto" Then
                               ' The trailing colon is placed inside the literal, so it prints as
                               ' part of the label.
                               Tmp.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                           ElseIf Tmp.Name = "res_textoimp" Then
                               Tmp.Text = "'" & Funções.FixString(Descritivo) & "'"
                           ElseIf Tmp.Name = "idioma" Then
                               Tmp.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                           ElseIf Tmp.Name = "res_grupo" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F2006") & "'"
                           ElseIf Tmp.Name = "grupo1" Then
                               ' The grouping field name is passed as a literal and matches the
                               ' non-empty test added to the selection formula.
                               Tmp.Text = "'CodFunCnr'"
                           ElseIf Tmp.Name = "res_data" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0104") & "'"
                           ElseIf Tmp.Name = "res_func" Then
                               ' This column label also switches keys on the AWW/AWWE product
                               ' test.
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                           ElseIf Tmp.Name = "res_item" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0116") & "'"
                           ElseIf Tmp.Name = "res_doccst" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0069") & "'"
                           ElseIf Tmp.Name = "res_objecto" Then
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                           ElseIf Tmp.Name = "res_cencusto" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0105") & "'"
                           ElseIf Tmp.Name = "res_rubrica" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0054") & "'"
                           ElseIf Tmp.Name = "res_quant" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0117") & "'"
                           ElseIf Tmp.Name = "res_und" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0166") & "'"
                           ElseIf Tmp.Name = "res_valor" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0103") & "'"
                           ElseIf Tmp.Name = "res_total1" Then
                               ' Both total labels end in a colon inside the literal, as res_texto
                               ' does.
                               Tmp.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                           ElseIf Tmp.Name = "res_total2" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                           ElseIf Tmp.Name = "res_ntk" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0020") & "'"
                           End If
                       Next
                   End With
                   ' Screen and printer are checked independently. With both checked, the modal
                   ' viewer is shown first and printing starts only after it closes; with neither
                   ' checked, the report is prepared and then discarded.
                   If ParaEcra.Checked Then
                       With ImpRel
                           .CRViewer.ReportSource = Rel
                           ' The caption uses LoadString rather than LoadImpString, with the same
                           ' product-dependent keys as res_tit.
                           .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2180", "F2179"))
                           .ShowDialog()
                       End With
                   End If
                   ' Main.ImprimirRelatório receives the same configured document, including any
                   ' sort changes made above.
                   If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
               Catch ex As Exception
                   ' Any exception while configuring, viewing or printing is shown in an
                   ' ObsaRen.Erro dialog carrying the product and message, and is not passed to
                   ' the caller.
                   Dim f1 As New ObsaRen.Erro With {.Produto = Principal.Produto}
                   f1.CodErro.Text = ex.Message
                   f1.ShowDialog()
               Finally
                   ' Runs after viewing or printing and also after the error dialog. Both Close
                   ' and Dispose sit under the single-line If.
                   If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
               End Try
           End If
       End Sub

       'VISTORIADO
       Public Sub ImprimirListDetSaidasArmazemAbastecimentoObjecto()
           ' Same flow as the CodFunCnr variant, with rows grouped by Cadap.CodObjeto.
           Dim Filtro1 As String = String.Empty
           Dim ImpRel As New Mww5G.ImpRel
           Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
           Main.CarregarRelatorio("RegSA2", Rel)
           If Rel IsNot Nothing Then
               Try
                   With Rel
                       ' The non-empty test is on a field of table Cadap instead of Movimentos, so
                       ' only rows carrying a CodObjeto value are listed.
                       .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Cadap.CodObjeto})) AND ({Cadap.CodObjeto} <> '') "
                       If .DataDefinition.SortFields.Count >= 2 Then
                           If OrdImprimir.Campo <> "Entidade" Then .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                           ' The first sort field gets the direction only when ordering by
                           ' CodObjeto.
                           .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodObjeto", 0, 1)).SortDirection = OrdImprimir.Ordem
                       End If
                       Filtro1 = Funções.FixString(Filtro)
                       Filtro1 = Replace(Filtro1, vbCr, "' + Chr(10) + '")
                       Filtro1 = Replace(Filtro1, vbLf, "")
                       For Each Tmp As FormulaFieldDefinition In .DataDefinition.FormulaFields
                           If Tmp.Name = "res_tit" Then
                               ' The title keys differ from the CodFunCnr variant, but the same
                               ' AWW/AWWE test picks between them.
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2031", "F2030")) & "'"
                           ElseIf Tmp.Name = "ExiRodEmp" Then
                               Tmp.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                           ElseIf Tmp.Name = "res_filtro" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0085") & "'"
                           ElseIf Tmp.Name = "res_filtroimp" Then
                               Tmp.Text = "'" & Filtro1 & "'"
                           ElseIf Tmp.Name = "res_texto" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                           ElseIf Tmp.Name = "res_textoimp" Then
                               Tmp.Text = "'" & Funções.FixString(Descritivo) & "'"
                           ElseIf Tmp.Name = "idioma" Then
                               Tmp.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                           ElseIf Tmp.Name = "res_grupo" Then
                               ' The group heading uses the same product-dependent keys as
                               ' res_objecto, so the heading and column label read alike.
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                           ElseIf Tmp.Name = "grupo1" Then
                               ' Must name the same field as the selection clause above for the
                               ' grouping to match the filtered rows.
                               Tmp.Text = "'CodObjeto'"
                           ElseIf Tmp.Name = "res_data" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0104") & "'"
                           ElseIf Tmp.Name = "res_func" Then
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                           ElseIf Tmp.Name = "res_item" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0116") & "'"
                           ElseIf Tmp.Name = "res_doccst" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0069") & "'"
                           ElseIf Tmp.Name = "res_objecto" Then
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                           ElseIf Tmp.Name = "res_cencusto" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0105") & "'"
                           ElseIf Tmp.Name = "res_rubrica" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0054") & "'"
                           ElseIf Tmp.Name = "res_quant" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0117") & "'"
                           ElseIf Tmp.Name = "res_und" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0166") & "'"
                           ElseIf Tmp.Name = "res_valor" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0103") & "'"
                           ElseIf Tmp.Name = "res_total1" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                           ElseIf Tmp.Name = "res_total2" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                           ElseIf Tmp.Name = "res_ntk" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0020") & "'"
                           End If
                       Next
                   End With
                   If ParaEcra.Checked Then
                       With ImpRel
                           .CRViewer.ReportSource = Rel
                           ' The caption repeats the title keys chosen for res_tit, so the window
                           ' and report heading agree.
                           .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2031", "F2030"))
                           .ShowDialog()
                       End With
                   End If
                   ' Printing follows the viewer, if shown, and is independent of it.
                   If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
               Catch ex As Exception
                   Dim f1 As New ObsaRen.Erro With {.Produto = Principal.Produto}
                   f1.CodErro.Text = ex.Message
                   f1.ShowDialog()
               Finally
                   ' Cleanup is identical to the other variants and also runs when the error
                   ' dialog was shown.
                   If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
               End Try
           End If
       End Sub

       'VISTORIADO 
       Public Sub ImprimirListDetSaidasArmazemAbastecimentoRubrica()
           ' Same flow again, with rows grouped by Cadap.CodConta_.
           Dim Filtro1 As String = String.Empty
           Dim ImpRel As New Mww5G.ImpRel
           Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
           Main.CarregarRelatorio("RegSA2", Rel)
           If Rel IsNot Nothing Then
               Try
                   With Rel
                       ' Only rows with a non-null, non-empty CodConta_ pass the selection.
                       .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Cadap.CodConta_})) AND ({Cadap.CodConta_} <> '') "
                       If .DataDefinition.SortFields.Count >= 2 Then
                           If OrdImprimir.Campo <> "Entidade" Then .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                           ' The first sort field gets the direction only when ordering by
                           ' CodConta_.
                           .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodConta_", 0, 1)).SortDirection = OrdImprimir.Ordem
                       End If
                       Filtro1 = Funções.FixString(Filtro)
                       Filtro1 = Replace(Filtro1, vbCr, "' + Chr(10) + '")
                       Filtro1 = Replace(Filtro1, vbLf, "")
                       For Each Tmp As FormulaFieldDefinition In .DataDefinition.FormulaFields
                           If Tmp.Name = "res_tit" Then
                               ' Unlike the other two variants, the title key here is fixed and
                               ' does not depend on Principal.Produto.
                               Tmp.Text = "'" & Funções.LoadImpString("F2033") & "'"
                           ElseIf Tmp.Name = "ExiRodEmp" Then
                               Tmp.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                           ElseIf Tmp.Name = "res_filtro" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0085") & "'"
                           ElseIf Tmp.Name = "res_filtroimp" Then
                               Tmp.Text = "'" & Filtro1 & "'"
                           ElseIf Tmp.Name = "res_texto" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                           ElseIf Tmp.Name = "res_textoimp" Then
                               Tmp.Text = "'" & Funções.FixString(Descritivo) & "'"
                           ElseIf Tmp.Name = "idioma" Then
                               Tmp.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                           ElseIf Tmp.Name = "res_grupo" Then
                               ' The group heading shares key F0054 with res_rubrica below, so
                               ' both show the same text.
                               Tmp.Text = "'" & Funções.LoadImpString("F0054") & "'"
                           ElseIf Tmp.Name = "grupo1" Then
                               ' Matches the CodConta_ test in the selection formula.
                               Tmp.Text = "'CodConta_'"
                           ElseIf Tmp.Name = "res_data" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0104") & "'"
                           ElseIf Tmp.Name = "res_func" Then
                               ' The column label keeps the product-dependent choice even though
                               ' the title does not.
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                           ElseIf Tmp.Name = "res_item" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0116") & "'"
                           ElseIf Tmp.Name = "res_doccst" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0069") & "'"
                           ElseIf Tmp.Name = "res_objecto" Then
                               Tmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                           ElseIf Tmp.Name = "res_cencusto" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0105") & "'"
                           ElseIf Tmp.Name = "res_rubrica" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0054") & "'"
                           ElseIf Tmp.Name = "res_quant" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0117") & "'"
                           ElseIf Tmp.Name = "res_und" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0166") & "'"
                           ElseIf Tmp.Name = "res_valor" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0103") & "'"
                           ElseIf Tmp.Name = "res_total1" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                           ElseIf Tmp.Name = "res_total2" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                           ElseIf Tmp.Name = "res_ntk" Then
                               Tmp.Text = "'" & Funções.LoadImpString("F0020") & "'"
                           End If
                       Next
                   End With
                   If ParaEcra.Checked Then
                       With ImpRel
                           .CRViewer.ReportSource = Rel
                           ' The fixed caption key matches the fixed title key used for res_tit.
                           .Text = Funções.LoadString("F2033")
                           .ShowDialog()
                       End With
                   End If
                   ' Printing uses the same document the viewer showed.
                   If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
               Catch ex As Exception
                   Dim f1 As New ObsaRen.Erro With {.Produto = Principal.Produto}
                   f1.CodErro.Text = ex.Message
                   f1.ShowDialog()
               Finally
                   ' Closes and disposes the report whether output succeeded or failed.
                   If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
               End Try
           End If
       End Sub

#End Region


   End Class
