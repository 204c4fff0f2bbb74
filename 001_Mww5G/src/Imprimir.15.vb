' Builds and outputs the FuncF1 user sheet report from the Imprimir form. The one method first
' loads the report document. It then rewrites two access tables through BDSelect and BDActualizar,
' sharing one reused parameter slot: decrypted CodRotAcs values go into CodRotArz in AcessosArz,
' and trimmed, decrypted CodTipClb values go into DscTipClb in AcessosTiposOT. Next it edits the
' loaded document in place: it appends Condição to the selection formula, adjusts the first sort
' field from OrdImprimir, and sets formula texts in the main report and in seven named subreports
' to translated labels from LoadImpString. The same document object then goes to the viewer
' window, the printer routine or both, as the two check boxes say. Any exception inside the main
' Try is shown in an Erro dialog, and both report objects are released afterwards.
Imports ObsaRen

Partial Class Imprimir
	Inherits Form

    ''' <summary>
    ''' Prints the user sheet from report FuncF1. The steps run in this order:
    ''' </summary>
    Public Sub ImprimirFichaUtilizador()

        ' sFiltro has only one consumer, the res_filtroimp formula. It is filled from Filtro
        ' inside the With block before the formula loop reads it.
        Dim sFiltro As String = String.Empty

        ' Relatorio, without the accent, is the viewer window. Relatório, with the accent, is the
        ' report document.
        Dim Relatorio As New ImpRel
        ' This single document instance is handed to CarregarRelatorio, edited, shown, printed and
        ' finally closed. Every step below works on this same object.
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' This one-element parameter array is reused for every update. Campo, Tipo and Valor are
        ' all set again before each BDActualizar call, so no value carries over from a previous
        ' row.
        Dim parcampos As Functions.Param() = New Functions.Param(0) {}

        ' CarregarRelatorio receives the report name and the document. The Nothing test right
        ' after it is the only check on its outcome before any database write or document edit.
        CarregarRelatorio("FuncF1", Relatório)

        ' The code-tidying updates come after this check, so nothing in the database changes when
        ' the report cannot be loaded.
        If Relatório Is Nothing Then Exit Sub

        ' One Try spans the two table rewrites, every formula assignment and both outputs. An
        ' exception from any of them ends in the Erro dialog, and the Finally block releases both
        ' report objects on either path.
        Try

            'Converter Acessos

            Using data As DataSet = BDSelect("SELECT CodRotAcs FROM AcessosArz GROUP BY CodRotAcs")
                ' Tables.Count is an Integer used as a condition, and VB converts zero to False. A
                ' result with no tables skips the loop. A table with zero rows enters it and
                ' writes nothing.
                If data.Tables.Count Then
                    ' The inner Catch only rethrows with a bare Throw, which keeps the original
                    ' stack trace and passes control to the outer Catch. Rows sent to BDActualizar
                    ' before the failing one have already been issued.
                    Try
                        ' The query groups by CodRotAcs, so each distinct stored code is decrypted
                        ' once. The update then writes the result to every row that carries that
                        ' code.
                        For Each dr As DataRow In data.Tables(0).Rows
                            ' A null code is skipped without any write, so such rows keep whatever
                            ' CodRotArz they already hold.
                            If dr.IsNull("CodRotAcs") Then Continue For
                            ' The column written here, CodRotArz, is not the column read,
                            ' CodRotAcs. The WHERE clause below is what ties each write back to
                            ' the rows that carry the read value.
                            parcampos(0).Campo = "CodRotArz"
                            parcampos(0).Tipo = DbType.String
                            ' Desencriptar is given the raw stored value. Its result becomes the
                            ' parameter value, and only then is the 4-character cap applied.
                            parcampos(0).Valor = Desencriptar(dr.Item("CodRotAcs"))
                            ' The decoded value is cut to its first 4 characters. "ABCDEF" is
                            ' stored as "ABCD", and values of 4 or fewer characters are stored
                            ' unchanged.
                            If parcampos(0).Valor.Length > 4 Then parcampos(0).Valor = parcampos(0).Valor.Substring(0, 4)
                            ' The WHERE clause matches the stored CodRotAcs value, not the decoded
                            ' one. The result goes into CodRotArz, so CodRotAcs stays as it was
                            ' and the same rows still match on later runs.
                            BDActualizar("AcessosArz", parcampos, "CodRotAcs = '" & FixString(dr.Item("CodRotAcs")) & "'")
                        Next
                    Catch EX As Exception
                        Throw
                    End Try
                End If
                ' Clearing the rows before the Using block disposes the DataSet. The second query
                ' repeats this.
                data.Clear()
            End Using

            ' There is no GROUP BY here. Each row is updated through its own CodUser__ and
            ' CodTipClb pair, so duplicate pairs get the same update more than once, with the same
            ' result.
            Using data As DataSet = BDSelect("SELECT CodUser__, CodTipClb FROM AcessosTiposOT")
                ' This is the same zero-table guard as the first query. A DataSet with no tables
                ' goes straight to Clear.
                If data.Tables.Count Then
                    Try
                        ' Parameter slot 0 is still the one filled in the first loop. Campo
                        ' switches to DscTipClb below before every write, so no AcessosArz column
                        ' name carries into these updates.
                        For Each dr As DataRow In data.Tables(0).Rows
                            ' Both columns must be non-null and non-empty before anything is
                            ' written. AndAlso stops at the first failed test, so a DBNull value
                            ' is never compared with "".
                            If Not dr.IsNull("CodUser__") AndAlso dr.Item("CodUser__") <> "" AndAlso _
                               Not dr.IsNull("CodTipClb") AndAlso dr.Item("CodTipClb") <> "" Then
                                parcampos(0).Campo = "DscTipClb"
                                parcampos(0).Tipo = DbType.String
                                ' Every occurrence of the user code is removed from the decrypted
                                ' CodTipClb, and the rest is cut to 5 characters. For example,
                                ' user "U1" with decrypted "U1ABCDEFG" becomes "ABCDEFG" and then
                                ' "ABCDE". The key columns are left untouched and only DscTipClb
                                ' receives the result.
                                parcampos(0).Valor = Replace(Desencriptar(dr.Item("CodTipClb")), dr.Item("CodUser__"), "")
                                ' Replace runs before the cap, so the 5 characters kept come from
                                ' what remains after the user code is removed. A remainder of 5
                                ' characters or fewer is written as it is.
                                If parcampos(0).Valor.Length > 5 Then parcampos(0).Valor = parcampos(0).Valor.Substring(0, 5)
                                ' Both key values pass through FixString before being placed
                                ' between single quotes. The clause matches the stored,
                                ' still-encrypted CodTipClb, so it finds the same row that was
                                ' just read.
                                BDActualizar("AcessosTiposOT", parcampos, "CodUser__ = '" & FixString(dr.Item("CodUser__")) & "' AND CodTipClb = '" & FixString(dr.Item("CodTipClb")) & "'")
                            End If
                        Next
                    Catch EX As Exception
                        Throw
                    End Try
                End If
                data.Clear()
            End Using

            ' Inside this block a leading dot refers to Relatório. Every setting below therefore
            ' lands on the same instance that the viewer and the printer routine receive.
            With Relatório
                ' Condição is appended as plain text to whatever selection formula the report file
                ' already holds. The combined text must still be a valid formula.
                .RecordSelectionFormula &= Condição

                ' The sort is changed only when the report already defines a sort field, and only
                ' the first one is touched. When OrdImprimir.Campo is "Entidade", the report keeps
                ' its own first sort field and only the direction changes.
                If .DataDefinition.SortFields.Count >= 1 Then
                    ' When the field is replaced, it is looked up with OrdImprimir.Tabela as the
                    ' table name and OrdImprimir.Campo as the field name in the document's own
                    ' database. Both must name a table and a field that this report contains.
                    If OrdImprimir.Campo <> "Entidade" Then _
                        .DataDefinition.SortFields(0).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    ' OrdImprimir.Ordem is assigned directly as the sort direction, so it has to
                    ' hold a valid SortDirection value.
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If

                ' The escaped filter is used only inside the quoted res_filtroimp literal, which
                ' is why it needs escaping for a single-quoted string at all.
                sFiltro = FixString(Filtro)
                ' Order matters here. FixString runs first, so the quotes spliced in next are not
                ' escaped. Each carriage return then closes the literal, adds Chr(10) and opens a
                ' new one. Line feeds are removed after that, so a CR LF pair gives one break: "A"
                ' CR LF "B" becomes 'A' + Chr(10) + 'B'. Text that uses bare line feeds loses its
                ' breaks.
                sFiltro = Replace(sFiltro, vbCr, "' + Chr(10) + '") : sFiltro = Replace(sFiltro, vbLf, "")

                ' Formula fields are matched by exact name. A listed name the report lacks is
                ' skipped, and report formulas not listed here keep the text stored in the file.
                ' Each value is wrapped in single quotes so the report reads it as a string
                ' literal.
                For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Relatório.DataDefinition.FormulaFields
                    ' Each formula field is tested against the names below in turn and receives at
                    ' most one text. Labels built with ":" inside the quotes print with a trailing
                    ' colon. Others, such as res_tit, res_filtro and res_dadospes, print the
                    ' translation alone.
                    If fd.Name = "res_tit" Then
                        fd.Text = "'" & LoadImpString("F1738") & "'"
                    ElseIf fd.Name = "ExiRodEmp" Then
                        ' Free text such as the company name, the description and the language
                        ' goes through FixString before it is quoted. This keeps its own quotes
                        ' from ending the literal early.
                        fd.Text = "'" & FixString(NomeEmpresa) & "'"
                    ElseIf fd.Name = "res_filtro" Then
                        ' res_filtro and res_filtroimp form a pair: a translated caption here,
                        ' then the prepared filter text in the next branch.
                        fd.Text = "'" & LoadImpString("F0085") & "'"
                    ElseIf fd.Name = "res_filtroimp" Then
                        ' sFiltro goes in without further escaping because FixString already ran
                        ' on it. Any carriage returns it held now appear as Chr(10) joins inside
                        ' the formula.
                        fd.Text = "'" & sFiltro & "'"
                    ElseIf fd.Name = "res_texto" Then
                        ' The colon is part of the literal, so it is printed after the translated
                        ' caption.
                        fd.Text = "'" & LoadImpString("F0083") & ":'"
                    ElseIf fd.Name = "res_textoimp" Then
                        ' res_texto and res_textoimp form the same kind of pair as the filter: a
                        ' translated caption with a colon, then the escaped free text from
                        ' Descritivo.
                        fd.Text = "'" & FixString(Descritivo) & "'"
                    ElseIf fd.Name = "idioma" Then
                        fd.Text = "'" & FixString(Propriedades.Idioma) & "'"
                    ElseIf fd.Name = "res_dadospes" Then
                        ' res_dadospes, and res_dadospro further down, have no colon. The field
                        ' labels listed after each of them do.
                        fd.Text = "'" & LoadImpString("F0498") & "'"
                    ElseIf fd.Name = "res_morada" Then
                        ' The labels from res_morada to res_mail all follow one pattern: the
                        ' translated key, then a colon inside the same literal. Another label of
                        ' that kind needs only one more ElseIf in this chain.
                        fd.Text = "'" & LoadImpString("F0264") & ":'"
                    ElseIf fd.Name = "res_codpostal" Then
                        fd.Text = "'" & LoadImpString("F0265") & ":'"
                    ElseIf fd.Name = "res_local" Then
                        fd.Text = "'" & LoadImpString("F0266") & ":'"
                    ElseIf fd.Name = "res_pais" Then
                        fd.Text = "'" & LoadImpString("F0268") & ":'"
                    ElseIf fd.Name = "res_datanas" Then
                        fd.Text = "'" & LoadImpString("F0499") & ":'"
                    ElseIf fd.Name = "res_bi" Then
                        fd.Text = "'" & LoadImpString("F0500") & ":'"
                    ElseIf fd.Name = "res_contrb" Then
                        fd.Text = "'" & LoadImpString("F0501") & ":'"
                    ElseIf fd.Name = "res_niss" Then
                        fd.Text = "'" & LoadImpString("F0502") & ":'"
                    ElseIf fd.Name = "res_cartacond" Then
                        fd.Text = "'" & LoadImpString("F0503") & ":'"
                    ElseIf fd.Name = "res_dadospro" Then
                        fd.Text = "'" & LoadImpString("F0504") & "'"
                    ElseIf fd.Name = "res_func" Then
                        fd.Text = "'" & LoadImpString("F0273") & ":'"
                    ElseIf fd.Name = "res_dataadm" Then
                        fd.Text = "'" & LoadImpString("F0505") & ":'"
                    ElseIf fd.Name = "res_rubrica" Then
                        fd.Text = "'" & LoadImpString("F0054") & ":'"
                    ElseIf fd.Name = "res_custohh" Then
                        fd.Text = "'" & LoadImpString("F0127") & ":'"
                    ElseIf fd.Name = "res_trab" Then
                        fd.Text = "'" & LoadImpString("F0506") & ":'"
                    ElseIf fd.Name = "res_almoco" Then
                        fd.Text = "'" & LoadImpString("F0507") & ":'"
                    ElseIf fd.Name = "res_telef" Then
                        fd.Text = "'" & LoadImpString("F0261") & ":'"
                    ElseIf fd.Name = "res_telem" Then
                        fd.Text = "'" & LoadImpString("F0274") & ":'"
                    ElseIf fd.Name = "res_mail" Then
                        fd.Text = "'" & LoadImpString("F0263") & ":'"
                    ElseIf fd.Name = "tipfunc" Then
                        ' The value 'U' is fixed for this sheet and does not depend on any
                        ' setting.
                        fd.Text = "'U'"
                    ElseIf fd.Name = "res_ntk" Then
                        ' res_ntk, like res_tit, gets its translation without a colon.
                        fd.Text = "'" & LoadImpString("F0020") & "'"
                    End If
                Next fd

                ' Subreport formulas are not part of the main report's FormulaFields collection.
                ' Each subreport is found by name and filled through its own DataDefinition, and
                ' subreports with other names are left as stored.
                For Each srp As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                    ' Subreport names are compared exactly, and each name matches at most one
                    ' branch. For each single-label subreport, only the one formula named in its
                    ' branch is set.
                    If srp.Name = "cencusto" Then
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            If fd.Name = "res_cencusto" Then
                                ' Key F0220 also ends res_wiz102 in the acessos subreport, so one
                                ' translation change alters both texts.
                                fd.Text = "'" & LoadImpString("F0220") & "'"
                            End If
                        Next fd
                    ElseIf srp.Name = "clientes" Then
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            If fd.Name = "res_clientes" Then
                                ' Key F0221 is shared with res_wiz104 in the acessos subreport.
                                fd.Text = "'" & LoadImpString("F0221") & "'"
                            End If
                        Next fd
                    ElseIf srp.Name = "sistemas" Then
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            If fd.Name = "res_sistemas" Then
                                fd.Text = "'" & LoadImpString("F0236") & "'"
                            End If
                        Next fd
                    ElseIf srp.Name = "normamat" Then
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            If fd.Name = "res_normamat" Then
                                ' Key F0232 is shared with res_wiz401 in the acessos subreport.
                                fd.Text = "'" & LoadImpString("F0232") & "'"
                            End If
                        Next fd
                    ElseIf srp.Name = "acessos" Then
                        ' Access-area labels are built from several translated texts joined by " -
                        ' ". For example, res_wiz201 becomes the F0573 text, then the F1726 or
                        ' F0574 text, then the F0247 text. A new access area needs both a formula
                        ' field in this subreport and a branch here; otherwise it prints the text
                        ' stored in the file.
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            ' res_list and res_perfil take a trailing colon. The profile texts
                            ' that follow, from res_adm to res_nenhum, are single keys without
                            ' one.
                            If fd.Name = "res_list" Then
                                fd.Text = "'" & LoadImpString("F0566") & ":'"
                            ElseIf fd.Name = "res_perfil" Then
                                fd.Text = "'" & LoadImpString("F0567") & ":'"
                            ElseIf fd.Name = "res_adm" Then
                                fd.Text = "'" & LoadImpString("F0568") & "'"
                            ElseIf fd.Name = "res_gestor" Then
                                fd.Text = "'" & LoadImpString("F0569") & "'"
                            ElseIf fd.Name = "res_tecnico" Then
                                fd.Text = "'" & LoadImpString("F0570") & "'"
                            ElseIf fd.Name = "res_pers" Then
                                fd.Text = "'" & LoadImpString("F0571") & "'"
                            ElseIf fd.Name = "res_nenhum" Then
                                fd.Text = "'" & LoadImpString("F1450") & "'"
                            ElseIf fd.Name = "res_wiz001" Then
                                ' Every res_wiz label starts with the F0573 text, and the second
                                ' part groups them. F0394 is used for the 1xx names, the Produto
                                ' test for 2xx, F0575 for 3xx, F0576 for 4xx, F0577 for 5xx, F1115
                                ' for 601 and F2658 for 7xx. res_wiz001 and res_wiz002 have only
                                ' two parts.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0365") & "'"
                            ElseIf fd.Name = "res_wiz002" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F4300") & "'"
                            ElseIf fd.Name = "res_wiz101" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0235") & "'"
                            ElseIf fd.Name = "res_wiz102" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0220") & "'"
                            ElseIf fd.Name = "res_wiz103" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0229") & "'"
                            ElseIf fd.Name = "res_wiz104" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0221") & "'"
                            ElseIf fd.Name = "res_wiz105" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0243") & "'"
                            ElseIf fd.Name = "res_wiz106" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0237") & "'"
                            ElseIf fd.Name = "res_wiz107" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0239") & "'"
                            ElseIf fd.Name = "res_wiz108" Then
                                ' res_wiz108 to res_wiz110 add a fourth part to the three parts of
                                ' res_wiz101. The fourth keys, F1249, F1453 and F0951, are the
                                ' same ones that end res_par011 to res_par013.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0235") & " - " & LoadImpString("F1249") & "'"
                            ElseIf fd.Name = "res_wiz109" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0235") & " - " & LoadImpString("F1453") & "'"
                            ElseIf fd.Name = "res_wiz110" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F0235") & " - " & LoadImpString("F0951") & "'"
                            ElseIf fd.Name = "res_wiz111" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0394") & " - " & LoadImpString("F4486") & "'"
                            ElseIf fd.Name = "res_wiz201" Then
                                ' When Produto is "AWW" or "AWWE", alternate keys are used for the
                                ' parts that test it. The same test is repeated in every label
                                ' that needs it, so a change to the product list has to be made in
                                ' each of them.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0247") & "'"
                            ElseIf fd.Name = "res_wiz202" Then
                                ' Among res_wiz201 to res_wiz204, only the final key differs. The
                                ' middle part follows Produto in the same way as in res_wiz201.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0225") & "'"
                            ElseIf fd.Name = "res_wiz203" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F2395") & "'"
                            ElseIf fd.Name = "res_wiz204" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F4089") & "'"
                            ElseIf fd.Name = "res_wiz301" Then
                                ' For res_wiz3xx the middle part is the F0575 text. That is the
                                ' same key that starts every res_man label, so the two groups
                                ' share that wording.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F0245") & "'"
                            ElseIf fd.Name = "res_wiz302" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F1622") & "'"
                            ElseIf fd.Name = "res_wiz303" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F1630") & "'"
                            ElseIf fd.Name = "res_wiz304" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F2561") & "'"
                            ElseIf fd.Name = "res_wiz305" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F2329") & "'"
                            ElseIf fd.Name = "res_wiz306" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F2330") & "'"
                            ElseIf fd.Name = "res_wiz307" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F2506") & "'"
                            ElseIf fd.Name = "res_wiz308" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F3053") & "'"
                            ElseIf fd.Name = "res_wiz309" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0575") & " - " & LoadImpString("F3697") & "'"
                            ElseIf fd.Name = "res_wiz401" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0576") & " - " & LoadImpString("F0232") & "'"
                            ElseIf fd.Name = "res_wiz402" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0576") & " - " & LoadImpString("F1941") & "'"
                            ElseIf fd.Name = "res_wiz701" Then
                                ' The 7xx branches come before the 5xx ones in this chain. Branch
                                ' order does not change the result, because each name can match
                                ' only one branch.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F2658") & " - " & LoadImpString("F2659") & "'"
                            ElseIf fd.Name = "res_wiz702" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F2658") & " - " & LoadImpString("F2660") & "'"
                            ElseIf fd.Name = "res_wiz703" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F2658") & " - " & LoadImpString("F2661") & "'"
                            ElseIf fd.Name = "res_wiz704" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F2658") & " - " & LoadImpString("F4251") & "'"
                            ElseIf fd.Name = "res_wiz501" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0577") & " - " & LoadImpString("F0242") & "'"
                            ElseIf fd.Name = "res_wiz502" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0577") & " - " & LoadImpString("F0244") & "'"
                            ElseIf fd.Name = "res_wiz503" Then
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F0577") & " - " & LoadImpString("F3434") & "'"
                            ElseIf fd.Name = "res_wiz601" Then
                                ' res_wiz601 uses F1115 as its middle part, the same key that
                                ' starts res_anl001 and the res_ane labels.
                                fd.Text = "'" & LoadImpString("F0573") & " - " & LoadImpString("F1115") & " - " & LoadImpString("F1223") & "'"
                            ElseIf fd.Name = "res_par001" Then
                                ' Labels from res_par001 to res_par023 have no F0573 prefix. Their
                                ' first part depends on Produto in every case, and some second
                                ' parts do too.
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) & "'"
                            ElseIf fd.Name = "res_par002" Then
                                ' From res_par002 on, most second parts are fixed keys. Only
                                ' res_par016, res_par018 to res_par021 and res_par023 also switch
                                ' their second key on Produto.
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0226") & "'"
                            ElseIf fd.Name = "res_par003" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0432") & "'"
                            ElseIf fd.Name = "res_par004" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0224") & "'"
                            ElseIf fd.Name = "res_par005" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0219") & "'"
                            ElseIf fd.Name = "res_par006" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0582") & "'"
                            ElseIf fd.Name = "res_par007" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0109") & "'"
                            ElseIf fd.Name = "res_par008" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0110") & "'"
                            ElseIf fd.Name = "res_par009" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0583") & "'"
                            ElseIf fd.Name = "res_par010" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0584") & "'"
                            ElseIf fd.Name = "res_par011" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F1249") & "'"
                            ElseIf fd.Name = "res_par012" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F1453") & "'"
                            ElseIf fd.Name = "res_par013" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F0951") & "'"
                            ElseIf fd.Name = "res_par014" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F2396") & "'"
                            ElseIf fd.Name = "res_par015" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F2277") & "'"
                            ElseIf fd.Name = "res_par016" Then
                                ' Both halves depend on Produto here. With "AWW" or "AWWE" the
                                ' keys are F1726 and F3033; with any other value they are F0574
                                ' and F3032.
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F3033", "F3032")) & "'"
                            ElseIf fd.Name = "res_par017" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F3892") & "'"
                            ElseIf fd.Name = "res_par018" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F4009", "F4008")) & "'"
                            ElseIf fd.Name = "res_par019" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F4011", "F4010")) & "'"
                            ElseIf fd.Name = "res_par020" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F4013", "F4012")) & "'"
                            ElseIf fd.Name = "res_par021" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F4025", "F4024")) & "'"
                            ElseIf fd.Name = "res_par022" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString("F2540") & "'"
                            ElseIf fd.Name = "res_par023" Then
                                fd.Text = "'" & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1726", "F0574")) & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F5232", "F5231")) & "'"
                            ElseIf fd.Name = "res_man001" Then
                                ' res_man labels have no F0573 prefix and start with the F0575
                                ' text. Most have two parts, while res_man004, res_man005,
                                ' res_man022 and res_man025 have more.
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F0050") & "'"
                            ElseIf fd.Name = "res_man002" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F0585") & "'"
                            ElseIf fd.Name = "res_man003" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1659") & "'"
                            ElseIf fd.Name = "res_man004" Then
                                ' This label mixes separators: " - " between groups, " / " between
                                ' the F1697 and F1698 texts, and a single space before the F1645
                                ' text. The result has the form A - B - C / D E.
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1659") & " - " & LoadImpString("F1697") & " / " & LoadImpString("F1698") & " " & LoadImpString("F1645") & "'"
                            ElseIf fd.Name = "res_man005" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1659") & " - " & LoadImpString("F2294") & "'"
                            ElseIf fd.Name = "res_man006" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1000") & "'"
                            ElseIf fd.Name = "res_man007" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1001") & "'"
                            ElseIf fd.Name = "res_man008" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1002") & " / " & LoadImpString("F2359") & "'"
                            ElseIf fd.Name = "res_man009" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F2868") & "'"
                            ElseIf fd.Name = "res_man010" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F2898") & "'"
                            ElseIf fd.Name = "res_man011" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F2941") & "'"
                            ElseIf fd.Name = "res_man012" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F2987") & "'"
                            ElseIf fd.Name = "res_man013" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3027") & "'"
                            ElseIf fd.Name = "res_man014" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3030") & "'"
                            ElseIf fd.Name = "res_man015" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3031") & "'"
                            ElseIf fd.Name = "res_man016" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3422") & "'"
                            ElseIf fd.Name = "res_man017" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3705") & "'"
                            ElseIf fd.Name = "res_man018" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F4080") & "'"
                            ElseIf fd.Name = "res_man019" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F4432") & "'"
                            ElseIf fd.Name = "res_man020" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F4476") & "'"
                            ElseIf fd.Name = "res_man021" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5001") & "'"
                            ElseIf fd.Name = "res_man022" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F1659") & " - " & LoadImpString("F5051") & "'"
                            ElseIf fd.Name = "res_man023" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5057") & "'"
                            ElseIf fd.Name = "res_man024" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5111") & "'"
                            ElseIf fd.Name = "res_man025" Then
                                ' res_man025 joins the F0575, F3027, F2943 and F0419 texts with "
                                ' - ". The F3027 text alone after F0575 is res_man013.
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3027") & " - " & LoadImpString("F2943") & " - " & LoadImpString("F0419") & "'"
                            ElseIf fd.Name = "res_man026" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5217") & "'"
                            ElseIf fd.Name = "res_man027" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5254") & "'"
                            ElseIf fd.Name = "res_man028" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5255") & "'"
                            ElseIf fd.Name = "res_man029" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5256") & "'"
                            ElseIf fd.Name = "res_man030" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F3745") & "'"
                            ElseIf fd.Name = "res_man031" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5257") & "'"
                            ElseIf fd.Name = "res_man032" Then
                                fd.Text = "'" & LoadImpString("F0575") & " - " & LoadImpString("F5336") & "'"
                            ElseIf fd.Name = "res_mat001" Then
                                ' res_mat labels start with the F0576 text, which is also the
                                ' middle part of res_wiz401 and res_wiz402. res_mat002 is the only
                                ' one in this group whose text follows Produto.
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F0431") & " - " & LoadImpString("F1949") & "'"
                            ElseIf fd.Name = "res_mat002" Then
                                ' With Produto "AWW" or "AWWE" the second key is F1521, otherwise
                                ' F0185. Unlike the res_par labels, the first part stays F0576 in
                                ' both cases.
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1521", "F0185")) & "'"
                            ElseIf fd.Name = "res_mat003" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F0224") & "'"
                            ElseIf fd.Name = "res_mat004" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F0431") & " - " & LoadImpString("F1941") & "'"
                            ElseIf fd.Name = "res_mat005" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F1971") & "'"
                            ElseIf fd.Name = "res_mat006" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F1985") & " - " & LoadImpString("F0431") & "'"
                            ElseIf fd.Name = "res_mat007" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2039") & "'"
                            ElseIf fd.Name = "res_mat008" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2040") & "'"
                            ElseIf fd.Name = "res_mat009" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F1985") & " - " & LoadImpString("F0043") & "'"
                            ElseIf fd.Name = "res_mat010" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2182") & "'"
                            ElseIf fd.Name = "res_mat011" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F3159") & "'"
                            ElseIf fd.Name = "res_mat012" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2164") & "'"
                            ElseIf fd.Name = "res_mat013" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2164") & " - " & LoadImpString("F3234") & "'"
                            ElseIf fd.Name = "res_mat014" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F3347") & "'"
                            ElseIf fd.Name = "res_mat015" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F3366") & "'"
                            ElseIf fd.Name = "res_mat016" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2135") & "'"
                            ElseIf fd.Name = "res_mat017" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F2134") & "'"
                            ElseIf fd.Name = "res_mat018" Then
                                fd.Text = "'" & LoadImpString("F0576") & " - " & LoadImpString("F5233") & "'"
                            ElseIf fd.Name = "res_enc001" Then
                                ' res_enc labels start with the F2658 text, the middle part of
                                ' res_wiz701 to res_wiz704. In res_enc001 the same key fills both
                                ' sides of the separator, so that text appears twice.
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F2658") & "'"
                            ElseIf fd.Name = "res_enc002" Then
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F2716") & "'"
                            ElseIf fd.Name = "res_enc003" Then
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F3273") & "'"
                            ElseIf fd.Name = "res_enc004" Then
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F3273") & " - " & LoadImpString("F3310") & "'"
                            ElseIf fd.Name = "res_enc005" Then
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F4070") & "'"
                            ElseIf fd.Name = "res_enc006" Then
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F4473") & "'"
                            ElseIf fd.Name = "res_enc007" Then
                                ' F2295 closes both res_enc007 and res_cst010, so both groups end
                                ' on the same second text.
                                fd.Text = "'" & LoadImpString("F2658") & " - " & LoadImpString("F2295") & "'"
                            ElseIf fd.Name = "res_cst001" Then
                                ' res_cst labels start with the F0577 text, the middle part of
                                ' res_wiz501 to res_wiz503, and every one of them has exactly two
                                ' parts.
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F0421") & "'"
                            ElseIf fd.Name = "res_cst002" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F2469") & "'"
                            ElseIf fd.Name = "res_cst003" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F2989") & "'"
                            ElseIf fd.Name = "res_cst004" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F3622") & "'"
                            ElseIf fd.Name = "res_cst005" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F3643") & "'"
                            ElseIf fd.Name = "res_cst006" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F3692") & "'"
                            ElseIf fd.Name = "res_cst007" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F4076") & "'"
                            ElseIf fd.Name = "res_cst008" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F4193") & "'"
                            ElseIf fd.Name = "res_cst009" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F4372") & "'"
                            ElseIf fd.Name = "res_cst010" Then
                                fd.Text = "'" & LoadImpString("F0577") & " - " & LoadImpString("F2295") & "'"
                            ElseIf fd.Name = "res_anl001" Then
                                ' res_anl001 and the res_ane labels share the F1115 prefix with
                                ' res_wiz601.
                                fd.Text = "'" & LoadImpString("F1115") & " - " & LoadImpString("F1116") & "'"
                            ElseIf fd.Name = "res_ane001" Then
                                fd.Text = "'" & LoadImpString("F1115") & " - " & LoadImpString("F1279") & "'"
                            ElseIf fd.Name = "res_ane002" Then
                                fd.Text = "'" & LoadImpString("F1115") & " - " & LoadImpString("F1288") & "'"
                            ElseIf fd.Name = "res_ane003" Then
                                fd.Text = "'" & LoadImpString("F1115") & " - " & LoadImpString("F1289") & "'"
                            ElseIf fd.Name = "res_ane004" Then
                                fd.Text = "'" & LoadImpString("F1115") & " - " & LoadImpString("F1907") & "'"
                            ElseIf fd.Name = "res_ane005" Then
                                fd.Text = "'" & LoadImpString("F1115") & " - " & LoadImpString("F2270") & "'"
                            ElseIf fd.Name = "res_pman01" Then
                                ' The res_pman, res_pmat, res_pcmp and res_gmao labels use no
                                ' group prefix. res_pman01, res_pmat01, res_pcmp01 and res_gmao01
                                ' are each a single translated text.
                                fd.Text = "'" & LoadImpString("F1659") & "'"
                            ElseIf fd.Name = "res_pman02" Then
                                fd.Text = "'" & LoadImpString("F1659") & " - " & LoadImpString("F2296") & "'"
                            ElseIf fd.Name = "res_pman03" Then
                                ' res_pman03 has the same A - B / C D shape as res_man004, but
                                ' without the F0575 prefix and with F2297 as its last key.
                                fd.Text = "'" & LoadImpString("F1659") & " - " & LoadImpString("F1697") & " / " & LoadImpString("F1698") & " " & LoadImpString("F2297") & "'"
                            ElseIf fd.Name = "res_pman04" Then
                                fd.Text = "'" & LoadImpString("F1659") & " - " & LoadImpString("F4332") & "'"
                            ElseIf fd.Name = "res_pmat01" Then
                                fd.Text = "'" & LoadImpString("F2164") & "'"
                            ElseIf fd.Name = "res_pcmp01" Then
                                fd.Text = "'" & LoadImpString("F3273") & "'"
                            ElseIf fd.Name = "res_gmao01" Then
                                fd.Text = "'" & LoadImpString("F3457") & "'"
                            End If
                        Next fd
                    ElseIf srp.Name = "armazens" Then
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            If fd.Name = "res_armaze" Then
                                ' F1941 also ends res_wiz402 and res_mat004, so the armazens label
                                ' and those access labels change together.
                                fd.Text = "'" & LoadImpString("F1941") & "'"
                            End If
                        Next fd
                    ElseIf srp.Name = "ots" Then
                        For Each fd As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In srp.DataDefinition.FormulaFields
                            If fd.Name = "res_ots" Then
                                ' F3053 is shared with res_wiz308 in the acessos subreport.
                                fd.Text = "'" & LoadImpString("F3053") & "'"
                            End If
                        Next fd
                    End If
                Next srp
            End With

            ' Screen and printer are checked independently. With both checked, the viewer opens
            ' first, and printing waits until the viewer is closed. With neither checked, nothing
            ' is output, but the access-code updates above have already been saved.
            If ParaEcrã.Checked Then
                ' This is the only place the ImpRel window is used. On the printer-only path it is
                ' created and later disposed without ever being shown.
                With Relatorio
                    ' The viewer receives the document that has already been filtered, sorted and
                    ' labelled. That is why every change above must come before this line.
                    .CRViewer.ReportSource = Relatório
                    ' The window title uses LoadString with the same key that the report title
                    ' passes to LoadImpString.
                    .Text = LoadString("F1738")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                ' ImprimirRelatório receives the same edited document, so the printed copy has the
                ' same selection formula, sort and labels as the one on screen.
                ImprimirRelatório(Relatório)
            End If
        Catch Ex As Exception
            ' The Erro dialog is created, filled and shown modally inside one With block. It
            ' receives the product value and the exception message only.
            With New Erro
                .Produto = Produto
                .CodErro.Text = Ex.Message
                .ShowDialog()
            End With
        Finally
            ' The Finally block runs after both the normal path and the Catch path. The viewer
            ' window is disposed even when ShowDialog was never called.
            Relatorio.Dispose()
            ' In a single-line If, the colon keeps both Close and Dispose under the condition, so
            ' neither runs when the document is Nothing. Close is called before Dispose.
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try

    End Sub

End Class
