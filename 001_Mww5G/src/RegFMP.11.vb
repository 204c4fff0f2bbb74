' Loads two list views of this form from the database for the sheet identified by CodFicha.
' CarregarPontosLeitura lists reading points with their unit and reference range, and gives each
' one an icon by checking its stored reading against alarm and limit values. CarregarPreparacoes
' lists the sheet's active preparation tasks and builds one log record per task, adding it to
' LogPrepOrigem or LogPrepDestino depending on Origem. Only the Origem pass fills LVPreparacoes
' and TrfPrep. Both methods stop list painting and remove the sorter while loading, then sort
' once, resume painting and select the first item.
Imports WindowsControl

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the list and removes the sorter before loading, so the items are sorted only once, by
    ''' CSPontosLeitura, after they have all been added.
    ''' </summary>
    Public Sub CarregarPontosLeitura()
        Dim Cmd As String = String.Empty
        Dim LstItensLV As New List(Of ListViewItem)
        Me.LVPontosLeitura.Items.Clear()
        Me.LVPontosLeitura.ListViewItemSorter = Nothing
        Me.LVPontosLeitura.BeginUpdate()
        ' The LEFT JOINs return every point of the sheet, including points with no parameter row
        ' or no per-object values; the joined columns then come back null, and the code below
        ' handles that case. CodFicha is concatenated straight into the SQL text.
        Cmd = "SELECT PontosFicha.CodPonto_, ParamLeitura.DscPonto_, ParamLeitura.UndPonto_, PontosObj.RefMinPto, PontosObj.RefMaxPto, PontosObj.RefAlm01_, PontosObj.RefAlm02_, PontosObj.VlrLeitur " +
              "FROM ((PontosFicha LEFT JOIN ParamLeitura ON PontosFicha.CodPonto_ = ParamLeitura.CodPonto_) " +
              "LEFT JOIN PontosObj ON PontosFicha.CodObjeto = PontosObj.CodObjeto AND PontosFicha.CodPonto_ = PontosObj.CodPonto_) " +
              "WHERE PontosFicha.UltAptFic = " & CodFicha & " ORDER BY PontosFicha.CodPonto_"
        ' If the DataSet has no tables, nothing is added, but the sorter, EndUpdate and selection
        ' steps after the Using block still run, so the list never stays suspended.
        Using ds As DataSet = Funções.BDSelect(Cmd)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' Rows with a null or empty point code are skipped and get no item.
                        If Not dr.IsNull("CodPonto_") AndAlso dr("CodPonto_") <> "" Then
                            ' Tag keeps the raw code. The text becomes "code - description" when a
                            ' description exists, e.g. code T1 with description Temp gives "T1 -
                            ' Temp".
                            Dim LvItem As New ListViewItem() With {.Tag = dr("CodPonto_"), .Text = CStr(dr("CodPonto_"))}
                            LvItem.Text &= If(Not dr.IsNull("DscPonto_") AndAlso dr("DscPonto_") <> "", " - " & dr("DscPonto_"), "")
                            LvItem.SubItems.Add(If(Not dr.IsNull("UndPonto_"), dr("UndPonto_"), ""))
                            ' A null minimum or maximum is shown as 0 formatted with three
                            ' decimals, e.g. 0.000; 1234.5 becomes 1,234.500, with separators that
                            ' follow the current culture.
                            LvItem.SubItems.Add(CDbl(If(Not dr.IsNull("RefMinPto"), dr("RefMinPto"), 0)).ToString("#,##0.000"))
                            LvItem.SubItems.Add(CDbl(If(Not dr.IsNull("RefMaxPto"), dr("RefMaxPto"), 0)).ToString("#,##0.000"))
                            ' An icon is worked out only when the reading and all four limits are
                            ' present; if any one is null, the item gets image 5.
                            If Not dr.IsNull("VlrLeitur") AndAlso Not dr.IsNull("RefMinPto") AndAlso Not dr.IsNull("RefAlm01_") AndAlso
                               Not dr.IsNull("RefMaxPto") AndAlso Not dr.IsNull("RefAlm02_") Then
                                ' With min 0, alarm1 10, alarm2 20 and max 30: a reading of 15
                                ' lies inside the alarm band and gets image 2. A reading of 5 or
                                ' 25 lies between a limit and the band and gets image 3. Readings
                                ' of -1 or 35 fall outside the limits and get image 4.
                                If CDbl(dr("VlrLeitur")) >= CDbl(dr("RefAlm01_")) And CDbl(dr("VlrLeitur")) <= CDbl(dr("RefAlm02_")) Then
                                    LvItem.ImageIndex = 2
                                ElseIf CDbl(dr("VlrLeitur")) >= CDbl(dr("RefMinPto")) And CDbl(dr("VlrLeitur")) < CDbl(dr("RefAlm01_")) Then
                                    LvItem.ImageIndex = 3
                                ElseIf CDbl(dr("VlrLeitur")) > CDbl(dr("RefAlm02_")) And CDbl(dr("VlrLeitur")) <= CDbl(dr("RefMaxPto")) Then
                                    LvItem.ImageIndex = 3
                                Else
                                    LvItem.ImageIndex = 4
                                End If
                            Else
                                LvItem.ImageIndex = 5
                            End If
                            LstItensLV.Add(LvItem)
                        End If
                    Next
                    ' Items are added in one call only after every row has been processed. If an
                    ' exception occurs, the items built so far are dropped and the list stays
                    ' empty.
                    Me.LVPontosLeitura.Items.AddRange(LstItensLV.ToArray)
                Catch Exc As Exception
                    ' Any error while reading the rows is shown to the user in a modal error
                    ' dialog instead of being passed up to the caller.
                    Dim ErroForm As New ObsaRen.Erro() With {.Produto = Mww5G.Principal.Produto}
                    ErroForm.CodErro.Text = Exc.Message
                    ErroForm.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using
        LstItensLV.Clear()
        With Me.LVPontosLeitura
            ' The sorter is attached again and applied before EndUpdate, so the list is redrawn
            ' once, already in sorted order.
            .ListViewItemSorter = CSPontosLeitura
            .Sort()
            .EndUpdate()
            ' The first item is selected after sorting, so the selection lands on the first row in
            ' sorted order.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(Me.LVPontosLeitura)
    End Sub

    ''' <summary>
    ''' With Origem True, resets LVPreparacoes, TrfPrep and the TrfPreparacoes text box, then fills
    ''' them. With Origem False, it only builds log records into LogPrepDestino. Neither log list is
    ''' cleared here, so repeated calls append to it.
    ''' </summary>
    Public Sub CarregarPreparacoes(ByVal Origem As Boolean)
        Dim Cmd As String = String.Empty
        Dim LstItensLV As New List(Of ListViewItem)
        ' Display number shown in the first column. It starts at 1 and goes up by one for each
        ' accepted row, shown as "001", "002", and so on. The NroPlnMan column itself only sets
        ' the query order.
        Dim NroPlnMan As Integer = 1
        Dim DscTipPrd As String = String.Empty
        If Origem = True Then
            Me.LVPreparacoes.Items.Clear()
            Me.LVPreparacoes.ListViewItemSorter = Nothing
            Me.LVPreparacoes.BeginUpdate()
            TrfPrep.Clear()
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
        End If
        'Obter lista de Tarefas de Preparação Possiveis
        If Propriedades.MotorBD = "JET" Then
            ' Cmd first holds the active-task filter in the syntax of the database engine. If
            ' MotorBD is neither JET nor SQL, Cmd stays empty and no active filter is applied. The
            ' next assignment reads this fragment before it overwrites Cmd with the full query.
            Cmd = "AND TarefasFicha.FlgActivo = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Cmd = "AND TarefasFicha.FlgActivo = 1 "
        End If
        Cmd = "SELECT TarefasFicha.UltAptTrf, TarefasFicha.NroPlnMan, TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.CodPlnPrp, " &
              DscParam.DscBiblioteca(Idioma) & ", Biblioteca.CodTipPrd, TarefasFicha.DscPlnPrp, " & DscParam.DscTipPreparacao(Idioma) & ", TarefasFicha.FlgPlnMan, " &
              "TarefasFicha.TxtPlnMan, TarefasFicha.TxtPlnManBA, TarefasFicha.TxtPlnManBR, TarefasFicha.TxtPlnManCN, TarefasFicha.TxtPlnManCZ, TarefasFicha.TxtPlnManDE, " &
              "TarefasFicha.TxtPlnManEN, TarefasFicha.TxtPlnManES, TarefasFicha.TxtPlnManFR, TarefasFicha.TxtPlnManHR, TarefasFicha.TxtPlnManHU, TarefasFicha.TxtPlnManIT, " &
              "TarefasFicha.TxtPlnManNL, TarefasFicha.TxtPlnManNO, TarefasFicha.TxtPlnManPL, TarefasFicha.TxtPlnManRO, TarefasFicha.TxtPlnManRU, TarefasFicha.TxtPlnManSA, " &
              "TarefasFicha.TxtPlnManSR, TarefasFicha.TxtPlnManTH, TarefasFicha.TxtPlnManVN, TarefasFicha.TdmPlnPrp " &
              "FROM ((TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " &
              "LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) WHERE TarefasFicha.UltAptFic = " & CodFicha & " " & Cmd &
              "ORDER BY TarefasFicha.NroPlnMan, TarefasFicha.UltAptTrf"
        Using ds As DataSet = Funções.BDSelect(Cmd)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' A row is used only when both the task id and the plan number are
                        ' present.
                        If Not dr.IsNull("UltAptTrf") And Not dr.IsNull("NroPlnMan") Then
                            Dim lvItem As New ListViewItem() With
                                {
                                    .Tag = dr("UltAptTrf")
                                }
                            ' Log record for this task, tied to the current sheet and marked
                            ' active. It is filled in step by step below.
                            Dim TrfPrepOrg As New ObsaRen.LogTarefasFicha() With
                                {
                                    .UltAptTrf = CDbl(dr("UltAptTrf")),
                                    .UltAptFic = CodFicha,
                                    .FlgActivo = True
                                }
                            lvItem.Text = NroPlnMan.ToString("000")
                            ' Type "B" (case-insensitive) takes its code and description from the
                            ' library join. Type "P" uses the task's own plan code and
                            ' description. Any other type adds two empty subitems so the later
                            ' columns stay lined up.
                            If Not dr.IsNull("CodTipPrp") AndAlso dr("CodTipPrp").ToString.ToUpper = "B" Then
                                TrfPrepOrg.CodTipPrp = "B"
                                If Not dr.IsNull("CodPlnMan") Then
                                    lvItem.SubItems.Add(dr("CodPlnMan"))
                                    ' When this row's library code matches the current library,
                                    ' its task id is stored as that library's internal code.
                                    If Biblioteca.CodBiblioteca = dr("CodPlnMan") Then
                                        Biblioteca.CodIntBiblioteca = CInt(dr("UltAptTrf"))
                                    End If
                                Else
                                    lvItem.SubItems.Add("")
                                End If
                                TrfPrepOrg.CodPlnMan = If(Not dr.IsNull("CodPlnMan"), dr("CodPlnMan"), "")
                                lvItem.SubItems.Add(DscParam.DscBiblioteca(dr, Idioma, False))
                            ElseIf Not dr.IsNull("CodTipPrp") AndAlso dr("CodTipPrp").ToString.ToUpper = "P" Then
                                TrfPrepOrg.CodTipPrp = "P"
                                lvItem.SubItems.Add(If(Not dr.IsNull("CodPlnPrp"), dr("CodPlnPrp"), ""))
                                TrfPrepOrg.CodPlnPrp = If(Not dr.IsNull("CodPlnPrp"), dr("CodPlnPrp"), "")
                                lvItem.SubItems.Add(If(Not dr.IsNull("DscPlnPrp"), dr("DscPlnPrp"), ""))
                                TrfPrepOrg.DscPlnPrp = If(Not dr.IsNull("DscPlnPrp"), dr("DscPlnPrp"), "")
                            Else
                                lvItem.SubItems.Add("")
                                lvItem.SubItems.Add("")
                            End If
                            ' Reset for each row, so a row without a product type does not reuse
                            ' the previous row's text. The code and its description are joined
                            ' with no separator.
                            DscTipPrd = ""
                            If Not dr.IsNull("CodTipPrd") AndAlso dr("CodTipPrd") <> "" Then
                                DscTipPrd = dr("CodTipPrd") & DscParam.DscTipPreparacao(dr, Idioma, True)
                            End If
                            lvItem.SubItems.Add(DscTipPrd)
                            ' A null FlgPlnMan counts as False: the item is unchecked and shows
                            ' the resource text F0068; True shows F0067.
                            lvItem.Checked = Not dr.IsNull("FlgPlnMan") AndAlso CBool(dr("FlgPlnMan"))
                            lvItem.SubItems.Add(Funções.LoadString(If(CBool(If(Not dr.IsNull("FlgPlnMan"), dr("FlgPlnMan"), 0)), "F0067", "F0068")))
                            LstItensLV.Add(lvItem)
                            TrfPrepOrg.FlgPlnMan = If(Not dr.IsNull("FlgPlnMan"), dr("FlgPlnMan"), False)
                            If Origem Then
                                ' Built only on the Origem pass. The untagged TxtPlnMan column
                                ' fills TxtPlnManPT here, while the log record below stores it in
                                ' TxtPlnMan.
                                Dim TrfPrp As New ObsaRen.TarefasPrep() With {
                                    .CodIntPrep = CInt(dr("UltAptTrf")),
                                    .TxtPlnManBA = If(Not dr.IsNull("TxtPlnManBA"), dr("TxtPlnManBA"), ""),
                                    .TxtPlnManBR = If(Not dr.IsNull("TxtPlnManBR"), dr("TxtPlnManBR"), ""),
                                    .TxtPlnManCN = If(Not dr.IsNull("TxtPlnManCN"), dr("TxtPlnManCN"), ""),
                                    .TxtPlnManCZ = If(Not dr.IsNull("TxtPlnManCZ"), dr("TxtPlnManCZ"), ""),
                                    .TxtPlnManDE = If(Not dr.IsNull("TxtPlnManDE"), dr("TxtPlnManDE"), ""),
                                    .TxtPlnManEN = If(Not dr.IsNull("TxtPlnManEN"), dr("TxtPlnManEN"), ""),
                                    .TxtPlnManES = If(Not dr.IsNull("TxtPlnManES"), dr("TxtPlnManES"), ""),
                                    .TxtPlnManFR = If(Not dr.IsNull("TxtPlnManFR"), dr("TxtPlnManFR"), ""),
                                    .TxtPlnManHR = If(Not dr.IsNull("TxtPlnManHR"), dr("TxtPlnManHR"), ""),
                                    .TxtPlnManHU = If(Not dr.IsNull("TxtPlnManHU"), dr("TxtPlnManHU"), ""),
                                    .TxtPlnManIT = If(Not dr.IsNull("TxtPlnManIT"), dr("TxtPlnManIT"), ""),
                                    .TxtPlnManNL = If(Not dr.IsNull("TxtPlnManNL"), dr("TxtPlnManNL"), ""),
                                    .TxtPlnManNO = If(Not dr.IsNull("TxtPlnManNO"), dr("TxtPlnManNO"), ""),
                                    .TxtPlnManPL = If(Not dr.IsNull("TxtPlnManPL"), dr("TxtPlnManPL"), ""),
                                    .TxtPlnManPT = If(Not dr.IsNull("TxtPlnMan"), dr("TxtPlnMan"), ""),
                                    .TxtPlnManRO = If(Not dr.IsNull("TxtPlnManRO"), dr("TxtPlnManRO"), ""),
                                    .TxtPlnManRU = If(Not dr.IsNull("TxtPlnManRU"), dr("TxtPlnManRU"), ""),
                                    .TxtPlnManSA = If(Not dr.IsNull("TxtPlnManSA"), dr("TxtPlnManSA"), ""),
                                    .TxtPlnManSR = If(Not dr.IsNull("TxtPlnManSR"), dr("TxtPlnManSR"), ""),
                                    .TxtPlnManTH = If(Not dr.IsNull("TxtPlnManTH"), dr("TxtPlnManTH"), ""),
                                    .TxtPlnManVN = If(Not dr.IsNull("TxtPlnManVN"), dr("TxtPlnManVN"), "")
                                }
                                TrfPrep.Add(TrfPrp)
                            End If
                            TrfPrepOrg.TxtPlnMan = If(Not dr.IsNull("TxtPlnMan"), dr("TxtPlnMan"), "")
                            TrfPrepOrg.TxtPlnManBA = If(Not dr.IsNull("TxtPlnManBA"), dr("TxtPlnManBA"), "")
                            TrfPrepOrg.TxtPlnManBR = If(Not dr.IsNull("TxtPlnManBR"), dr("TxtPlnManBR"), "")
                            TrfPrepOrg.TxtPlnManCN = If(Not dr.IsNull("TxtPlnManCN"), dr("TxtPlnManCN"), "")
                            TrfPrepOrg.TxtPlnManCZ = If(Not dr.IsNull("TxtPlnManCZ"), dr("TxtPlnManCZ"), "")
                            TrfPrepOrg.TxtPlnManDE = If(Not dr.IsNull("TxtPlnManDE"), dr("TxtPlnManDE"), "")
                            TrfPrepOrg.TxtPlnManEN = If(Not dr.IsNull("TxtPlnManEN"), dr("TxtPlnManEN"), "")
                            TrfPrepOrg.TxtPlnManES = If(Not dr.IsNull("TxtPlnManES"), dr("TxtPlnManES"), "")
                            TrfPrepOrg.TxtPlnManFR = If(Not dr.IsNull("TxtPlnManFR"), dr("TxtPlnManFR"), "")
                            TrfPrepOrg.TxtPlnManHR = If(Not dr.IsNull("TxtPlnManHR"), dr("TxtPlnManHR"), "")
                            TrfPrepOrg.TxtPlnManHU = If(Not dr.IsNull("TxtPlnManHU"), dr("TxtPlnManHU"), "")
                            TrfPrepOrg.TxtPlnManIT = If(Not dr.IsNull("TxtPlnManIT"), dr("TxtPlnManIT"), "")
                            TrfPrepOrg.TxtPlnManNL = If(Not dr.IsNull("TxtPlnManNL"), dr("TxtPlnManNL"), "")
                            TrfPrepOrg.TxtPlnManNO = If(Not dr.IsNull("TxtPlnManNO"), dr("TxtPlnManNO"), "")
                            TrfPrepOrg.TxtPlnManPL = If(Not dr.IsNull("TxtPlnManPL"), dr("TxtPlnManPL"), "")
                            TrfPrepOrg.TxtPlnManRO = If(Not dr.IsNull("TxtPlnManRO"), dr("TxtPlnManRO"), "")
                            TrfPrepOrg.TxtPlnManRU = If(Not dr.IsNull("TxtPlnManRU"), dr("TxtPlnManRU"), "")
                            TrfPrepOrg.TxtPlnManSA = If(Not dr.IsNull("TxtPlnManSA"), dr("TxtPlnManSA"), "")
                            TrfPrepOrg.TxtPlnManSR = If(Not dr.IsNull("TxtPlnManSR"), dr("TxtPlnManSR"), "")
                            TrfPrepOrg.TxtPlnManTH = If(Not dr.IsNull("TxtPlnManTH"), dr("TxtPlnManTH"), "")
                            TrfPrepOrg.TxtPlnManVN = If(Not dr.IsNull("TxtPlnManVN"), dr("TxtPlnManVN"), "")
                            ' Incremented only for accepted rows, so the displayed numbers have no
                            ' gaps even when rows are skipped.
                            NroPlnMan += 1
                            ' A null TdmPlnPrp is stored as 0.
                            TrfPrepOrg.TdmPlnPrp = CDbl(If(Not dr.IsNull("TdmPlnPrp"), dr("TdmPlnPrp"), 0))
                            If Origem Then
                                Me.LogPrepOrigem.Add(TrfPrepOrg)
                            Else
                                Me.LogPrepDestino.Add(TrfPrepOrg)
                            End If
                        End If
                    Next
                    ' On the destination pass the list items are built but never shown; only the
                    ' log records are kept.
                    If Origem Then Me.LVPreparacoes.Items.AddRange(LstItensLV.ToArray)
                Catch Exc As Exception
                    Dim ErroForm As New ObsaRen.Erro() With {.Produto = Mww5G.Principal.Produto}
                    ErroForm.CodErro.Text = Exc.Message
                    ErroForm.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using
        LstItensLV.Clear()
        If Origem Then
            ' VerificarResPrep runs after the list has been filled and before the first item is
            ' selected.
            VerificarResPrep()
            With Me.LVPreparacoes
                If .Items.Count <> 0 Then
                    ' The CBTarefas control is shown only when at least one task was loaded.
                    Me.CBTarefas.Visible = True
                    ' The first item is selected before the sort, so the selection is the task
                    ' with the lowest NroPlnMan, which may not be first once CSPreparacoes has
                    ' sorted the list.
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                Else
                    Me.CBTarefas.Visible = False
                End If
                .ListViewItemSorter = Me.CSPreparacoes
                .Sort()
                ' EndUpdate runs only on the Origem pass, matching BeginUpdate, which is also
                ' called only when Origem is True.
                .EndUpdate()
                Funções.RedimListView(Me.LVPreparacoes)
            End With
        End If
    End Sub

End Class
