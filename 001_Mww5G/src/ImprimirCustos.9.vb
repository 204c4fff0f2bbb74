' Builds a cost report that groups costs by object and by top-level cost heading. It first takes
' object codes from the main window's list view, according to the scope option that is checked,
' and queries their summed cost records in batches into the shared Resultado collection. It then
' climbs each heading up the Conta parent chain and adds its cost to that top heading, and writes
' the totals to RelCadap under a newly generated report number. Finally it selects those rows in
' the Crystal report and fills its text formulas. The report number is generated before the
' inserts, and the inserts must finish before the report filters on that number.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen.Extensions

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form


    Public Sub ImprimirListDetalhadaItemObjectoRubrica()
        'para detalhar por rubrica e PPI
        'verificar se as rubricas baixam ou não
        Dim Sql As String
        Dim LstObjectos As New List(Of Integer)
        Dim LstObjC As String = String.Empty
        Dim TxtFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Rel As New ReportDocument
        Dim I As Integer = 0
        ' Four parameter slots that are overwritten and reused for every row inserted on the JET
        ' path.
        Dim ParamRelCadap() As ObsaRen.Functions.Param = New ObsaRen.Functions.Param(3) {}
        Dim RegInseridos As Boolean = False
        Dim ListaCosByObj As New List(Of ObjRubrica)
        Dim ListaRubricas As New List(Of Rubrica)
        Dim RubricaPai As Rubrica
        Dim RegRubrica As Rubrica
        ' Stays -1 when no totals are found, and in that case RegInseridos also stays False.
        Dim NrUltRegTrb As Integer = -1

        ' If the report template fails to load, nothing else runs except the disposal of ImpRel at
        ' the end.
        Call Main.CarregarRelatorio("ItmCst3", Rel)
        If Not (Rel Is Nothing) Then
            Try
                If (OpUm.Checked) Then
                    ' Each item's Tag carries a one-character prefix that Substring(1) skips, so a
                    ' tag such as "X123" yields object 123. Items whose column 5 is empty, or
                    ' whose remainder is not numeric, are ignored.
                    Dim Obj As ListViewItem = (From X As ListViewItem In Principal.ListView.Items Where X.Tag = OpUm.Tag And X.SubItems(5).Text <> "").FirstOrDefault
                    If (Not (Obj Is Nothing)) Then
                        If (IsNumeric(Obj.Tag.ToString.Substring(1))) Then LstObjectos.Add(Obj.Tag.ToString.Substring(1))
                    End If
                ElseIf (OpSel.Checked) Then
                    Dim Lista As New List(Of ListViewItem)
                    Lista.AddRange(Principal.ListView.SelectedItems.Cast(Of ListViewItem).ToList)
                    ' Takes only the selected rows, with the same column 5 filter and numeric-tag
                    ' filter.
                    LstObjectos.AddRange((From X As ListViewItem In Lista Where X.SubItems(5).Text <> "" And IsNumeric(X.Tag.ToString.Substring(1))).Select(Function(X) CInt(X.Tag.ToString.Substring(1))))
                ElseIf (OpTodos.Checked) Then
                    Dim Lista As New List(Of ListViewItem)
                    Lista.AddRange(Principal.ListView.Items.Cast(Of ListViewItem).ToList)
                    ' Only the "all" scope records the list filter, so res_filtroimp is empty for
                    ' the other two scopes.
                    LstObjectos.AddRange((From X As ListViewItem In Lista Where X.SubItems(5).Text <> "" And IsNumeric(X.Tag.ToString.Substring(1))).Select(Function(X) CInt(X.Tag.ToString.Substring(1))))
                    TxtFiltro = Funções.FixString(Filtro)
                    ' Each carriage return becomes a Crystal string concatenation with Chr(10), so
                    ' a multi-line filter fits inside the quoted formula literal. Line feeds are
                    ' then dropped so that a CRLF produces one break.
                    TxtFiltro = Replace(TxtFiltro, vbCr, "' + Chr(10) + '")
                    TxtFiltro = Replace(TxtFiltro, vbLf, "")
                End If

                If (LstObjectos.Count <> 0) Then
                    Resultado.Clear()
                    LstObjC = ""
                    I = 0
                    ' LstObjC first collects up to 1000 ids and is then replaced by the full query
                    ' text. For example, 2500 ids run three queries of 1000, 1000 and 500 ids.
                    For Each Item As String In LstObjectos
                        LstObjC &= If(String.IsNullOrEmpty(LstObjC), "", ", ") & Item
                        I += 1
                        If (I = 1000) Then
                            ' Sums regular and local values per object and heading, over record
                            ' types A, H, M and O that have non-empty expense, object and heading
                            ' codes.
                            LstObjC = "SELECT CodObjeto, CodConta_, SUM(ValAptReg) AS Total, SUM(ValAptRegLoc) AS TotalLoc FROM Cadap " &
                                      "WHERE CodTipReg IN ('A', 'H', 'M', 'O') AND (CodGastos IS NOT NULL AND CodGastos <> '') AND (CodObjeto IS NOT NULL AND CodObjeto <> '') AND (CodConta_ IS NOT NULL AND CodConta_ <> '') " &
                                      "AND UltAptReg IN (" & LstObjC & ") GROUP BY CodObjeto, CodConta_ " &
                                      "ORDER BY CodObjeto, CodConta_ "
                            Call CarregarObjectosRubrica(LstObjC)
                            LstObjC = ""
                            I = 0
                        End If
                    Next

                    ' Sends the remaining ids that did not fill a batch of 1000.
                    If (LstObjC <> "") Then
                        LstObjC = "SELECT CodObjeto, CodConta_, SUM(ValAptReg) AS Total, SUM(ValAptRegLoc) AS TotalLoc FROM Cadap " &
                                  "WHERE CodTipReg IN ('A', 'H', 'M', 'O') AND (CodGastos IS NOT NULL AND CodGastos <> '') AND (CodObjeto IS NOT NULL AND CodObjeto <> '') AND (CodConta_ IS NOT NULL AND CodConta_ <> '') " &
                                  "AND UltAptReg IN (" & LstObjC & ") GROUP BY CodObjeto, CodConta_ " &
                                  "ORDER BY CodObjeto, CodConta_ "
                        Call CarregarObjectosRubrica(LstObjC)
                    End If

                    If (Resultado.Count <> 0) Then
                        ' The heading hierarchy is loaded only when there are totals to roll up.
                        Sql = "SELECT CodConta_, CodConPai FROM Conta ORDER BY CodConta_"

                        Using tbl As DataSet = Funções.BDSelect(Sql)
                            If (tbl.Tables.Count <> 0) Then
                                ' Any error while reading the rows is swallowed, and the rubrics
                                ' read up to that point are kept.
                                Try
                                    For Each tblRow As DataRow In tbl.Tables(0).Rows
                                        If Not tblRow.IsNull("CodConta_") AndAlso tblRow("CodConta_") <> "" Then
                                            ListaRubricas.Add(New Rubrica With {
                                                .CodRubrica = tblRow("CodConta_"),
                                                .CodRubricaPai = If(Not tblRow.IsNull("CodConPai"), tblRow("CodConPai"), "")
                                            })
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            tbl.Clear()
                        End Using

                        For Each Obj As ObjRubrica In Resultado
                            ' Totals whose heading is not found in Conta are dropped from the
                            ' report.
                            RegRubrica = ListaRubricas.FirstOrDefault(Function(X) X.CodRubrica = Obj.CodRubrica)
                            If (Not (RegRubrica Is Nothing)) Then
                                ' Works on a fresh Rubrica, so climbing the chain does not change
                                ' the entries in ListaRubricas.
                                RubricaPai = New Rubrica With {.CodRubrica = RegRubrica.CodRubrica}
                                RubricaPai.CodRubricaPai = ListaRubricas.FirstOrDefault(Function(X) X.CodRubrica = RegRubrica.CodRubrica).CodRubricaPai
                                'esta é a rubrica mais em cima da subrubrica
                                Do While RubricaPai.CodRubricaPai <> ""
                                    RubricaPai.CodRubrica = RubricaPai.CodRubricaPai
                                    RubricaPai.CodRubricaPai = ListaRubricas.FirstOrDefault(Function(X) X.CodRubrica = RubricaPai.CodRubricaPai).CodRubricaPai
                                Loop

                                ' Merges totals per object and top heading. For example, 100 on
                                ' 6211 and 50 on 6212 for the same object become one entry of 150
                                ' under 62.
                                Dim BD As ObjRubrica = ListaCosByObj.FirstOrDefault(Function(X) X.CodObjeto = Obj.CodObjeto And X.CodRubrica = RubricaPai.CodRubrica)
                                If (BD Is Nothing) Then
                                    BD = New ObjRubrica With {.CodObjeto = Obj.CodObjeto, .CodRubrica = RubricaPai.CodRubrica, .Valor = Obj.Valor}
                                    ListaCosByObj.Add(BD)
                                Else
                                    BD.Valor += Obj.Valor
                                End If
                            End If
                        Next

                        'gerar nr de registo de custos 
                        NrUltRegTrb = Funções.CalcularCódigoRelCustos()

                        ' JET inserts one row at a time with parameters, while SQL builds
                        ' multi-row INSERT statements. Any other engine value inserts nothing.
                        If (Propriedades.MotorBD = "JET") Then

                            For Each Obj As ObjRubrica In ListaCosByObj.OrderBy(Function(X) X.CodObjeto).ThenBy(Function(X) X.CodRubrica)
                                ParamRelCadap(0).Campo = "UltRegTrb"
                                ParamRelCadap(0).Tipo = DbType.Double
                                ParamRelCadap(0).Valor = NrUltRegTrb
                                ParamRelCadap(1).Campo = "CodObjeto"
                                ParamRelCadap(1).Tipo = DbType.String
                                ParamRelCadap(1).Valor = Obj.CodObjeto
                                ParamRelCadap(2).Campo = "CodConta_"
                                ParamRelCadap(2).Tipo = DbType.String
                                ParamRelCadap(2).Valor = Obj.CodRubrica
                                ParamRelCadap(3).Campo = "ValAptTot"
                                ParamRelCadap(3).Tipo = DbType.Double
                                ParamRelCadap(3).Valor = Obj.Valor

                                ' One successful insert is enough to show the report.
                                If (Funções.BDInserir("RelCadap", ParamRelCadap)) Then RegInseridos = True
                            Next
                        ElseIf (Propriedades.MotorBD = "SQL") Then
                            LstObjC = ""
                            I = 0
                            For Each Obj As ObjRubrica In ListaCosByObj.OrderBy(Function(X) X.CodObjeto).ThenBy(Function(X) X.CodRubrica)
                                LstObjC &= If(LstObjC = "", "VALUES ", ", ")
                                ' Text codes go through FixString before quoting. The value is
                                ' written in invariant format, so the decimal separator does not
                                ' depend on the machine's culture.
                                LstObjC &= "(" & CStr(NrUltRegTrb) & ", " & "'" & Funções.FixString(Obj.CodObjeto) & "', " & "'" & Funções.FixString(Obj.CodRubrica) & "', " & CStr(Obj.Valor.ToInvariantText) & ")"

                                I += 1
                                ' Sends 900 rows per INSERT. For example, 2000 rows give
                                ' statements of 900, 900 and 200 rows.
                                If (I = 900) Then
                                    LstObjC = "INSERT INTO RelCadap (UltRegTrb, CodObjeto, CodConta_, ValAptTot) " & LstObjC
                                    If (Funções.BDInserir(LstObjC)) Then
                                        RegInseridos = True
                                    End If
                                    LstObjC = ""
                                    I = 0
                                End If
                            Next

                            If (LstObjC <> "") Then
                                LstObjC = "INSERT INTO RelCadap (UltRegTrb, CodObjeto, CodConta_, ValAptTot) " & LstObjC
                                If (Funções.BDInserir(LstObjC)) Then RegInseridos = True
                            End If
                        End If

                        ' The report number is recorded whenever totals existed, even if every
                        ' insert failed.
                        CodIntRelatorio.Add(NrUltRegTrb)
                    End If
                End If

                If (RegInseridos) Then
                    With Rel.DataDefinition
                        ' Appends to the template's existing selection formula, so only the rows
                        ' of this run are shown.
                        .RecordSelectionFormula += "{RelCadap.UltRegTrb} = " & NrUltRegTrb
                        For Each rFormula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .FormulaFields
                            ' Formula fields with other names keep the text they have in the
                            ' template.
                            Select Case rFormula.Name
                                Case "res_tit"
                                    ' The title's string code depends on whether the product is
                                    ' AWW or AWWE.
                                    rFormula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4192", "F4191")) & "'"
                                Case "ExiRodEmp"
                                    rFormula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                                Case "res_filtro"
                                    rFormula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                                Case "res_filtroimp"
                                    ' TxtFiltro is already escaped and has its line breaks
                                    ' converted above, so it is inserted without further escaping.
                                    rFormula.Text = "'" & TxtFiltro & "'"
                                Case "res_texto"
                                    rFormula.Text = "'" & Funções.LoadImpString("F0083") & "'"
                                Case "res_textoimp"
                                    rFormula.Text = "'" & Funções.FixString(Descritivo) & "'"
                                Case "grupo"
                                    rFormula.Text = "'CodObjeto'"
                            End Select
                        Next
                    End With

                    ' The screen and printer options are checked separately, so both can run for
                    ' the same report.
                    If (ParaEcra.Checked) Then
                        With ImpRel
                            .CRViewer.ReportSource = Rel
                            .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4192", "F4191"))
                            .ShowDialog()
                        End With
                    End If

                    If (ParaImpressora.Checked) Then Call Main.ImprimirRelatório(Rel)

                Else
                    ' Shown when nothing was inserted, which covers no matching objects, no cost
                    ' totals or failed inserts.
                    Call MsgBox(Funções.LoadString("F4190"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If

            Catch ExErro As Exception
                ' Any exception from building, inserting or displaying is shown in the error
                ' dialog instead of being raised.
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ExErro.Message
                Erro.ShowDialog()
            Finally
                ' The report document is closed and disposed even after an error.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        ' The viewer form is disposed whether or not the report template loaded.
        ImpRel.Dispose()
    End Sub

End Class
