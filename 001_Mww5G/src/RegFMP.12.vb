' RegFMP is a form that shows the forecast rows stored for the current record (CodFicha) and lets
' the user remove rows from them. CarregarPrevisoes reads the PrevisaoFicha rows for that record
' and splits them by register type into the labour, article and other-expense list views. It also
' fills the cost labels and sets the shared hour total HH. CarregarTipoTrabalho enables or blanks
' the periodicity controls to match the chosen work type, parking the blanked values in each
' control's Tag so they can come back. The Excluir routines follow one pattern: refuse gray items,
' confirm, delete by the item's Tag and CodFicha, then select a neighbour and enable Aplicar.
Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds all three forecast lists and their totals from the database, replacing whatever
    ''' they held before.
    ''' </summary>
    Public Sub CarregarPrevisoes()
        Dim SQL = String.Empty
        Dim TotalMaoObra = 0.0
        Dim TotalArtigos = 0.0
        Dim TotalOutros = 0.0

        Dim ListMO As New List(Of ListViewItem)
        Dim ListART As New List(Of ListViewItem)
        Dim ListOUT As New List(Of ListViewItem)

        Dim TipoReg = String.Empty
        ' HH only accumulates inside the loop, so it is reset here; without this, each reload
        ' would add the hours on top of the previous total.
        HH = 0

        ' Removing the sorter stops the list from re-sorting while items are added, and
        ' BeginUpdate holds repainting until the matching EndUpdate near the end; the same is done
        ' for the other two lists.
        LVMaoObra.Items.Clear()
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()

        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()

        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()

        'If utilizada Sql como consulta ao SQL e Access como consulta ao Access
        If Propriedades.MotorBD = "JET" Then ' Access
            ' The two engines take the same filter and differ only in the boolean literal, True
            ' for Access and 1 for SQL Server. With any other MotorBD value the fragment stays
            ' empty and no task filter is applied.
            SQL = "AND (TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = True))"

        ElseIf Propriedades.MotorBD = "SQL" Then ' Sql Server Express
            SQL = "AND (TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = 1))"

        End If

        ' The filter fragment is read before SQL is reassigned, so it ends up at the tail of the
        ' WHERE clause. The LEFT JOINs keep forecast rows that have no matching specialty, task or
        ' article. The filter keeps rows with no task and rows whose task is active.
        SQL = "SELECT PrevisaoFicha.UltAptPrv, PrevisaoFicha.CodTipReg, TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, " &
              "TarefasFicha.CodPlnPrp, TarefasFicha.FlgPlnMan, PrevisaoFicha.CodEspCld, Especialidade.DscEspCld, " &
              "PrevisaoFicha.NroHorPrv, PrevisaoFicha.ValAptPrv, PrevisaoFicha.CodConta_, PrevisaoFicha.CodArtigo, " &
              "MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, " & DscParam.DscMestreArtigos(Idioma) & ", " &
              "PrevisaoFicha.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoFicha.CodSrvico, PrevisaoFicha.CodForNcd, " &
              "PrevisaoFicha.DscSrvico FROM (((PrevisaoFicha LEFT JOIN Especialidade ON PrevisaoFicha.CodEspCld = Especialidade.CodEspCld) " &
              "LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf AND PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) " &
              "LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo) " &
              "WHERE PrevisaoFicha.UltAptFic = " & CodFicha & " " & SQL

        Using dsDados = Funções.BDSelect(SQL)
            If dsDados.Tables.Count <> 0 Then
                Try
                    For Each dRow As DataRow In dsDados.Tables(0).Rows
                        ' The Tag holds the forecast key UltAptPrv, which the Excluir routines
                        ' later use as the key in their DELETE statements.
                        Dim item As New ListViewItem With {
                            .Tag = If(dRow.IsNull("UltAptPrv"), "", dRow("UltAptPrv"))
                        }

                        ' The first column depends on the task's plan type: B shows the
                        ' maintenance plan and turns the item gray when FlgPlnMan is set, P shows
                        ' the other plan code, and anything else leaves it blank. Gray items are
                        ' the ones the delete routines refuse to remove.
                        If Not dRow.IsNull("CodTipPrp") AndAlso dRow("CodTipPrp").ToString.ToUpper = "B" Then
                            item.Text = If(dRow.IsNull("CodPlnMan"), "", dRow("CodPlnMan"))
                            item.ForeColor = If(Not dRow.IsNull("FlgPlnMan") AndAlso CBool(dRow("FlgPlnMan")), Color.Gray, SystemColors.WindowText)

                        ElseIf Not dRow.IsNull("CodTipPrp") AndAlso dRow("CodTipPrp").ToString.ToUpper = "P" Then
                            item.Text = If(dRow.IsNull("CodPlnPrp"), "", dRow("CodPlnPrp"))
                            item.ForeColor = SystemColors.WindowText

                        Else
                            item.Text = ""
                            item.ForeColor = SystemColors.WindowText

                        End If

                        ' Rows whose type is null or not H, M or O build an item that is never
                        ' added to any list, so they are neither shown nor counted in the totals.
                        TipoReg = If(dRow.IsNull("CodTipReg"), "", dRow("CodTipReg").ToString.ToUpper)


                        If TipoReg = "H" Then ' Mão de obra

                            item.SubItems.Add(If(dRow.IsNull("CodEspCld"), "", dRow("CodEspCld")) & If(dRow.IsNull("DscEspCld"), "", " - " & dRow("DscEspCld")))
                            ' Hours go into HH and values into TotalMaoObra, with nulls counted as
                            ' zero. For example, two H rows of 2.5 h / 30 and 1.5 h / 18 give HH =
                            ' 4 and a labour cost of 48.
                            HH += If(dRow.IsNull("NroHorPrv"), 0, dRow("NroHorPrv"))
                            item.SubItems.Add(CDbl(If(dRow.IsNull("NroHorPrv"), 0, dRow("NroHorPrv"))).ToDecimal)
                            TotalMaoObra += If(dRow.IsNull("ValAptPrv"), 0, dRow("ValAptPrv"))
                            item.SubItems.Add(CDbl(If(dRow.IsNull("ValAptPrv"), 0, dRow("ValAptPrv"))).ToDecimal)
                            item.SubItems.Add(If(dRow.IsNull("CodConta_"), "", dRow("CodConta_")))
                            ListMO.Add(item)

                        ElseIf TipoReg = "M" Then ' Artigos

                            item.SubItems.Add(If(dRow.IsNull("CodArtigo"), "", dRow("CodArtigo")))
                            ' The description is built by DscParam from the language-dependent
                            ' article column that the query selected for Idioma.
                            item.SubItems.Add(DscParam.DscMestreArtigos(dRow, Idioma, False))
                            item.SubItems.Add(CDbl(If(dRow.IsNull("QtdArtigo"), 0, dRow("QtdArtigo"))).ToDecimal)
                            item.SubItems.Add(If(dRow.IsNull("UndArtigo"), "", dRow("UndArtigo")))
                            TotalArtigos += If(dRow.IsNull("ValAptPrv"), 0, dRow("ValAptPrv"))
                            item.SubItems.Add(CDbl(If(dRow.IsNull("ValAptPrv"), 0, dRow("ValAptPrv"))).ToDecimal)
                            item.SubItems.Add(If(dRow.IsNull("CodConta_"), "", dRow("CodConta_")))
                            ListART.Add(item)

                        ElseIf TipoReg = "O" Then ' Outros Gastos

                            item.SubItems.Add(If(dRow.IsNull("CodSrvico"), "", dRow("CodSrvico")))
                            item.SubItems.Add(If(dRow.IsNull("CodForNcd"), "", dRow("CodForNcd")))
                            item.SubItems.Add(If(dRow.IsNull("DscSrvico"), "", dRow("DscSrvico")))
                            TotalOutros += If(dRow.IsNull("ValAptPrv"), 0, dRow("ValAptPrv"))
                            item.SubItems.Add(CDbl(If(dRow.IsNull("ValAptPrv"), 0, dRow("ValAptPrv"))).ToDecimal)
                            item.SubItems.Add(If(dRow.IsNull("CodConta_"), "", dRow("CodConta_")))
                            ListOUT.Add(item)

                        End If

                    Next

                    ' Items are added in bulk after the loop. If an exception interrupts the loop,
                    ' these lines are skipped and the lists stay empty while the partial totals
                    ' are still shown.
                    LVMaoObra.Items.AddRange(ListMO.ToArray)
                    LVArtigos.Items.AddRange(ListART.ToArray)
                    LVOutros.Items.AddRange(ListOUT.ToArray)

                Catch ex As Exception
                    ' A read or conversion error is reported in the shared error dialog with the
                    ' exception message, and the method then carries on to finish the lists.
                    Dim Frm As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                    Frm.CodErro.Text = ex.Message

                    Frm.ShowDialog()

                End Try
            End If
            dsDados.Clear()
        End Using
        ListMO.Clear()
        ListART.Clear()
        ListOUT.Clear()

        ' The first loaded item is selected before the sorter is set and Sort runs, so after
        ' sorting the selected item may not be at the top. EndUpdate closes the BeginUpdate made
        ' at the start.
        With LVMaoObra
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSMaoObra
            .Sort()
            .EndUpdate()
        End With
        ' RedimListView runs after EndUpdate so the columns are sized to the final content; the
        ' same order is used for the other two lists.
        Funções.RedimListView(LVMaoObra)

        With LVArtigos
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSArtigos
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVArtigos)

        With LVOutros
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSOutros
            .Sort()
            .EndUpdate()
        End With

        Funções.RedimListView(LVOutros)

        ' The labels show the sums gathered in the loop, which are zero when there were no rows of
        ' that type.
        CustoMaoObra.Text = TotalMaoObra.ToDecimal
        CustoArtigos.Text = TotalArtigos.ToDecimal
        CustoOutros.Text = TotalOutros.ToDecimal

    End Sub
    ''' <summary>
    ''' Loads the work type whose code is held in CodTipoTrabalho.Tag and writes back the code and
    ''' the upper-cased text. The type's Sistematico flag decides whether the periodicity group is
    ''' usable.
    ''' </summary>
    Public Sub CarregarTipoTrabalho()

        With RegTipoTrabalho
            .CodTipoTrabalho = CodTipoTrabalho.Tag
            Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper
            GBPeriodicidade.Enabled = .Sistematico
        End With

        If GBPeriodicidade.Enabled Then
            ' Re-enabling brings back the values parked in the Tags. The unit combo is enabled
            ' only when a calendar value was restored.
            Calendário.Text = Calendário.Tag
            If Calendário.Text <> "" Then
                UndCalendario.SelectedIndex = UndCalendario.Tag
                UndCalendario.Enabled = True
            Else
                UndCalendario.Enabled = False
            End If

            Registos.Text = Registos.Tag
            ProximaFMP.Text = ProximaFMP.Tag

        Else
            ' For a non-systematic type, each field's current value is moved into its Tag before
            ' the field is cleared. For example, a calendar of "30" becomes Tag "30" with empty
            ' text, and switching back to a systematic type restores "30".
            Calendário.Tag = Calendário.Text
            Calendário.Text = ""
            UndCalendario.Tag = UndCalendario.SelectedIndex
            UndCalendario.SelectedIndex = -1
            Registos.Tag = Registos.Text
            Registos.Text = ""
            ProximaFMP.Tag = ProximaFMP.Text
            ProximaFMP.Text = ""

        End If
        ' In edit mode the FMP code is recalculated, since it can depend on the work type and
        ' periodicity just set.
        If Alterar Then
            CalcularCodFMP()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the selected article forecast after checking the user's materials norm and asking
    ''' for confirmation.
    ''' </summary>
    Public Sub ExcluirRegArtigo()
        Dim SQL As String
        Dim FlgExcluir = True

        With LVArtigos

            If .SelectedItems.Count <> 0 Then
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F2570"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Else
                    ' When the user has a materials norm, the article's class, family and
                    ' subfamily must match an entry in UtilizadorNormaMateriais. Deletion is
                    ' blocked only when all three are filled and no entry matches. A missing row,
                    ' an empty field or an exception in the check leaves FlgExcluir True.
                    If Principal.Utilizador.NroNormaMateriais <> 0 Then
                        SQL = "SELECT MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml FROM " &
                              "PrevisaoFicha LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo " &
                              "WHERE PrevisaoFicha.UltAptPrv = " & .SelectedItems(0).Tag & " AND PrevisaoFicha.UltAptFic = " & CodFicha

                        Using dsDados = Funções.BDSelect(SQL)
                            If dsDados.Tables.Count <> 0 Then
                                If dsDados.Tables(0).Rows.Count <> 0 Then
                                    Try
                                        With dsDados.Tables(0).Rows(0)
                                            If Not .IsNull("CodClasse") AndAlso .Item("CodClasse") <> "" AndAlso
                                                Not .IsNull("CodFamLia") AndAlso .Item("CodFamLia") <> "" AndAlso
                                                Not .IsNull("CodSubFml") AndAlso .Item("CodSubFml") <> "" Then
                                                If UtilizadorNormaMateriais.FirstOrDefault(Function(cld As ObsaRen.Functions.MestreArtigos) cld.CodClasse = .Item("CodClasse") AndAlso
                                                                                                  cld.CodFamilia = .Item("CodFamLia") AndAlso
                                                                                                  cld.CodSubFamilia = .Item("CodSubFml")) Is Nothing Then
                                                    FlgExcluir = False
                                                End If
                                            End If
                                        End With
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                            dsDados.Clear()
                        End Using
                    End If

                    If FlgExcluir = True Then
                        ' The prompt names the article code and description from sub-items 1 and
                        ' 2, and DefaultButton2 makes No the default answer.
                        If MsgBox(Funções.LoadString("F0682") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " ?",
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                            If Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptPrv = " & .SelectedItems(0).Tag & " AND UltAptFic = " & CodFicha) Then
                                ' After removal, the same index holds the next item; if the
                                ' removed item was last, the selection steps back to the new last
                                ' one. For example, deleting index 2 of 3 items leaves a count of
                                ' 2, so index 1 is selected.
                                Dim Indice As Integer = .SelectedItems(0).Index
                                .Items.RemoveAt(Indice)
                                If .Items.Count <> 0 Then
                                    If .Items.Count <= Indice Then
                                        Indice = .Items.Count - 1
                                    End If
                                    .Items(Indice).Selected = True
                                    .Items(Indice).Focused = True
                                End If
                                ' The article cost label is recomputed from the remaining items,
                                ' and Aplicar is enabled so the change can be applied.
                                CalcularCustoArtigos()
                                Aplicar.Enabled = True
                            End If
                        End If
                    Else
                        ' Reached only when the norm check found no matching entry.
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                End If

            Else
                MsgBox(Funções.LoadString("F0683"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Focus returns to the list on every path, including refusals and cancelled prompts.
            .Select()
            .Focus()

        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected document link, keeping the list view and the Documentos collection in
    ''' step.
    ''' </summary>
    Public Sub ExcluirRegDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F2571"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Else
                    ' The document is found by matching its UltAptDoc to the item's Tag. If no
                    ' match is found, the method does nothing and shows no message.
                    Dim RegDoc As ObsaRen.URLDoc = Documentos.FirstOrDefault(Function(dc As ObsaRen.URLDoc) dc.UltAptDoc = .SelectedItems(0).Tag)

                    If RegDoc IsNot Nothing Then
                        ' The prompt text key depends on URLDocMto, and sub-item 2 supplies the
                        ' name shown in the prompt.
                        If MsgBox(Funções.LoadString(If(RegDoc.URLDocMto, "F5226", "F0668")) & " " & .SelectedItems(0).SubItems(2).Text & " ?",
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                            ' The DELETE is keyed on UltAptDoc alone, without CodFicha.
                            If Funções.BDDelete("DELETE FROM LinksFichas WHERE UltAptDoc = " & RegDoc.UltAptDoc) Then
                                Dim Indice As Integer = .SelectedItems(0).Index
                                .Items.RemoveAt(Indice)
                                If .Items.Count <> 0 Then
                                    If .Items.Count <= Indice Then
                                        Indice = .Items.Count - 1
                                    End If
                                    .Items(Indice).Selected = True
                                    .Items(Indice).Focused = True
                                End If
                                ' The record leaves Documentos only after the database delete
                                ' reports success, so a failed delete keeps both the list item and
                                ' the collection entry.
                                Documentos.Remove(RegDoc)
                                Aplicar.Enabled = True
                            End If
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()

        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected tool row from FerrFicha. There is no cost to recompute, so only Aplicar
    ''' is enabled afterwards.
    ''' </summary>
    Public Sub ExcluirRegFerramenta()
        With LVFerramentas
            If .SelectedItems.Count <> 0 Then
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F2570"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Else
                    If MsgBox(Funções.LoadString("F4222") & " " & .SelectedItems(0).SubItems(1).Text & " ?",
  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The tool row is keyed by the UltAptPrv column together with CodFicha,
                        ' using the key kept in the item's Tag.
                        If Funções.BDDelete("DELETE FROM FerrFicha WHERE UltAptPrv = " & .SelectedItems(0).Tag & " AND UltAptFic = " & CodFicha) Then

                            Dim Indice As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(Indice)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= Indice Then
                                    Indice = .Items.Count - 1
                                End If
                                .Items(Indice).Selected = True
                                .Items(Indice).Focused = True
                            End If
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F4220"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()

        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected labour forecast row, following the same steps as the article routine
    ''' but without a norm check.
    ''' </summary>
    Public Sub ExcluirRegMaoObra()
        With LVMaoObra
            If .SelectedItems.Count <> 0 Then
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F2570"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Else
                    If MsgBox(Funções.LoadString("F0684") & " " & .SelectedItems(0).SubItems(1).Text & " ?",
  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        If Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptPrv = " & .SelectedItems(0).Tag & " AND UltAptFic = " & CodFicha) Then
                            Dim Indice As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(Indice)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= Indice Then
                                    Indice = .Items.Count - 1
                                End If
                                .Items(Indice).Selected = True
                                .Items(Indice).Focused = True
                            End If
                            ' Recomputes the labour cost label once the row has left both the
                            ' database and the list.
                            CalcularCustoMaoObra()
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()

        End With
    End Sub

End Class
