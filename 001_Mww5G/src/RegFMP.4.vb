' Handles the CBTarefas check box on the RegFMP form, which switches between the record's own
' forecasts and the library defaults for its tasks. When the box is ticked, forecasts, tools and
' document links tied to the record's 'B' tasks are removed from the list views, deleted from the
' database and copied again from the library tables, then the cost totals are recalculated. When
' it is cleared, nothing is deleted; the matching items only get the normal text colour back.
' Every later step depends on the comma-separated Trefas list that the first query builds, because
' that list fills each later IN clause.
Imports ObsaRen

Partial Public Class RegFMP
    Inherits Form

#Region "Eventos"

    ''' <summary>
    ''' Works only while Alterar is true and CBTarefas has focus, so a CheckState change made by
    ''' code while the box lacks focus skips all of this database work. Cursor, BeginUpdate and
    ''' EndUpdate pairs open and close inside the ticked branch.
    ''' </summary>
    Private Sub CBTarefas_CheckStateChanged(sender As Object, e As EventArgs) Handles CBTarefas.CheckStateChanged
        'Mudar texto para "Tarefas da Preparação por executar" & ficha = "Incluir previsões padrão da preparação para o desenvolvimento da ficha"
        If Alterar And CBTarefas.Focused Then
            'Activar o botão de confirmação
            Aplicar.Enabled = True

            'Alterar o Texto
            CBTarefas.Text = LoadString(If(CBTarefas.CheckState = CheckState.Checked, "F2459", "F2536"))

            'Tarefas assinaladas como ReadOnly
            If LVPreparacoes.SelectedItems.Count <> 0 Then TrfPreparacoes.ReadOnly = CBTarefas.CheckState = CheckState.Checked

            'Se for visto as previsões da biblioteca têm de aparecer registadas. Assim perdemos os valores alterados
            Dim Trefas As String = String.Empty, Dados As String = "SELECT UltAptTrf FROM TarefasFicha WHERE CodTipPrp = 'B' AND UltAptFic = " & CodFicha
            ' First query: gets the task codes of CodFicha's TarefasFicha rows whose CodTipPrp is
            ' 'B'. It builds Trefas (codes 12 and 15 give "12, 15") and sets the tick and status
            ' text of the matching LVPreparacoes items.
            Using BD As Data.DataSet = BDSelect(Dados)
                ' If no table comes back, Trefas stays empty and the block under the Trefas check
                ' below is skipped entirely.
                If BD.Tables.Count <> 0 Then
                    ' An exception inside the loop ends it at that row. Codes gathered so far stay
                    ' in Trefas and later rows are not processed. No message is shown.
                    Try
                        ' Each row adds one task code to Trefas and updates at most one
                        ' LVPreparacoes item.
                        For Each Registos As Data.DataRow In BD.Tables(0).Rows
                            ' Null codes are skipped so Trefas never holds an empty entry such as
                            ' "12, , 15", which would break every IN clause built from it.
                            If Not Registos.IsNull("UltAptTrf") Then
                                'Todas as ultimas tarefas
                                Trefas &= (If(Trefas <> "", ", ", "") & Registos.Item("UltAptTrf"))

                                'Se que tem aquele código de tarefas, então em vez de ficar com um ícone  ele aparece visot
                                'Encontrar esta tarefa com o código indicado no registo BD
                                Dim Listagem As ListViewItem = LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptTrf") = item.Tag)
                                ' FirstOrDefault returns Nothing when no item's Tag equals the
                                ' code. Both sides are Object, so the comparison is late-bound: a
                                ' numeric code and a numeric Tag of equal value match.
                                If Not Listagem Is Nothing Then
                                    ' The tick mirrors the check box, so every library task of the
                                    ' record is ticked or cleared together.
                                    Listagem.Checked = CBTarefas.CheckState = CheckState.Checked
                                    ' Writes into subitem index 4, so the item must already have
                                    ' at least five subitems. The text comes from LoadString and
                                    ' depends on the new check state.
                                    Listagem.SubItems(4).Text = LoadString(If(CBTarefas.CheckState = CheckState.Checked, "F0067", "F0068"))
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Empties the DataSet tables before the Using block disposes it. The same pattern
                ' closes every query below.
                BD.Clear()
            End Using

            'Esconder as previsões inseridas pelo polivalente
            'Execução do Limpar Previsões para tarefas Ficha
            If Trefas <> "" Then
                ' Ticked: replace the record's data for these tasks with library copies. Cleared:
                ' go to the Else branch, which only recolours items.
                If CBTarefas.Checked Then
                    'Cargar valores padrão
                    Cursor = Cursors.WaitCursor
                    ' Suspends repainting of the three forecast lists during the many removals and
                    ' additions. EndUpdate is called for each list after the library inserts
                    ' below.
                    LVMaoObra.BeginUpdate()
                    ' Paired with LVArtigos.EndUpdate below.
                    LVArtigos.BeginUpdate()
                    ' Paired with LVOutros.EndUpdate below.
                    LVOutros.BeginUpdate()

                    '1ª Eliminar todas as previsões que são inseridas pelo utilizador
                    Dados = "SELECT PrevisaoFicha.UltAptPrv, PrevisaoFicha.CodTipReg FROM (PrevisaoFicha LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf AND PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND PrevisaoFicha.UltAptFic = " & CodFicha
                    ' Finds the PrevisaoFicha rows already stored for these tasks. The matching
                    ' list items are removed before the rows are deleted by the BDDelete that
                    ' follows, so the lists show nothing the database no longer has.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' With no table, no list items are removed, but the BDDelete after this
                        ' block still runs.
                        If BD.Tables.Count <> 0 Then
                            ' An exception ends the removal loop quietly, and the BDDelete that
                            ' follows still deletes every row.
                            Try
                                ' Each row identifies at most one list item to remove, chosen by
                                ' its type code.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Both columns are required: UltAptPrv locates the item and
                                    ' CodTipReg picks the list it lives in.
                                    If Not Registos.IsNull("UltAptPrv") AndAlso Not Registos.IsNull("CodTipReg") Then
                                        'Tem de ser removido os que existir para O Esperado

                                        If Registos.Item("CodTipReg").ToString.ToUpper = "H" Then
                                            ' Type "H" rows live in LVMaoObra, matched by
                                            ' UltAptPrv against the item Tag.
                                            Dim Listagem As ListViewItem = LVMaoObra.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                            ' Items not shown in the list are simply skipped.
                                            If Not Listagem Is Nothing Then LVMaoObra.Items.Remove(Listagem)

                                        ElseIf Registos.Item("CodTipReg").ToString.ToUpper = "M" Then
                                            ' Type "M" rows live in LVArtigos.
                                            Dim Listagem As ListViewItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                            ' Removed only when found.
                                            If Not Listagem Is Nothing Then LVArtigos.Items.Remove(Listagem)

                                        ElseIf Registos.Item("CodTipReg").ToString.ToUpper = "O" Then
                                            ' Type "O" rows live in LVOutros. Any other type code
                                            ' matches no list and is ignored.
                                            Dim Listagem As ListViewItem = LVOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                            ' Removed only when found.
                                            If Not Listagem Is Nothing Then LVOutros.Items.Remove(Listagem)
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        ' Clears the forecast DataSet before disposal.
                        BD.Clear()
                    End Using

                    'Eliminação de todos que já existiam do preparador
                    BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptTrf IN (" & Trefas & ") AND UltAptFic = " & CodFicha)

                    'Selecção de todos os registos da biblioteca que corresponde às tarefas
                    Dados = "SELECT TarefasFicha.UltAptTrf, TarefasFicha.CodPlnMan, PrevisaoBiblio.CodTipReg, PrevisaoBiblio.CodEspCld, Especialidade.DscEspCld, PrevisaoBiblio.NroHorPrv, PrevisaoBiblio.CstEspCld, PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_, PrevisaoBiblio.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", PrevisaoBiblio.CstArtigo, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoBiblio.CodSrvico, PrevisaoBiblio.CodForNcd, PrevisaoBiblio.DscSrvico FROM ((((PrevisaoBiblio LEFT JOIN Especialidade ON PrevisaoBiblio.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Biblioteca ON PrevisaoBiblio.UltPlnMan = Biblioteca.UltPlnMan) LEFT JOIN TarefasFicha ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND TarefasFicha.UltAptFic = " & CodFicha
                    ' Library query: joins PrevisaoBiblio through Biblioteca to TarefasFicha on
                    ' CodPlnMan, so each row is one library forecast for one of the Trefas tasks.
                    ' The column added by DscParam.DscMestreArtigos(Idioma) is read back by the
                    ' same helper when LVArtigos is filled.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table no library forecasts are copied, although the old ones
                        ' were already deleted above.
                        If BD.Tables.Count <> 0 Then
                            ' Unlike the removal loops, a failure here is reported in the Erro
                            ' dialog. Rows before the failing one stay inserted and later rows are
                            ' not processed.
                            Try
                                ' Each library row produces one new PrevisaoFicha row and, if the
                                ' insert succeeds, one list item.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    'Adição e inserção da previsão da ficha na base de dados
                                    Dim NovoCódigoFicha As Integer = CalcularCódigoPrevisãoFicha(CodFicha)
                                    ' A result of -1 from CalcularCódigoPrevisãoFicha skips the
                                    ' row, so no insert happens without a new code.
                                    If NovoCódigoFicha <> -1 Then
                                        ' The Tag holds the new code that later removals and
                                        ' recolourings match against. The gray colour marks these
                                        ' items; the cleared branch sets matching items back to
                                        ' SystemColors.WindowText.
                                        Dim ListGrid As ListViewItem = New ListViewItem With {
                                    .Tag = NovoCódigoFicha,
                                    .Text = If(Not Registos.IsNull("CodPlnMan"), Registos.Item("CodPlnMan"), ""),
                                    .ForeColor = Color.Gray
                                }

                                        'Preparar dados para inserção do registo na base de dados
                                        Dim Parâmetros(14) As Functions.Param
                                        ' Fifteen parameters, indices 0 to 14, one per
                                        ' PrevisaoFicha column. Adding a column means raising the
                                        ' array bound above and filling the new slot.
                                        Parâmetros(0).Campo = "UltAptPrv" : Parâmetros(0).Tipo = DbType.Double : Parâmetros(0).Valor = NovoCódigoFicha
                                        ' Every copy is tied to the current record through
                                        ' CodFicha.
                                        Parâmetros(1).Campo = "UltAptFic" : Parâmetros(1).Tipo = DbType.Double : Parâmetros(1).Valor = CodFicha
                                        ' The type is stored upper-cased, so the "H", "M" and "O"
                                        ' comparisons used throughout this handler match
                                        ' regardless of the library's casing.
                                        Parâmetros(2).Campo = "CodTipReg" : Parâmetros(2).Tipo = DbType.String : Parâmetros(2).Valor = If(Not Registos.IsNull("CodTipReg"), Registos.Item("CodTipReg").ToString.ToUpper, "")
                                        ' Keeps the library row's task code, so the copy falls
                                        ' under the Trefas filter next time.
                                        Parâmetros(3).Campo = "UltAptTrf" : Parâmetros(3).Tipo = DbType.Double : Parâmetros(3).Valor = If(Not Registos.IsNull("UltAptTrf"), Registos.Item("UltAptTrf"), "")
                                        Parâmetros(4).Campo = "CodEspCld" : Parâmetros(4).Tipo = DbType.String : Parâmetros(4).Valor = If(Not Registos.IsNull("CodEspCld"), Registos.Item("CodEspCld"), "")
                                        ' Numeric columns fall back to 0 on null; text columns
                                        ' fall back to "".
                                        Parâmetros(5).Campo = "NroHorPrv" : Parâmetros(5).Tipo = DbType.Double : Parâmetros(5).Valor = If(Not Registos.IsNull("NroHorPrv"), Registos.Item("NroHorPrv"), 0)
                                        Parâmetros(6).Campo = "CstEspCld" : Parâmetros(6).Tipo = DbType.Double : Parâmetros(6).Valor = If(Not Registos.IsNull("CstEspCld"), Registos.Item("CstEspCld"), 0)
                                        ' Article columns are copied for every type; the columns
                                        ' not used by the row's type are simply carried along.
                                        Parâmetros(7).Campo = "CodArtigo" : Parâmetros(7).Tipo = DbType.String : Parâmetros(7).Valor = If(Not Registos.IsNull("CodArtigo"), Registos.Item("CodArtigo"), "")
                                        Parâmetros(8).Campo = "QtdArtigo" : Parâmetros(8).Tipo = DbType.Double : Parâmetros(8).Valor = If(Not Registos.IsNull("QtdArtigo"), Registos.Item("QtdArtigo"), 0)
                                        Parâmetros(9).Campo = "CstArtigo" : Parâmetros(9).Tipo = DbType.Double : Parâmetros(9).Valor = If(Not Registos.IsNull("CstArtigo"), Registos.Item("CstArtigo"), 0)
                                        ' Service columns are copied the same way regardless of
                                        ' type.
                                        Parâmetros(10).Campo = "CodSrvico" : Parâmetros(10).Tipo = DbType.String : Parâmetros(10).Valor = If(Not Registos.IsNull("CodSrvico"), Registos.Item("CodSrvico"), "")
                                        Parâmetros(11).Campo = "DscSrvico" : Parâmetros(11).Tipo = DbType.String : Parâmetros(11).Valor = If(Not Registos.IsNull("DscSrvico"), Registos.Item("DscSrvico"), "")
                                        Parâmetros(12).Campo = "CodForNcd" : Parâmetros(12).Tipo = DbType.String : Parâmetros(12).Valor = If(Not Registos.IsNull("CodForNcd"), Registos.Item("CodForNcd"), "")
                                        ' ValAptPrv is the value shown in the last-but-one column
                                        ' of each list.
                                        Parâmetros(13).Campo = "ValAptPrv" : Parâmetros(13).Tipo = DbType.Double : Parâmetros(13).Valor = If(Not Registos.IsNull("ValAptPrv"), Registos.Item("ValAptPrv"), 0)
                                        ' Last slot; the array has no spare entries.
                                        Parâmetros(14).Campo = "CodConta_" : Parâmetros(14).Tipo = DbType.String : Parâmetros(14).Valor = If(Not Registos.IsNull("CodConta_"), Registos.Item("CodConta_"), "")
                                        ' The item is shown only when BDInserir reports success,
                                        ' which keeps the lists matched with PrevisaoFicha.
                                        If BDInserir("PrevisaoFicha", Parâmetros) Then
                                            'Ver se é Mão de Obra
                                            If Not Registos.IsNull("CodTipReg") AndAlso Registos.Item("CodTipReg").ToString.ToUpper = "H" Then
                                                'Preencher a listagem de informação
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodEspCld"), Registos.Item("CodEspCld"), "") & If(Not Registos.IsNull("DscEspCld"), " - " & Registos.Item("DscEspCld"), ""))
                                                ' Follows the speciality text, which joins code and
                                                ' description with " - " ("EL" and "Elect" give "EL
                                                ' - Elect", or just "EL" without a description).
                                                ' Hours are shown through CDbl and ToDecimal, with
                                                ' null read as 0.
                                                ListGrid.SubItems.Add(CDbl(If(Not Registos.IsNull("NroHorPrv"), Registos.Item("NroHorPrv"), 0)).ToDecimal)
                                                ' Value column, with null read as 0.
                                                ListGrid.SubItems.Add(CDbl(If(Not Registos.IsNull("ValAptPrv"), Registos.Item("ValAptPrv"), 0)).ToDecimal)
                                                ' Account column.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodConta_"), Registos.Item("CodConta_"), ""))
                                                ' The "H" item ends up with five columns: plan code,
                                                ' speciality, hours, value and account.
                                                LVMaoObra.Items.Add(ListGrid)

                                            ElseIf Not Registos.IsNull("CodTipReg") AndAlso Registos.Item("CodTipReg").ToString.ToUpper = "M" Then 'Mestre dos Artigos
                                                ' The "M" item begins with the article code.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodArtigo"), Registos.Item("CodArtigo"), ""))
                                                ' Reads the language-specific description column
                                                ' that the same helper put into the SELECT.
                                                ListGrid.SubItems.Add(DscParam.DscMestreArtigos(Registos, Idioma, False))
                                                ' Quantity, with null read as 0.
                                                ListGrid.SubItems.Add(CDbl(If(Not Registos.IsNull("QtdArtigo"), Registos.Item("QtdArtigo"), 0)).ToDecimal)
                                                ' Unit comes from the MestreArtigos join and is
                                                ' empty when the article has no match.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("UndArtigo"), Registos.Item("UndArtigo"), ""))
                                                ' Value column.
                                                ListGrid.SubItems.Add(CDbl(If(Not Registos.IsNull("ValAptPrv"), Registos.Item("ValAptPrv"), 0)).ToDecimal)
                                                ' Account column.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodConta_"), Registos.Item("CodConta_"), ""))
                                                ' The "M" item ends up with seven columns.
                                                LVArtigos.Items.Add(ListGrid)

                                            ElseIf Not Registos.IsNull("CodTipReg") AndAlso Registos.Item("CodTipReg").ToString.ToUpper = "O" Then
                                                ' The "O" item begins with the service code.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodSrvico"), Registos.Item("CodSrvico"), ""))
                                                ' Supplier code.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodForNcd"), Registos.Item("CodForNcd"), ""))
                                                ' Service description.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("DscSrvico"), Registos.Item("DscSrvico"), ""))
                                                ' Value column.
                                                ListGrid.SubItems.Add(CDbl(If(Not Registos.IsNull("ValAptPrv"), Registos.Item("ValAptPrv"), 0)).ToDecimal)
                                                ' Account column.
                                                ListGrid.SubItems.Add(If(Not Registos.IsNull("CodConta_"), Registos.Item("CodConta_"), ""))
                                                ' A row whose type is none of the three is stored in
                                                ' the database but added to no list.
                                                LVOutros.Items.Add(ListGrid)

                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                ' Shows the exception message in an Erro dialog tagged with
                                ' Produto. Execution then continues with EndUpdate and the cost
                                ' recalculations.
                                Dim JanelaErro As New Erro With {.Produto = Produto} : JanelaErro.CodErro.Text = ex.Message : JanelaErro.ShowDialog()
                            End Try
                        End If
                        ' Clears the library DataSet.
                        BD.Clear()
                    End Using

                    ' Ends the suspension started before the removals, so the list repaints once
                    ' with its final content.
                    LVMaoObra.EndUpdate()
                    ' Paired with the earlier LVArtigos.BeginUpdate.
                    LVArtigos.EndUpdate()
                    ' Paired with the earlier LVOutros.BeginUpdate.
                    LVOutros.EndUpdate()
                    ' Totals are recomputed only after all three lists are final, so they reflect
                    ' both the removed and the copied forecasts.
                    CalcularCustoMaoObra()
                    ' Recomputes the article total.
                    CalcularCustoArtigos()
                    ' Recomputes the other-costs total.
                    CalcularCustoOutros()

                    'Ferramentas: Limpar todos os que estão como Ficha (FerrFicha)
                    LVFerramentas.BeginUpdate()

                    'Retirar todos os que foram inserción pelo utilizador (Habitualmente ficam com o ícone azul)
                    Dados = "SELECT FerrFicha.UltAptPrv FROM (FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf AND FerrFicha.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND FerrFicha.UltAptFic = " & CodFicha
                    ' Tools follow the same order as forecasts: find the FerrFicha rows of these
                    ' tasks, remove their LVFerramentas items, delete the rows, then copy from
                    ' FerrBiblio.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table no items are removed, but the delete still runs.
                        If BD.Tables.Count <> 0 Then
                            ' Failures end this loop without a message.
                            Try
                                ' Each row removes at most one tool item.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Rows without a code cannot be matched and are skipped.
                                    If Not Registos.IsNull("UltAptPrv") Then
                                        ' Matched by UltAptPrv against the item Tag.
                                        Dim Listagem As ListViewItem = LVFerramentas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                        ' Removed only when found.
                                        If Not Listagem Is Nothing Then LVFerramentas.Items.Remove(Listagem)
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        ' Clears the tool DataSet.
                        BD.Clear()
                    End Using

                    'Eliminação de todos que já existiam do preparador
                    BDDelete("DELETE FROM FerrFicha WHERE UltAptTrf IN (" & Trefas & ") AND UltAptFic = " & CodFicha)

                    'Adicionar ferramentas que existirem
                    Dados = "SELECT TarefasFicha.UltAptTrf, TarefasFicha.CodPlnMan, FerrBiblio.CodTipObj, TipObjeto.DscTipObj, FerrBiblio.QtdFermta FROM (((FerrBiblio LEFT JOIN Biblioteca ON FerrBiblio.UltPlnMan = Biblioteca.UltPlnMan) LEFT JOIN TarefasFicha ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) LEFT JOIN TipObjeto ON FerrBiblio.CodTipObj = TipObjeto.CodTipObj) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND TarefasFicha.UltAptFic = " & CodFicha
                    ' Library tools for the same tasks, joined through Biblioteca on CodPlnMan,
                    ' with the object type description from TipObjeto.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table no tools are copied.
                        If BD.Tables.Count <> 0 Then
                            ' Failures here are reported in the Erro dialog.
                            Try
                                ' Each library tool row produces at most one FerrFicha row and one
                                ' list item.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    'Calcular Código Ferramente Ficha
                                    Dim UltAptFer As Integer = CalcularCódigoFerramentaFicha()
                                    ' A code of 0 skips the row, and so does a null or empty
                                    ' CodTipObj, so no tool without a type is stored.
                                    If UltAptFer <> 0 AndAlso Not Registos.IsNull("CodTipObj") AndAlso Registos.Item("CodTipObj") <> "" Then
                                        ' Gray like the copied forecasts. The Tag holds the new
                                        ' code used for later matching.
                                        Dim ListGrid As ListViewItem = New ListViewItem With {.Tag = UltAptFer, .Text = If(Not Registos.IsNull("CodPlnMan"), Registos.Item("CodPlnMan"), ""), .ForeColor = Color.Gray}
                                        'Preparar dados para inserção do registo na base de dados
                                        Dim Parâmetros(4) As Functions.Param
                                        ' Five parameters, indices 0 to 4. The new code is stored
                                        ' as UltAptPrv.
                                        Parâmetros(0).Campo = "UltAptPrv" : Parâmetros(0).Tipo = DbType.Double : Parâmetros(0).Valor = UltAptFer
                                        ' Ties the tool to the current record.
                                        Parâmetros(1).Campo = "UltAptFic" : Parâmetros(1).Tipo = DbType.Double : Parâmetros(1).Valor = CodFicha
                                        ' Keeps the task code so the row falls under the Trefas
                                        ' filter later.
                                        Parâmetros(2).Campo = "UltAptTrf" : Parâmetros(2).Tipo = DbType.Double : Parâmetros(2).Valor = If(Not Registos.IsNull("UltAptTrf"), Registos.Item("UltAptTrf"), "")
                                        ' CodTipObj is used without a null fallback because the
                                        ' check above already excluded null.
                                        Parâmetros(3).Campo = "CodTipObj" : Parâmetros(3).Tipo = DbType.String : Parâmetros(3).Valor = Registos.Item("CodTipObj")
                                        ' Shows the type code and adds " - description" only when
                                        ' a non-empty description exists.
                                        ListGrid.SubItems.Add(Registos.Item("CodTipObj") & If(Not Registos.IsNull("DscTipObj") AndAlso Registos.Item("DscTipObj") <> "", " - " & Registos.Item("DscTipObj"), ""))
                                        ' Quantity, with null stored as 0.
                                        Parâmetros(4).Campo = "QtdFermta" : Parâmetros(4).Tipo = DbType.Double : Parâmetros(4).Valor = If(Not Registos.IsNull("QtdFermta"), Registos.Item("QtdFermta"), 0)
                                        ' Same quantity, shown through ToDecimal.
                                        ListGrid.SubItems.Add(CDbl(If(Not Registos.IsNull("QtdFermta"), Registos.Item("QtdFermta"), 0)).ToDecimal)
                                        ' The item is added only when the insert succeeds.
                                        If BDInserir("FerrFicha", Parâmetros) Then LVFerramentas.Items.Add(ListGrid)
                                    End If
                                Next
                            Catch ex As Exception
                                ' Reports the failure. Tools inserted before it remain.
                                Dim JanelaErro As New Erro With {.Produto = Produto} : JanelaErro.CodErro.Text = ex.Message : JanelaErro.ShowDialog()
                            End Try
                        End If
                        ' Clears the library tool DataSet.
                        BD.Clear()
                    End Using

                    'Carregar as ferramentas se existirem
                    LVFerramentas.EndUpdate()

                    'Limpar documentos. Apagar da Bd
                    'Cargar Documentos
                    LVDocumentos.BeginUpdate()

                    'Retirar todos ícones azuis
                    Dados = "SELECT LinksFichas.UltAptDoc FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND LinksFichas.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND LinksFichas.UltAptFic = " & CodFicha
                    ' Documents: the matching items are removed from LVDocumentos and from the
                    ' Documentos collection, so both stay consistent before the LinksFichas rows
                    ' are deleted.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table nothing is removed, but the delete still runs.
                        If BD.Tables.Count <> 0 Then
                            ' Failures end this loop without a message.
                            Try
                                ' Each row can remove one list item and one Documentos entry.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Rows without UltAptDoc are skipped.
                                    If Not Registos.IsNull("UltAptDoc") Then
                                        ' List items are matched on Tag, which holds UltAptDoc.
                                        Dim Listagem As ListViewItem = LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptDoc") = item.Tag)
                                        ' Removed only when found.
                                        If Not Listagem Is Nothing Then LVDocumentos.Items.Remove(Listagem)
                                        ' Documentos entries are URLDoc objects matched on the
                                        ' same UltAptDoc.
                                        Dim Links As URLDoc = Documentos.FirstOrDefault(Function(item As URLDoc) Registos.Item("UltAptDoc") = item.UltAptDoc)
                                        ' Removed only when present, independent of whether a list
                                        ' item was found.
                                        If Not Links Is Nothing Then Documentos.Remove(Links)
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        ' Clears the document DataSet.
                        BD.Clear()
                    End Using
                    'Eliminação de todos que já existiam do preparador
                    'Eliminar documentos da base de dados
                    BDDelete("DELETE FROM LinksFichas WHERE UltAptTrf IN (" & Trefas & ") AND UltAptFic = " & CodFicha)

                    'Adicionar novos Documentos
                    Dados = "SELECT TarefasFicha.UltAptTrf, TarefasFicha.CodPlnMan, LinksBiblio.CodDocMto, LinksBiblio.URLDocMto, LinksBiblio.NomDocMto FROM ((LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) LEFT JOIN TarefasFicha ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND TarefasFicha.UltAptFic = " & CodFicha
                    ' Library document links for these tasks, joined through Biblioteca on
                    ' CodPlnMan.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table no links are copied.
                        If BD.Tables.Count <> 0 Then
                            ' Failures here are reported in the Erro dialog.
                            Try
                                ' Each library link produces at most one LinksFichas row, one list
                                ' item and one Documentos entry.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Links with a null or empty name are skipped.
                                    If Not Registos.IsNull("NomDocMto") AndAlso Registos.Item("NomDocMto") <> "" Then
                                        ' No Tag yet, because the document code is only obtained
                                        ' after the insert.
                                        Dim ListGrid As ListViewItem = New ListViewItem With {.Text = If(Not Registos.IsNull("CodPlnMan"), Registos.Item("CodPlnMan"), ""), .ForeColor = Color.Gray}
                                        ' Collects the same fields as the parameters, so the
                                        ' Documentos collection mirrors what is stored.
                                        Dim Objecto As New URLDoc
                                        'Preparar dados para inserção do registo na base de dados
                                        Dim Parâmetros(4) As Functions.Param
                                        ' Only UltAptFic, UltAptTrf, CodDocMto, URLDocMto and
                                        ' NomDocMto are sent. UltAptDoc is not among the
                                        ' parameters.
                                        Parâmetros(0).Campo = "UltAptFic" : Parâmetros(0).Tipo = DbType.Double : Parâmetros(0).Valor = CodFicha
                                        ' Task code kept for later Trefas filtering.
                                        Parâmetros(1).Campo = "UltAptTrf" : Parâmetros(1).Tipo = DbType.Double : Parâmetros(1).Valor = If(Not Registos.IsNull("UltAptTrf"), Registos.Item("UltAptTrf"), "")
                                        ' The object falls back to 0 on null, whereas the
                                        ' parameter falls back to "".
                                        Objecto.UltAptTrf = If(Not Registos.IsNull("UltAptTrf"), Registos.Item("UltAptTrf"), 0)
                                        ' Document code, empty on null.
                                        Parâmetros(2).Campo = "CodDocMto" : Parâmetros(2).Tipo = DbType.String : Parâmetros(2).Valor = If(Not Registos.IsNull("CodDocMto"), Registos.Item("CodDocMto"), "")
                                        ' First visible column after the plan code.
                                        ListGrid.SubItems.Add(If(Not Registos.IsNull("CodDocMto"), Registos.Item("CodDocMto"), ""))
                                        ' Same value as the parameter.
                                        Objecto.CodDocMto = If(Not Registos.IsNull("CodDocMto"), Registos.Item("CodDocMto"), "")
                                        ' Boolean flag that defaults to False on null.
                                        Parâmetros(3).Campo = "URLDocMto" : Parâmetros(3).Tipo = DbType.Boolean : Parâmetros(3).Valor = If(Not Registos.IsNull("URLDocMto"), Registos.Item("URLDocMto"), False)
                                        ' Mirrors the parameter.
                                        Objecto.URLDocMto = If(Not Registos.IsNull("URLDocMto"), Registos.Item("URLDocMto"), False)
                                        ' Used without a fallback because null names were excluded
                                        ' above.
                                        Parâmetros(4).Campo = "NomDocMto" : Parâmetros(4).Tipo = DbType.String : Parâmetros(4).Valor = Registos.Item("NomDocMto")
                                        ' Second visible column.
                                        ListGrid.SubItems.Add(If(Not Registos.IsNull("NomDocMto"), Registos.Item("NomDocMto"), ""))
                                        ' Object name matches the stored name.
                                        Objecto.NomDocMto = Registos.Item("NomDocMto")
                                        ' List, collection and code are updated only after a
                                        ' successful insert.
                                        If BDInserir("LinksFichas", Parâmetros) Then
                                            ' CalcularCódigoLinksDocumentos is called on
                                            ' LinksFichas after the insert, and its result becomes
                                            ' the item's Tag.
                                            ListGrid.Tag = CalcularCódigoLinksDocumentos("LinksFichas")
                                            ' The same code goes into the URLDoc, so both can be
                                            ' found by UltAptDoc as the removal step does.
                                            Objecto.UltAptDoc = ListGrid.Tag
                                            ' Adds the visible item.
                                            LVDocumentos.Items.Add(ListGrid)
                                            ' Adds the matching collection entry.
                                            Documentos.Add(Objecto)
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                ' Reports the failure. Links inserted before it stay in both the
                                ' list and the collection.
                                Dim JanelaErro As New Erro With {.Produto = Produto} : JanelaErro.CodErro.Text = ex.Message : JanelaErro.ShowDialog()
                            End Try
                        End If
                        ' Clears the library link DataSet.
                        BD.Clear()
                    End Using

                    'Carregar os LinksFichas se existirem
                    LVDocumentos.EndUpdate()
                    ' Restores the cursor set to WaitCursor at the start of the ticked branch.
                    Cursor = Cursors.Default

                Else
                    'Tornar visível todas as previsões que foram inseridas pelo Utilizador.
                    Dados = "SELECT PrevisaoFicha.UltAptPrv, PrevisaoFicha.CodTipReg FROM (PrevisaoFicha LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf AND PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND PrevisaoFicha.UltAptFic = " & CodFicha
                    ' Cleared: no deletion or insertion happens. Items matching the PrevisaoFicha
                    ' rows of these tasks get SystemColors.WindowText, undoing the gray given to
                    ' copied items.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table nothing is recoloured.
                        If BD.Tables.Count <> 0 Then
                            ' Failures end the recolouring quietly.
                            Try
                                ' Each row recolours at most one item.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Both columns are needed to pick and locate the item.
                                    If Not Registos.IsNull("UltAptPrv") AndAlso Not Registos.IsNull("CodTipReg") Then
                                        'Se que tem aquele código de tarefas, então em vez de ficar com um ícone  ele aparece visot
                                        If Registos.Item("CodTipReg").ToString.ToUpper = "H" Then
                                            Dim Listagem As ListViewItem = LVMaoObra.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                            ' Type "H" items in LVMaoObra.
                                            If Not Listagem Is Nothing Then Listagem.ForeColor = SystemColors.WindowText

                                        ElseIf Registos.Item("CodTipReg").ToString.ToUpper = "M" Then
                                            ' Type "M" items in LVArtigos.
                                            Dim Listagem As ListViewItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                            ' Recoloured only when found.
                                            If Not Listagem Is Nothing Then Listagem.ForeColor = SystemColors.WindowText

                                        ElseIf Registos.Item("CodTipReg").ToString.ToUpper = "O" Then
                                            ' Type "O" items in LVOutros.
                                            Dim Listagem As ListViewItem = LVOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                            ' Recoloured only when found; other types are ignored.
                                            If Not Listagem Is Nothing Then Listagem.ForeColor = SystemColors.WindowText
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        ' Clears the DataSet.
                        BD.Clear()
                    End Using

                    'Ferramentas
                    Dados = "SELECT FerrFicha.UltAptPrv FROM (FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf AND FerrFicha.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND FerrFicha.UltAptFic = " & CodFicha
                    ' Tools for these tasks get the normal colour back.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table nothing changes.
                        If BD.Tables.Count <> 0 Then
                            ' Failures end the loop quietly.
                            Try
                                ' One item at most per row.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Rows without a code are skipped.
                                    If Not Registos.IsNull("UltAptPrv") Then
                                        ' Matched by UltAptPrv against the Tag.
                                        Dim Listagem As ListViewItem = LVFerramentas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptPrv") = item.Tag)
                                        ' Recoloured only when found.
                                        If Not Listagem Is Nothing Then Listagem.ForeColor = SystemColors.WindowText
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        ' Clears the DataSet.
                        BD.Clear()
                    End Using

                    'Links Documentos
                    Dados = "SELECT LinksFichas.UltAptDoc FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND LinksFichas.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf IN (" & Trefas & ") AND LinksFichas.UltAptFic = " & CodFicha
                    ' Document links for these tasks get the normal colour back. The Documentos
                    ' collection is left unchanged.
                    Using BD As Data.DataSet = BDSelect(Dados)
                        ' Without a table nothing changes.
                        If BD.Tables.Count <> 0 Then
                            ' Failures end the loop quietly.
                            Try
                                ' One item at most per row.
                                For Each Registos As Data.DataRow In BD.Tables(0).Rows
                                    ' Rows without UltAptDoc are skipped.
                                    If Not Registos.IsNull("UltAptDoc") Then
                                        ' Matched on the Tag that holds UltAptDoc.
                                        Dim Listagem As ListViewItem = LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item As ListViewItem) Registos.Item("UltAptDoc") = item.Tag)
                                        ' Recoloured only when found.
                                        If Not Listagem Is Nothing Then Listagem.ForeColor = SystemColors.WindowText
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        ' Clears the last DataSet of the cleared branch before disposal.
                        BD.Clear()
                    End Using

                End If
            End If
        End If
    End Sub

#End Region
End Class
