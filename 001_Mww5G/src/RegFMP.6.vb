' Reacts to the user ticking or unticking a preparation in LVPreparacoes while the form is in edit
' mode, and keeps the database and the form's lists in step. Ticking replaces the task's text with
' the Biblioteca text. Then, for each of three detail tables (PrevisaoFicha, FerrFicha,
' LinksFichas), it removes the current list items, deletes the rows, and copies the matching
' PrevisaoBiblio, FerrBiblio and LinksBiblio rows back in as gray items. Unticking reloads the
' task's own text and gives gray items of 'B'-type tasks back the normal window text colour. Every
' query is keyed on the item's Tag and the form-level CodFicha, and the handler ends by syncing
' the Biblioteca link flag and calling VerificarResPrep.
Imports ObsaRen.MyExtensions
Imports ObsaRen

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The branch follows e.Item.Checked after the change, so Checked = True means the item was
    ''' just ticked. e.Item.Tag holds the task code stored as UltAptTrf and is joined straight into
    ''' each SQL string. SubItems(1) supplies the label of each new detail item, and SubItems(4)
    ''' shows the status text.
    ''' </summary>
    Private Sub LVPreparacoes_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LVPreparacoes.ItemChecked
        ' Sql is reused for every query in turn. CodTipReg holds the upper-cased type of the row
        ' being processed; it is reassigned for each row, to "" when the column is null, so one
        ' row's type never carries over to the next.
        Dim Sql As String = String.Empty
        Dim CodTipReg As String = String.Empty
        ' Alterar gates all edits. The Focused test means a checked state that changes while the
        ' list does not have focus does nothing here.
        If Alterar = True And LVPreparacoes.Focused = True Then
            ' Any toggle enables Aplicar, before any of the database work below is done.
            Aplicar.Enabled = True
            ' Selecting and focusing the toggled item makes it the current row wherever the click
            ' landed.
            e.Item.Selected = True
            e.Item.Focused = True
            If e.Item.Checked = True Then                                 ' -----------------   C O L O C A R    L I D O   ----------------
                e.Item.SubItems.Item(4).Text = LoadString("F0067")        ' Lida
                ' Once ticked, the task text comes from the library and is shown read-only; the
                ' unticked branch makes it editable again.
                TrfPreparacoes.ReadOnly = True
                ' The text is taken from the Biblioteca row whose CodPlnMan matches the task's.
                ' With the LEFT JOIN, a task without a library entry still returns a row whose
                ' text columns are all null, and each of them then becomes an empty string below.
                Sql = "SELECT Biblioteca.TxtPlnMan, Biblioteca.TxtPlnManBA, Biblioteca.TxtPlnManBR, Biblioteca.TxtPlnManCN, Biblioteca.TxtPlnManCZ, " &
                "Biblioteca.TxtPlnManDE, Biblioteca.TxtPlnManEN, Biblioteca.TxtPlnManES, Biblioteca.TxtPlnManFR, Biblioteca.TxtPlnManHR, Biblioteca.TxtPlnManHU, " &
                "Biblioteca.TxtPlnManIT, Biblioteca.TxtPlnManNL, Biblioteca.TxtPlnManNO, Biblioteca.TxtPlnManPL, Biblioteca.TxtPlnManRO, Biblioteca.TxtPlnManRU, " &
                "Biblioteca.TxtPlnManSA, Biblioteca.TxtPlnManSR, Biblioteca.TxtPlnManTH, Biblioteca.TxtPlnManVN " &
                "FROM (TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE TarefasFicha.UltAptTrf = " & e.Item.Tag & " " &
                "AND TarefasFicha.UltAptFic = " & CodFicha
                ' Both the table count and the row count are checked before Rows(0) is read, so an
                ' empty result leaves the text box and TrfPrep untouched.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        If DtSet.Tables(0).Rows.Count <> 0 Then
                            ' Any exception in this block is swallowed, so a failure part-way
                            ' leaves the earlier properties updated and the later ones unchanged.
                            Try
                                Dim Rw As DataRow = Nothing
                                Rw = DtSet.Tables(0).Rows(0)
                                ' TrfBiblioteca builds the displayed text from the first row for
                                ' the current Idioma; the False flag is passed as given.
                                TrfPreparacoes.Text = DscParam.TrfBiblioteca(DtSet.Tables(0).Rows(0), Idioma, False)
                                ' TrfPrep holds the per-task texts in memory. The entry whose
                                ' CodIntPrep equals the item's Tag receives every text column, so
                                ' it matches what was just shown. When no entry exists, only the
                                ' text box changes.
                                Dim RegistarIdiomaTrf As ObsaRen.TarefasPrep = (From Reg As ObsaRen.TarefasPrep In TrfPrep Where Reg.CodIntPrep = e.Item.Tag).FirstOrDefault
                                If Not RegistarIdiomaTrf Is Nothing Then
                                    ' Each null column becomes an empty string. A library entry
                                    ' with only some texts filled therefore clears the others in
                                    ' TrfPrep instead of keeping older values.
                                    RegistarIdiomaTrf.TxtPlnManBA = If(Rw.IsNull("TxtPlnManBA") = False, Rw("TxtPlnManBA"), "")
                                    RegistarIdiomaTrf.TxtPlnManBR = If(Rw.IsNull("TxtPlnManBR") = False, Rw("TxtPlnManBR"), "")
                                    RegistarIdiomaTrf.TxtPlnManCN = If(Rw.IsNull("TxtPlnManCN") = False, Rw("TxtPlnManCN"), "")
                                    RegistarIdiomaTrf.TxtPlnManCZ = If(Rw.IsNull("TxtPlnManCZ") = False, Rw("TxtPlnManCZ"), "")
                                    RegistarIdiomaTrf.TxtPlnManDE = If(Rw.IsNull("TxtPlnManDE") = False, Rw("TxtPlnManDE"), "")
                                    RegistarIdiomaTrf.TxtPlnManEN = If(Rw.IsNull("TxtPlnManEN") = False, Rw("TxtPlnManEN"), "")
                                    RegistarIdiomaTrf.TxtPlnManES = If(Rw.IsNull("TxtPlnManES") = False, Rw("TxtPlnManES"), "")
                                    RegistarIdiomaTrf.TxtPlnManFR = If(Rw.IsNull("TxtPlnManFR") = False, Rw("TxtPlnManFR"), "")
                                    RegistarIdiomaTrf.TxtPlnManHR = If(Rw.IsNull("TxtPlnManHR") = False, Rw("TxtPlnManHR"), "")
                                    RegistarIdiomaTrf.TxtPlnManHU = If(Rw.IsNull("TxtPlnManHU") = False, Rw("TxtPlnManHU"), "")
                                    RegistarIdiomaTrf.TxtPlnManIT = If(Rw.IsNull("TxtPlnManIT") = False, Rw("TxtPlnManIT"), "")
                                    RegistarIdiomaTrf.TxtPlnManNL = If(Rw.IsNull("TxtPlnManNL") = False, Rw("TxtPlnManNL"), "")
                                    RegistarIdiomaTrf.TxtPlnManNO = If(Rw.IsNull("TxtPlnManNO") = False, Rw("TxtPlnManNO"), "")
                                    RegistarIdiomaTrf.TxtPlnManPL = If(Rw.IsNull("TxtPlnManPL") = False, Rw("TxtPlnManPL"), "")
                                    ' The unsuffixed TxtPlnMan column goes to the PT property;
                                    ' every other property takes the column with its own suffix.
                                    RegistarIdiomaTrf.TxtPlnManPT = If(Rw.IsNull("TxtPlnMan") = False, Rw("TxtPlnMan"), "")
                                    RegistarIdiomaTrf.TxtPlnManRO = If(Rw.IsNull("TxtPlnManRO") = False, Rw("TxtPlnManRO"), "")
                                    RegistarIdiomaTrf.TxtPlnManRU = If(Rw.IsNull("TxtPlnManRU") = False, Rw("TxtPlnManRU"), "")
                                    RegistarIdiomaTrf.TxtPlnManSA = If(Rw.IsNull("TxtPlnManSA") = False, Rw("TxtPlnManSA"), "")
                                    RegistarIdiomaTrf.TxtPlnManSR = If(Rw.IsNull("TxtPlnManSR") = False, Rw("TxtPlnManSR"), "")
                                    RegistarIdiomaTrf.TxtPlnManTH = If(Rw.IsNull("TxtPlnManTH") = False, Rw("TxtPlnManTH"), "")
                                    RegistarIdiomaTrf.TxtPlnManVN = If(Rw.IsNull("TxtPlnManVN") = False, Rw("TxtPlnManVN"), "")
                                End If
                                Rw = Nothing
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    ' Clear empties the tables before the Using block disposes the DataSet.
                    DtSet.Clear()
                End Using
                ' 1 - - - - - - - - - - - - Apagar MÃO-DE-OBRA - - - - - - - - - - - - - - - - - - - - - - - - ' 
                Sql = "SELECT UltAptPrv, CodTipReg FROM PrevisaoFicha WHERE UltAptFic = " & CodFicha & " AND UltAptTrf = " & e.Item.Tag
                ' Detail rows are read before they are deleted because their UltAptPrv values are
                ' the Tags of the list items. Once the DELETE has run, there would be no way to
                ' tell which items to drop from the three lists.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                ' The type picks the list: H for LVMaoObra, M for LVArtigos, O for
                                ' LVOutros. The comparison is made after ToUpper, so 'h' matches
                                ' as well. Rows with a null or any other type are skipped here but
                                ' are still deleted below.
                                CodTipReg = If(Rw.IsNull("CodTipReg") = False, Rw("CodTipReg").ToString.ToUpper, "")
                                If CodTipReg = "H" And Rw.IsNull("UltAptPrv") = False Then
                                    ' Tag and UltAptPrv are both Objects and are compared with
                                    ' late-bound =, so a numeric Tag matches the column value by
                                    ' value. FirstOrDefault removes only the first match.
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVMaoObra.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                    If Not Itm Is Nothing Then
                                        LVMaoObra.Items.Remove(Itm)
                                    End If
                                ElseIf CodTipReg = "M" And Rw.IsNull("UltAptPrv") = False Then
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVArtigos.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                    If Not Itm Is Nothing Then
                                        LVArtigos.Items.Remove(Itm)
                                    End If
                                ElseIf CodTipReg = "O" And Rw.IsNull("UltAptPrv") = False Then
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVOutros.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                    If Not Itm Is Nothing Then
                                        LVOutros.Items.Remove(Itm)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' The delete runs only after the three lists have been pruned. It removes every
                ' forecast row of this task on this ficha, including rows of any other type.
                BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptFic = " & CodFicha & " AND UltAptTrf = " & e.Item.Tag)
                '                                                                           C O P I A R   D E M - Mão-de-Obra
                Sql = "SELECT PrevisaoBiblio.CodTipReg, PrevisaoBiblio.CodEspCld, Especialidade.DscEspCld, PrevisaoBiblio.NroHorPrv, PrevisaoBiblio.CstEspCld, PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_, PrevisaoBiblio.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", PrevisaoBiblio.CstArtigo, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoBiblio.CodSrvico, PrevisaoBiblio.CodForNcd, PrevisaoBiblio.DscSrvico " &
                "FROM ((((PrevisaoBiblio LEFT JOIN Especialidade ON PrevisaoBiblio.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Biblioteca ON PrevisaoBiblio.UltPlnMan = Biblioteca.UltPlnMan) LEFT JOIN TarefasFicha ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " &
                      "WHERE TarefasFicha.UltAptFic = " & CodFicha & " AND TarefasFicha.UltAptTrf = " & e.Item.Tag
                ' Library forecast rows are reached through Biblioteca.UltPlnMan and the task's
                ' CodPlnMan. The WHERE on TarefasFicha columns drops rows with no matching task,
                ' so only the library entry linked to this task is copied. The article description
                ' column comes from DscMestreArtigos for the current Idioma.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                CodTipReg = If(Rw.IsNull("CodTipReg") = False, Rw("CodTipReg").ToString.ToUpper, "")
                                ' A new code is requested for each row, after the previous row's
                                ' insert. A result of -1 means the row is neither inserted nor
                                ' shown, and the loop moves on.
                                Dim CodPrevisaoFicha As Integer = CalcularCódigoPrevisãoFicha(CodFicha)
                                If CodPrevisaoFicha = -1 Then Continue For
                                ' The item is built first but added to a list only after the
                                ' insert succeeds. Gray marks it as copied from the library. Its
                                ' Tag equals the UltAptPrv stored, which is the value the removal
                                ' loops above and the recolour loops in the unticked branch look
                                ' up.
                                Dim Itm As New ListViewItem With {.Tag = CodPrevisaoFicha, .Text = e.Item.SubItems.Item(1).Text, .ForeColor = Color.Gray}
                                ' BDParam(14) gives 15 slots, index 0 to 14, one per column
                                ' written. Numeric nulls become 0 and text nulls become empty
                                ' strings.
                                Dim BDParam(14) As Functions.Param
                                BDParam(0).Campo = "UltAptPrv" : BDParam(0).Tipo = DbType.[Double] : BDParam(0).Valor = CodPrevisaoFicha
                                BDParam(1).Campo = "UltAptFic" : BDParam(1).Tipo = DbType.[Double] : BDParam(1).Valor = CodFicha
                                BDParam(2).Campo = "CodTipReg" : BDParam(2).Tipo = DbType.String : BDParam(2).Valor = CodTipReg
                                ' Storing e.Item.Tag as UltAptTrf ties the new row to this task,
                                ' so the next tick or untick finds it.
                                BDParam(3).Campo = "UltAptTrf" : BDParam(3).Tipo = DbType.[Double] : BDParam(3).Valor = e.Item.Tag
                                BDParam(4).Campo = "CodEspCld" : BDParam(4).Tipo = DbType.String : BDParam(4).Valor = If(Rw.IsNull("CodEspCld") = False, Rw("CodEspCld"), "")
                                BDParam(5).Campo = "NroHorPrv" : BDParam(5).Tipo = DbType.[Double] : BDParam(5).Valor = If(Rw.IsNull("NroHorPrv") = False, Rw("NroHorPrv"), 0)
                                BDParam(6).Campo = "CstEspCld" : BDParam(6).Tipo = DbType.[Double] : BDParam(6).Valor = If(Rw.IsNull("CstEspCld") = False, Rw("CstEspCld"), 0)
                                BDParam(7).Campo = "CodArtigo" : BDParam(7).Tipo = DbType.String : BDParam(7).Valor = If(Rw.IsNull("CodArtigo") = False, Rw("CodArtigo"), "")
                                BDParam(8).Campo = "QtdArtigo" : BDParam(8).Tipo = DbType.[Double] : BDParam(8).Valor = If(Rw.IsNull("QtdArtigo") = False, Rw("QtdArtigo"), 0)
                                BDParam(9).Campo = "CstArtigo" : BDParam(9).Tipo = DbType.[Double] : BDParam(9).Valor = If(Rw.IsNull("CstArtigo") = False, Rw("CstArtigo"), 0)
                                BDParam(10).Campo = "CodSrvico" : BDParam(10).Tipo = DbType.String : BDParam(10).Valor = If(Rw.IsNull("CodSrvico") = False, Rw("CodSrvico"), "")
                                BDParam(11).Campo = "DscSrvico" : BDParam(11).Tipo = DbType.String : BDParam(11).Valor = If(Rw.IsNull("DscSrvico") = False, Rw("DscSrvico"), "")
                                BDParam(12).Campo = "CodForNcd" : BDParam(12).Tipo = DbType.String : BDParam(12).Valor = If(Rw.IsNull("CodForNcd") = False, Rw("CodForNcd"), "")
                                BDParam(13).Campo = "ValAptPrv" : BDParam(13).Tipo = DbType.[Double] : BDParam(13).Valor = If(Rw.IsNull("ValAptPrv") = False, Rw("ValAptPrv"), 0)
                                BDParam(14).Campo = "CodConta_" : BDParam(14).Tipo = DbType.String : BDParam(14).Valor = If(Rw.IsNull("CodConta_") = False, Rw("CodConta_"), "")
                                ' The type only decides which list shows the row: a row whose type
                                ' is not H, M or O is still inserted but gets no list item. If
                                ' BDInserir returns False, nothing is shown and the loop goes on.
                                If BDInserir("PrevisaoFicha", BDParam) = True Then
                                    If CodTipReg = "H" Then
                                        ' Example: CodEspCld 'E1' with a null DscEspCld gives
                                        ' 'E1'; with DscEspCld 'Pintor' it gives 'E1 - Pintor'.
                                        ' Hours and value pass through CDbl and then ToDecimal, so
                                        ' a null shows as 0.
                                        Itm.SubItems.Add(If(Rw.IsNull("CodEspCld") = False, Rw("CodEspCld"), "") & If(Rw.IsNull("DscEspCld") = False, " - " & Rw("DscEspCld"), ""))
                                        Itm.SubItems.Add(CDbl(If(Rw.IsNull("NroHorPrv") = False, Rw("NroHorPrv"), 0)).ToDecimal)
                                        Itm.SubItems.Add(CDbl(If(Rw.IsNull("ValAptPrv") = False, Rw("ValAptPrv"), 0)).ToDecimal)
                                        Itm.SubItems.Add(If(Rw.IsNull("CodConta_") = False, Rw("CodConta_"), ""))
                                        LVMaoObra.Items.Add(Itm)
                                    ElseIf CodTipReg = "M" Then
                                        Itm.SubItems.Add(If(Rw.IsNull("CodArtigo") = False, Rw("CodArtigo"), ""))
                                        ' The description is built from this row for the current
                                        ' Idioma; the False flag is passed as given.
                                        Itm.SubItems.Add(DscParam.DscMestreArtigos(Rw, Idioma, False))
                                        Itm.SubItems.Add(CDbl(If(Rw.IsNull("QtdArtigo") = False, Rw("QtdArtigo"), 0)).ToDecimal)
                                        Itm.SubItems.Add(If(Rw.IsNull("UndArtigo") = False, Rw("UndArtigo"), ""))
                                        Itm.SubItems.Add(CDbl(If(Rw.IsNull("ValAptPrv") = False, Rw("ValAptPrv"), 0)).ToDecimal)
                                        Itm.SubItems.Add(If(Rw.IsNull("CodConta_") = False, Rw("CodConta_"), ""))
                                        LVArtigos.Items.Add(Itm)
                                    ElseIf CodTipReg = "O" Then
                                        Itm.SubItems.Add(If(Rw.IsNull("CodSrvico") = False, Rw("CodSrvico"), ""))
                                        Itm.SubItems.Add(If(Rw.IsNull("CodForNcd") = False, Rw("CodForNcd"), ""))
                                        Itm.SubItems.Add(If(Rw.IsNull("DscSrvico") = False, Rw("DscSrvico"), ""))
                                        Itm.SubItems.Add(CDbl(If(Rw.IsNull("ValAptPrv") = False, Rw("ValAptPrv"), 0)).ToDecimal)
                                        Itm.SubItems.Add(If(Rw.IsNull("CodConta_") = False, Rw("CodConta_"), ""))
                                        LVOutros.Items.Add(Itm)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            ' Unlike the removal loops, an error while copying is shown in the
                            ' Erro dialog with the exception message. Rows already inserted stay
                            ' in the table and in the lists, and the remaining rows are not
                            ' processed.
                            Dim FormErro As New Erro With {.Produto = Principal.Produto}
                            FormErro.CodErro.Text = ex.Message
                            FormErro.ShowDialog()
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' Costs are recomputed once, after all removals and additions to the three lists,
                ' so the totals reflect the copied forecast.
                CalcularCustoMaoObra()
                CalcularCustoArtigos()
                CalcularCustoOutros()
                ' 2 - - - - - - - - - - - - Apagar Ferramentas - - - - - - - - - - - - - - - - - - - - - - - - '
                Sql = "SELECT UltAptPrv FROM FerrFicha WHERE UltAptFic = " & CodFicha & " AND UltAptTrf = " & e.Item.Tag
                ' Tools follow the same order as the forecast: read, prune the list, delete, copy.
                ' The UltAptPrv values read here are the Tags of LVFerramentas items.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                If Rw.IsNull("UltAptPrv") = False Then
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVFerramentas.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                    If Not Itm Is Nothing Then
                                        LVFerramentas.Items.Remove(Itm)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' The FerrFicha rows go only after LVFerramentas has lost their items.
                BDDelete("DELETE FROM FerrFicha WHERE UltAptFic = " & CodFicha & " AND UltAptTrf = " & e.Item.Tag)
                '                                                                          C O P I A R   D E M - Ferramentas
                Sql = "SELECT FerrBiblio.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", FerrBiblio.QtdFermta FROM (((FerrBiblio LEFT JOIN Biblioteca ON FerrBiblio.UltPlnMan = Biblioteca.UltPlnMan) " &
                        "LEFT JOIN TarefasFicha ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) LEFT JOIN TipObjeto ON FerrBiblio.CodTipObj = TipObjeto.CodTipObj) " &
                        "WHERE TarefasFicha.UltAptFic = " & CodFicha & " AND TarefasFicha.UltAptTrf = " & e.Item.Tag
                ' Tool rows come from FerrBiblio through the same Biblioteca link. The description
                ' column is chosen by DscTipObjecto for the current Idioma.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                ' AndAlso keeps the empty-string test from running on a null
                                ' value; rows with a null or empty CodTipObj are not copied.
                                If Rw.IsNull("CodTipObj") = False AndAlso Rw("CodTipObj") <> "" Then
                                    ' The returned code is used as it is, both as the stored
                                    ' UltAptPrv and as the item's Tag.
                                    Dim CodPrevisaoFicha As Integer = CalcularCódigoFerramentaFicha()
                                    Dim Itm As New ListViewItem With {.Tag = CodPrevisaoFicha, .Text = e.Item.SubItems.Item(1).Text, .ForeColor = Color.Gray}
                                    ' Five parameters, index 0 to 4. The list text is CodTipObj
                                    ' followed directly by what DscTipObjecto returns for the row.
                                    Dim BDParam(4) As Functions.Param
                                    BDParam(0).Campo = "UltAptPrv" : BDParam(0).Tipo = DbType.[Double] : BDParam(0).Valor = CodPrevisaoFicha
                                    BDParam(1).Campo = "UltAptFic" : BDParam(1).Tipo = DbType.[Double] : BDParam(1).Valor = CodFicha
                                    BDParam(2).Campo = "UltAptTrf" : BDParam(2).Tipo = DbType.[Double] : BDParam(2).Valor = e.Item.Tag
                                    BDParam(3).Campo = "CodTipObj" : BDParam(3).Tipo = DbType.String : BDParam(3).Valor = Rw("CodTipObj")
                                    Itm.SubItems.Add(Rw("CodTipObj") & DscParam.DscTipObjecto(Rw, Idioma, True))
                                    BDParam(4).Campo = "QtdFermta" : BDParam(4).Tipo = DbType.[Double] : BDParam(4).Valor = If(Rw.IsNull("QtdFermta") = False, Rw("QtdFermta"), 0)
                                    Itm.SubItems.Add(CDbl(If(Rw.IsNull("QtdFermta") = False, Rw("QtdFermta"), 0)).ToDecimal)
                                    ' The item appears only if the insert succeeds. An exception
                                    ' ends the loop without notice, since the catch below is
                                    ' empty.
                                    If BDInserir("FerrFicha", BDParam) = True Then
                                        LVFerramentas.Items.Add(Itm)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' 3 - - - - - - - - - - - - Apagar Documentos - - - - - - - - - - - - - - - - - - - - - - - - '
                Sql = "SELECT UltAptDoc FROM LinksFichas WHERE UltAptFic = " & CodFicha & " AND UltAptTrf = " & e.Item.Tag
                ' Documents are pruned from two places, so the list and the in-memory collection
                ' stay aligned: the LVDocumentos item whose Tag equals UltAptDoc, and the entry in
                ' Documentos with the same UltAptDoc.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                If Rw.IsNull("UltAptDoc") = False Then
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVDocumentos.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptDoc")).FirstOrDefault
                                    If Not Itm Is Nothing Then LVDocumentos.Items.Remove(Itm)
                                    Dim DocItm As ObsaRen.URLDoc = (From Doc As ObsaRen.URLDoc In Documentos Where Doc.UltAptDoc = Rw("UltAptDoc")).FirstOrDefault
                                    If Not DocItm Is Nothing Then Documentos.Remove(DocItm)
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' The LinksFichas rows are deleted only after both the list and Documentos have
                ' dropped their entries.
                BDDelete("DELETE FROM LinksFichas WHERE UltAptFic = " & CodFicha & " AND UltAptTrf = " & e.Item.Tag)
                '                                                                             C O P I A R   D E M - Documentos
                Sql = "SELECT LinksBiblio.CodDocMto, LinksBiblio.URLDocMto, LinksBiblio.NomDocMto FROM ((LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) LEFT JOIN TarefasFicha ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " &
                        "WHERE TarefasFicha.UltAptFic = " & CodFicha & " AND TarefasFicha.UltAptTrf = " & e.Item.Tag
                ' LinksBiblio rows are reached through the same Biblioteca link; only rows with a
                ' non-empty NomDocMto are copied.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                If Rw.IsNull("NomDocMto") = False AndAlso Rw("NomDocMto") <> "" Then
                                    ' The item has no Tag yet, because the code is not sent with
                                    ' the insert. The item and the URLDoc receive it only after
                                    ' BDInserir succeeds.
                                    Dim Itm As New ListViewItem With {.Text = e.Item.SubItems.Item(1).Text, .ForeColor = Color.Gray}
                                    Dim URLDoc As New ObsaRen.URLDoc
                                    ' Each value goes to three places: the parameter, the list
                                    ' item's subitems (CodDocMto, then NomDocMto), and the URLDoc
                                    ' kept in Documentos. URLDocMto is a Boolean that defaults to
                                    ' False when null.
                                    Dim BDParam(4) As Functions.Param
                                    BDParam(0).Campo = "UltAptFic" : BDParam(0).Tipo = DbType.[Double] : BDParam(0).Valor = CodFicha
                                    BDParam(1).Campo = "UltAptTrf" : BDParam(1).Tipo = DbType.[Double] : BDParam(1).Valor = e.Item.Tag : URLDoc.UltAptTrf = e.Item.Tag
                                    BDParam(2).Campo = "CodDocMto" : BDParam(2).Tipo = DbType.String : BDParam(2).Valor = If(Rw.IsNull("CodDocMto") = False, Rw("CodDocMto"), "")
                                    Itm.SubItems.Add(If(Rw.IsNull("CodDocMto") = False, Rw("CodDocMto"), "")) : URLDoc.CodDocMto = If(Rw.IsNull("CodDocMto") = False, Rw("CodDocMto"), "")
                                    BDParam(3).Campo = "URLDocMto" : BDParam(3).Tipo = DbType.[Boolean] : BDParam(3).Valor = If(Rw.IsNull("URLDocMto") = False, Rw("URLDocMto"), False)
                                    URLDoc.URLDocMto = If(Rw.IsNull("URLDocMto") = False, Rw("URLDocMto"), False)
                                    BDParam(4).Campo = "NomDocMto" : BDParam(4).Tipo = DbType.String : BDParam(4).Valor = If(Rw.IsNull("NomDocMto") = False, Rw("NomDocMto"), "")
                                    Itm.SubItems.Add(If(Rw.IsNull("NomDocMto") = False, Rw("NomDocMto"), "")) : URLDoc.NomDocMto = Rw("NomDocMto")
                                    If BDInserir("LinksFichas", BDParam) = True Then
                                        ' The code is looked up after the insert through
                                        ' CalcularCódigoLinksDocumentos on LinksFichas. The same
                                        ' value goes on the item and on the URLDoc, so later
                                        ' lookups by UltAptDoc find both.
                                        Itm.Tag = CalcularCódigoLinksDocumentos("LinksFichas")
                                        URLDoc.UltAptDoc = Itm.Tag
                                        LVDocumentos.Items.Add(Itm)
                                        Documentos.Add(URLDoc)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            ' Copy errors are reported the same way as in the forecast copy, and
                            ' the remaining rows are skipped.
                            Dim FormErro As New Erro With {.Produto = Principal.Produto}
                            FormErro.CodErro.Text = ex.Message
                            FormErro.ShowDialog()
                        End Try
                    End If
                    DtSet.Clear()
                End Using
            Else                                                             ' N Ã O   L I D A   ---------------------------------------------
                e.Item.SubItems.Item(4).Text = LoadString("F0068")           ' Por Preencher
                ' Unticking makes the task text editable again.
                TrfPreparacoes.ReadOnly = False
                ' Here the text comes from the task's own TarefasFicha columns, not from the
                ' library. The TrfPrep entry is refreshed the same way as in the ticked branch,
                ' with nulls turned into empty strings.
                Sql = "SELECT TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN, TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, " &
                      "TxtPlnManES, TxtPlnManFR, TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, " &
                      "TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN " &
                      "FROM TarefasFicha WHERE UltAptTrf = " & e.Item.Tag & " " &
                      "AND UltAptFic = " & CodFicha
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        If DtSet.Tables(0).Rows.Count <> 0 Then
                            Try
                                Dim Rw As DataRow = Nothing
                                Rw = DtSet.Tables(0).Rows(0)
                                TrfPreparacoes.Text = DscParam.TrfBiblioteca(DtSet.Tables(0).Rows(0), Idioma, False)
                                Dim RegistarIdiomaTrf As ObsaRen.TarefasPrep = (From Reg As ObsaRen.TarefasPrep In TrfPrep Where Reg.CodIntPrep = e.Item.Tag).FirstOrDefault
                                If Not RegistarIdiomaTrf Is Nothing Then
                                    RegistarIdiomaTrf.TxtPlnManBA = If(Rw.IsNull("TxtPlnManBA") = False, Rw("TxtPlnManBA"), "")
                                    RegistarIdiomaTrf.TxtPlnManBR = If(Rw.IsNull("TxtPlnManBR") = False, Rw("TxtPlnManBR"), "")
                                    RegistarIdiomaTrf.TxtPlnManCN = If(Rw.IsNull("TxtPlnManCN") = False, Rw("TxtPlnManCN"), "")
                                    RegistarIdiomaTrf.TxtPlnManCZ = If(Rw.IsNull("TxtPlnManCZ") = False, Rw("TxtPlnManCZ"), "")
                                    RegistarIdiomaTrf.TxtPlnManDE = If(Rw.IsNull("TxtPlnManDE") = False, Rw("TxtPlnManDE"), "")
                                    RegistarIdiomaTrf.TxtPlnManEN = If(Rw.IsNull("TxtPlnManEN") = False, Rw("TxtPlnManEN"), "")
                                    RegistarIdiomaTrf.TxtPlnManES = If(Rw.IsNull("TxtPlnManES") = False, Rw("TxtPlnManES"), "")
                                    RegistarIdiomaTrf.TxtPlnManFR = If(Rw.IsNull("TxtPlnManFR") = False, Rw("TxtPlnManFR"), "")
                                    RegistarIdiomaTrf.TxtPlnManHR = If(Rw.IsNull("TxtPlnManHR") = False, Rw("TxtPlnManHR"), "")
                                    RegistarIdiomaTrf.TxtPlnManHU = If(Rw.IsNull("TxtPlnManHU") = False, Rw("TxtPlnManHU"), "")
                                    RegistarIdiomaTrf.TxtPlnManIT = If(Rw.IsNull("TxtPlnManIT") = False, Rw("TxtPlnManIT"), "")
                                    RegistarIdiomaTrf.TxtPlnManNL = If(Rw.IsNull("TxtPlnManNL") = False, Rw("TxtPlnManNL"), "")
                                    RegistarIdiomaTrf.TxtPlnManNO = If(Rw.IsNull("TxtPlnManNO") = False, Rw("TxtPlnManNO"), "")
                                    RegistarIdiomaTrf.TxtPlnManPL = If(Rw.IsNull("TxtPlnManPL") = False, Rw("TxtPlnManPL"), "")
                                    RegistarIdiomaTrf.TxtPlnManPT = If(Rw.IsNull("TxtPlnMan") = False, Rw("TxtPlnMan"), "")
                                    RegistarIdiomaTrf.TxtPlnManRO = If(Rw.IsNull("TxtPlnManRO") = False, Rw("TxtPlnManRO"), "")
                                    RegistarIdiomaTrf.TxtPlnManRU = If(Rw.IsNull("TxtPlnManRU") = False, Rw("TxtPlnManRU"), "")
                                    RegistarIdiomaTrf.TxtPlnManSA = If(Rw.IsNull("TxtPlnManSA") = False, Rw("TxtPlnManSA"), "")
                                    RegistarIdiomaTrf.TxtPlnManSR = If(Rw.IsNull("TxtPlnManSR") = False, Rw("TxtPlnManSR"), "")
                                    RegistarIdiomaTrf.TxtPlnManTH = If(Rw.IsNull("TxtPlnManTH") = False, Rw("TxtPlnManTH"), "")
                                    RegistarIdiomaTrf.TxtPlnManVN = If(Rw.IsNull("TxtPlnManVN") = False, Rw("TxtPlnManVN"), "")
                                End If
                                Rw = Nothing
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    DtSet.Clear()
                End Using
                ' 1 - - - - - - - - - - - - Preencher MÃO-DE-OBRA - - - - - - - - - - - - - - - - - - - - - - '
                Sql = "SELECT PrevisaoFicha.UltAptPrv, PrevisaoFicha.CodTipReg FROM (PrevisaoFicha LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf AND PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf = " & e.Item.Tag & " " &
                      "AND PrevisaoFicha.UltAptFic = " & CodFicha
                ' Unticking does not delete the copied detail rows. It only restores the normal
                ' window colour of this task's items when its TarefasFicha.CodTipPrp is 'B'.
                ' Because the WHERE tests TarefasFicha columns, forecast rows with no matching
                ' task row are left out despite the LEFT JOIN.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                ' Both UltAptPrv and CodTipReg must be present. CodTipReg is
                                ' upper-cased here too, so the H, M and O mapping to lists matches
                                ' the ticked branch.
                                If Rw.IsNull("UltAptPrv") = False AndAlso Rw.IsNull("CodTipReg") = False Then
                                    If Rw("CodTipReg").ToString.ToUpper = "H" Then
                                        Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVMaoObra.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                        ' An item already in the window colour is simply set
                                        ' again, and a missing item is skipped.
                                        If Not Itm Is Nothing Then Itm.ForeColor = SystemColors.WindowText
                                    ElseIf Rw("CodTipReg").ToString.ToUpper = "M" Then
                                        Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVArtigos.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                        If Not Itm Is Nothing Then Itm.ForeColor = SystemColors.WindowText
                                    ElseIf Rw("CodTipReg").ToString.ToUpper = "O" Then
                                        Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVOutros.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                        If Not Itm Is Nothing Then Itm.ForeColor = SystemColors.WindowText
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' 2 - - - - - - - - - - - - Preencher Ferramentas - - - - - - - - - - - - - - - - - - - - - - '
                Sql = "SELECT FerrFicha.UltAptPrv FROM (FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf AND FerrFicha.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf = " & e.Item.Tag & " " &
                      "AND TarefasFicha.UltAptFic = " & CodFicha
                ' Tool items are found by Tag = UltAptPrv, the code given to them when they were
                ' copied in the ticked branch.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                If Rw.IsNull("UltAptPrv") = False Then
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVFerramentas.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptPrv")).FirstOrDefault
                                    If Not Itm Is Nothing Then Itm.ForeColor = SystemColors.WindowText
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
                ' 3 - - - - - - - - - - - - Preencher Documentos - - - - - - - - - - - - - - - - - - - - - - - -
                Sql = "SELECT LinksFichas.UltAptDoc FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND LinksFichas.UltAptFic = TarefasFicha.UltAptFic) WHERE TarefasFicha.CodTipPrp = 'B' AND TarefasFicha.UltAptTrf = " & e.Item.Tag & " " &
                      "AND TarefasFicha.UltAptFic = " & CodFicha
                ' Document items are found by Tag = UltAptDoc, the code read back after the insert
                ' in the ticked branch. Only the list colour changes; Documentos is not touched.
                Using DtSet As DataSet = BDSelect(Sql)
                    If DtSet.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In DtSet.Tables(0).Rows
                                If Rw.IsNull("UltAptDoc") = False Then
                                    Dim Itm As ListViewItem = (From Itm1 As ListViewItem In LVDocumentos.Items.Cast(Of ListViewItem)() Where Itm1.Tag = Rw("UltAptDoc")).FirstOrDefault
                                    If Not Itm Is Nothing Then Itm.ForeColor = SystemColors.WindowText
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DtSet.Clear()
                End Using
            End If
            ' When the toggled task is the one held in Biblioteca.CodIntBiblioteca, LigBiblioteca
            ' takes the new checked state, whether the item was ticked or unticked.
            If e.Item.Tag = Biblioteca.CodIntBiblioteca Then Biblioteca.LigBiblioteca = e.Item.Checked
            ' VerificarResPrep runs last, so it sees the lists, status texts and flag as either
            ' branch left them.
            VerificarResPrep()
        End If
    End Sub

End Class
