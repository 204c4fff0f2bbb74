' Builds and shows or prints a Crystal report that totals cost amounts per cost centre and
' top-level rubric for the entries picked in the main list view. The chosen list items yield
' numeric codes, and those codes filter Cadap rows in batched queries. Each rubric found in the
' results is rolled up to its root parent using the Conta hierarchy. The combined totals are
' written to RelCadap under one new report code. The report's selection formula then filters on
' that code before the report goes to the screen viewer, the printer, or both.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

    Public Sub ImprimirListDetalhadaItemCenCustoRubrica()
        ' Report code that tags the RelCadap rows written here; it stays -1 if nothing is written,
        ' and then the report is never shown.
        Dim CodInt As Integer = -1
        Dim ImpStr As String = String.Empty

        Dim List As New List(Of Integer)

        Dim TexPesquisa As String = String.Empty

        Dim fImpRel As New ImpRel
        Dim Report As New ReportDocument
        Dim Cont As Integer = 0
        Dim Adicionou As Boolean = False
        ' One entry per cost centre and root rubric pair, with values summed from every descendant
        ' rubric.
        Dim TabelaRubrica As New List(Of ObjRubrica)
        Dim ParentRubrica As New List(Of Rubrica)

        ' The report is loaded first so that a missing template ends the method before any query
        ' or insert runs.
        CarregarRelatorio("ItmCst3", Report)

        If Report Is Nothing Then
            Exit Sub
        End If

        Try
            ' Only one option branch runs; each fills List with the numeric part of item tags,
            ' taken after the tag's first character.
            If OpUm.Checked = True Then
                ' Finds the list item whose Tag equals the option's Tag; its code is added only if
                ' the rest of the tag is numeric.
                Dim Item As ListViewItem = Principal.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = OpUm.Tag)
                If Item IsNot Nothing Then
                    If IsNumeric(Item.Tag.ToString.Substring(1)) = True Then
                        List.Add(Item.Tag.ToString.Substring(1))
                    End If
                End If
            ElseIf OpSel.Checked = True Then
                Dim LstListViewItem As New List(Of ListViewItem)

                LstListViewItem.AddRange(Principal.ListView.SelectedItems.Cast(Of ListViewItem).ToList)
                ' Tags whose remainder is not numeric are dropped instead of failing in CInt.
                List.AddRange(LstListViewItem.Where(Function(X) IsNumeric(X.Tag.ToString.Substring(1))).[Select](Function(X) CInt(X.Tag.ToString.Substring(1))))
            ElseIf OpTodos.Checked = True Then
                Dim LstListViewItem As New List(Of ListViewItem)

                LstListViewItem.AddRange(Principal.ListView.Items.Cast(Of ListViewItem).ToList)
                List.AddRange(LstListViewItem.Where(Function(X) IsNumeric(X.Tag.ToString.Substring(1))).[Select](Function(X) CInt(X.Tag.ToString.Substring(1))))


                ' The filter text is set only for the all-items option, so the other options print
                ' an empty filter field.
                TexPesquisa = Funções.FixString(Filtro)
                ' Each CR becomes a closing quote, a Crystal Chr(10) and a reopening quote, so a
                ' multi-line filter stays valid inside the quoted formula. LF is then removed, so
                ' each CRLF gives a single line break.
                TexPesquisa = Replace(TexPesquisa, vbCr, "' + Chr(10) + '")
                TexPesquisa = Replace(TexPesquisa, vbLf, "")
            End If
            If List.Count <> 0 Then
                ' Resultado is emptied before the batches run, because the later steps read it as
                ' the combined output of every batch.
                Resultado.Clear()

                ImpStr = ""
                Cont = 0
                ' Codes are joined into a comma list, and a query runs every 1000 codes to keep
                ' the IN list bounded. For example, 2500 codes give queries of 1000, 1000, and
                ' then 500 after the loop.
                For Each Num As String In List
                    ImpStr &= If(Not String.IsNullOrEmpty(ImpStr), ", ", "") & Num
                    Cont += 1
                    If Cont = 1000 Then
                        ImpStr = "SELECT CodCenCst, CodConta_, SUM(ValAptReg) AS Total, SUM(ValAptRegLoc) AS TotalLoc " &
                                 "FROM Cadap " &
                                 "WHERE CodTipReg IN ('A', 'H', 'M', 'O') " &
                                       "AND (CodGastos IS NOT NULL AND CodGastos <> '') " &
                                       "AND FlgTipEnt = 'I' " &
                                       "AND (CodCenCst IS NOT NULL AND CodCenCst <> '') " &
                                       "AND (CodConta_ IS NOT NULL AND CodConta_ <> '') " &
                                       "AND UltAptReg IN (" & ImpStr & ") " &
                                 "GROUP BY CodCenCst, CodConta_ " &
                                 "ORDER BY CodCenCst, CodConta_ "
                        CarregarCentrosCustoRubrica(ImpStr)
                        ImpStr = ""
                        Cont = 0
                    End If
                Next

                ' Sends the last partial batch, which holds fewer than 1000 codes.
                If ImpStr <> "" Then
                    ImpStr = "SELECT CodCenCst, CodConta_, SUM(ValAptReg) AS Total, SUM(ValAptRegLoc) AS TotalLoc " &
                             "FROM Cadap " &
                             "WHERE CodTipReg IN ('A', 'H', 'M', 'O') " &
                                   "AND (CodGastos IS NOT NULL AND CodGastos <> '') " &
                                   "AND FlgTipEnt = 'I' " &
                                   "AND (CodCenCst IS NOT NULL AND CodCenCst <> '') " &
                                   "AND (CodConta_ IS NOT NULL AND CodConta_ <> '') " &
                                   "AND UltAptReg IN (" & ImpStr & ") " &
                             "GROUP BY CodCenCst, CodConta_ " &
                             "ORDER BY CodCenCst, CodConta_ "
                    CarregarCentrosCustoRubrica(ImpStr)
                End If

                If Resultado.Count <> 0 Then
                    ImpStr = "SELECT CodConta_, CodConPai " &
                             "FROM Conta " &
                             "ORDER BY CodConta_"
                    ' Loads the whole rubric hierarchy once. A row with a null parent gets "" as
                    ' its parent, and "" marks a root.
                    Using DtsRubrica As DataSet = Funções.BDSelect(ImpStr)
                        If DtsRubrica.Tables.Count <> 0 Then
                            ' An exception while reading rows keeps the entries already added and
                            ' moves on with a partial hierarchy.
                            Try
                                For Each DtRow As DataRow In DtsRubrica.Tables(0).Rows
                                    If Not DtRow.IsNull("CodConta_") AndAlso DtRow("CodConta_") <> "" Then
                                        ParentRubrica.Add(New Rubrica With {.CodRubrica = CStr(DtRow("CodConta_")), .CodRubricaPai = CStr(If(Not DtRow.IsNull("CodConPai"), DtRow("CodConPai"), ""))})
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                        DtsRubrica.Clear()
                    End Using

                    For Each CenCst In Resultado
                        Dim Temp As New Rubrica With {.CodRubrica = CenCst.CodRubrica}
                        ' Results whose rubric is not in Conta are skipped and never reach the
                        ' report.
                        If ParentRubrica.FirstOrDefault(Function(X) X.CodRubrica = CenCst.CodRubrica) IsNot Nothing Then
                            Temp.CodRubricaPai = ParentRubrica.FirstOrDefault(Function(X) X.CodRubrica = CenCst.CodRubrica).CodRubricaPai
                            ' Climbs parent links until a rubric with an empty parent is reached.
                            ' For example, rubric 1.1.2 with parent 1.1 and grandparent 1 ends as
                            ' 1. Two results of 50 and 30 in the same cost centre, under 1.1.2 and
                            ' 1.1, then merge into one row for 1 with value 80.
                            Do While Temp.CodRubricaPai <> ""
                                Temp.CodRubrica = Temp.CodRubricaPai
                                Temp.CodRubricaPai = ParentRubrica.FirstOrDefault(Function(X) X.CodRubrica = Temp.CodRubrica).CodRubricaPai
                            Loop

                            Dim CenCst1 As ObjRubrica = TabelaRubrica.FirstOrDefault(Function(X) X.CodCenCst = CenCst.CodCenCst AndAlso X.CodRubrica = Temp.CodRubrica)

                            If CenCst1 Is Nothing Then
                                CenCst1 = New ObjRubrica With {
                                    .CodCenCst = CenCst.CodCenCst,
                                    .CodRubrica = Temp.CodRubrica,
                                    .Valor = CenCst.Valor
                                }
                                TabelaRubrica.Add(CenCst1)
                            Else
                                CenCst1.Valor += CenCst.Valor
                            End If
                        End If
                    Next

                    ' A new code is taken for each run, so the inserted rows can be picked out by
                    ' the report's selection formula.
                    CodInt = Funções.CalcularCódigoRelCustos()
                    If Propriedades.MotorBD = "JET" Then
                        ' JET inserts one parameterised row at a time, and any successful insert
                        ' marks the report as having data.
                        For Each Item In TabelaRubrica.OrderBy(Function(X) X.CodCenCst).ThenBy(Function(X) X.CodRubrica)
                            If Funções.BDInserir("RelCadap", {
                                                 New Functions.Param With {.Campo = "UltRegTrb", .Tipo = DbType.Double, .Valor = CodInt},
                                                 New Functions.Param With {.Campo = "CodCenCst", .Tipo = DbType.String, .Valor = Item.CodCenCst},
                                                 New Functions.Param With {.Campo = "CodConta_", .Tipo = DbType.String, .Valor = Item.CodRubrica},
                                                 New Functions.Param With {.Campo = "ValAptTot", .Tipo = DbType.Double, .Valor = Item.Valor}}) = True Then
                                Adicionou = True
                            End If
                        Next
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        ImpStr = ""
                        Cont = 0
                        ' SQL builds multi-row INSERT statements of 900 rows each. For example,
                        ' 1850 rows give statements of 900 and 900, and then a final one of 50.
                        ' Text is escaped with FixString and values use invariant formatting so
                        ' the decimal separator parses.
                        For Each Item In TabelaRubrica.OrderBy(Function(X) X.CodCenCst).ThenBy(Function(X) X.CodRubrica)
                            ImpStr &= If(ImpStr = "", "VALUES ", ", ") & "(" & CodInt & ", " &
                                                                                 "'" & Funções.FixString(Item.CodCenCst) & "', " &
                                                                                 "'" & Funções.FixString(Item.CodRubrica) & "', " &
                                                                                 Item.Valor.ToInvariantText & ")"
                            Cont += 1
                            If Cont = 900 Then
                                ImpStr = "INSERT INTO RelCadap (UltRegTrb, CodCenCst, CodConta_, ValAptTot) " & ImpStr
                                If Funções.BDInserir(ImpStr) = True Then
                                    Adicionou = True
                                End If
                                ImpStr = ""
                                Cont = 0
                            End If
                        Next

                        ' Sends the rows left over after the last full block of 900.
                        If ImpStr <> "" Then
                            ImpStr = "INSERT INTO RelCadap (UltRegTrb, CodCenCst, CodConta_, ValAptTot) " & ImpStr
                            If Funções.BDInserir(ImpStr) = True Then
                                Adicionou = True
                            End If
                        End If
                    End If
                    ' The code is recorded in CodIntRelatorio even when every insert failed.
                    CodIntRelatorio.Add(CodInt)
                End If
            End If

            ' Adicionou is true only when at least one insert succeeded; otherwise the user gets
            ' an information message and no report.
            If Adicionou = True Then
                'DataDefinition
                With Report.DataDefinition
                    ' Appended with &=, so any selection formula already in the template is
                    ' extended rather than replaced.
                    .RecordSelectionFormula &= "{RelCadap.UltRegTrb} = " & CodInt

                    ' Each formula value is wrapped in single quotes so that Crystal reads it as a
                    ' string literal. Template fields not listed here are left unchanged.
                    For Each Obj As FormulaFieldDefinition In .FormulaFields
                        Select Case Obj.Name
                            Case "res_tit" : Obj.Text = "'" & Funções.LoadImpString("F0140") & " / " & Funções.LoadImpString("F0054") & "'" '"'Listagem detalhada de itens por centro de custo da rubrica'"
                            Case "ExiRodEmp" : Obj.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : Obj.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp" : Obj.Text = "'" & TexPesquisa & "'"
                            Case "res_texto" : Obj.Text = "'" & Funções.LoadImpString("F0083") & "'"
                            Case "res_textoimp" : Obj.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "grupo" : Obj.Text = "'CodCenCst'"
                        End Select
                    Next
                End With

                ' Screen and printer output are separate checks, so both can run for the same
                ' report.
                If ParaEcra.Checked = True Then
                    With fImpRel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F0140") & " / " & Funções.LoadString("F0054") '"Listagem detalhada de itens por centro de custo da rubrica"
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Report)
                End If
                ' The viewer form is disposed here only on the data path.
                fImpRel.Dispose()
            Else
                MsgBox(Funções.LoadString("F4190"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Não existem dados sobre estas rubricas em nenhum custo não trabalho
            End If
        Catch ex As Exception
            ' Any error inside the Try is shown in the error dialog instead of being rethrown.
            Dim Erro As New Erro With {.Produto = Principal.Produto}
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            ' The Finally block closes the report on success, on no data and on error alike. The
            ' early Exit Sub happens before the Try, so it skips this block.
            If Report IsNot Nothing Then Report.Close() : Report.Dispose()
        End Try
    End Sub
End Class
