' Loads the recorded entries and the responsible staff of the order whose code is held in
' CodOT.Tag, filling the form's lists, totals and combo box. CarregarOTRegistos reads the Cadap
' rows in a single query and routes each row by its CodTipReg code into labour, materials or other
' entries. It collects the items in memory and sums values per group, then fills the three
' ListViews and the total labels before calling CalcularCustos. CarregarOTResponsaveis fills
' CBResponsavel and ListaResp in the same order after one blank combo entry, so a combo index is
' always the ListaResp index plus one.
Imports ObsaRen
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Registos da OT"

    ''' <summary>
    ''' Clears and rebuilds the three registry lists from scratch, so calling it again after data
    ''' changes gives a fresh view rather than appending to the old one.
    ''' </summary>
    Public Sub CarregarOTRegistos()
        Dim BDComando As String = String.Empty
        Dim I As ListViewItem
        Dim LstMaoObra As New List(Of ListViewItem), LstMateriais As New List(Of ListViewItem), LstOutros As New List(Of ListViewItem)
        Dim DetVMaoObra As Double = 0.0, DetVMateriais As Double = 0.0, DetVOutros As Double = 0.0
        Dim DetMobHHR As Double = 0.0
        Dim QtdPendem As Double = 0.0
        Dim DetFlgArmz As Boolean = False
        Dim StrCodDoc As String = String.Empty, StrTipRegis As String = String.Empty

        LVRMaoObra.Items.Clear()
        ' The sorter is removed before loading so that adding items does not trigger sorting; it
        ' is put back and Sort is called once the items are added below, and BeginUpdate here
        ' pairs with EndUpdate there.
        LVRMaoObra.ListViewItemSorter = Nothing
        LVRMaoObra.BeginUpdate()

        LVRMateriais.Items.Clear()
        LVRMateriais.ListViewItemSorter = Nothing
        LVRMateriais.BeginUpdate()

        LVROutros.Items.Clear()
        LVROutros.ListViewItemSorter = Nothing
        LVROutros.BeginUpdate()

        ' The left join keeps registry rows that have no matching article, whose article columns
        ' then come back null; rows are ordered by date, and the code is passed through FixString
        ' before it is placed inside the quotes.
        BDComando = "SELECT Cadap.UltAptReg, Cadap.CodTipReg, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.DatAptReg, Cadap.CodFunCnr, Cadap.CodFactor, Cadap.TotMaobra, Cadap.CodArtigo," & DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.CodConta_, Cadap.FlgArmaze FROM (Cadap LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) WHERE Cadap.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' ORDER BY Cadap.DatAptReg"
        Using DSArtigos As DataSet = Funções.BDSelect(BDComando)
            If DSArtigos.Tables.Count <> 0 Then
                Try
                    For Each DRArtigos As DataRow In DSArtigos.Tables(0).Rows
                        ' The item's Tag carries UltAptReg so a selected item can be traced back
                        ' to its registry row.
                        I = New ListViewItem With {.Tag = DRArtigos.Item("UltAptReg")}
                        ' The item text is CodDocCst when present; otherwise it is CodTipMov and
                        ' CodRefere joined by a hyphen, e.g. "E" and "12" give "E-12", while a
                        ' null CodTipMov and "12" give just "12".
                        StrCodDoc = If(DRArtigos.IsNull("CodDocCst") = False AndAlso DRArtigos.Item("CodDocCst") <> "", DRArtigos.Item("CodDocCst"), "")
                        If StrCodDoc = "" Then
                            StrCodDoc = If(DRArtigos.IsNull("CodTipMov") = False, DRArtigos.Item("CodTipMov"), "")
                            If DRArtigos.IsNull("CodRefere") = False AndAlso DRArtigos.Item("CodRefere") <> "" Then StrCodDoc &= If(StrCodDoc <> "", "-", "") & DRArtigos.Item("CodRefere")
                        End If
                        I.Text = StrCodDoc
                        ' The type code is upper-cased so lower-case codes match too; a row with a
                        ' null or unknown type falls through the Select and its item is discarded.
                        StrTipRegis = If(DRArtigos.IsNull("CodTipReg") = False, DRArtigos.Item("CodTipReg").ToString.ToUpper, "")
                        Select Case StrTipRegis
                            Case "H"            'Mão de Obra
                                I.SubItems.Add(If(DRArtigos.IsNull("CodFunCnr") = False, DRArtigos.Item("CodFunCnr"), ""))
                                I.SubItems.Add(If(DRArtigos.IsNull("DatAptReg"), "", CDate(DRArtigos.Item("DatAptReg")).ToString(Propriedades.DateFormat)))
                                ' The hours total treats a null TotMaobra as zero, the same as the
                                ' value shown in the column.
                                DetMobHHR += If(DRArtigos.IsNull("TotMaobra") = False, CDbl(DRArtigos.Item("TotMaobra")), 0)        'Valor de horas
                                I.SubItems.Add(CDbl(If(DRArtigos.IsNull("TotMaobra") = False, DRArtigos.Item("TotMaobra"), 0)).ToDecimal) 'Horas
                                ' The factor is shown as a whole number with at least one digit,
                                ' so zero shows as "0".
                                I.SubItems.Add(CDbl(If(DRArtigos.IsNull("CodFactor") = False, DRArtigos.Item("CodFactor"), 0)).ToString("##0"))
                                ' The local-currency value is used only when MoedaLocal is set and
                                ' differs from MoedaGlobal; each of the three branches applies the
                                ' same test, so every total and its column use the same currency.
                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    DetVMaoObra += If(DRArtigos.IsNull("ValAptRegLoc") = False, CDbl(DRArtigos.Item("ValAptRegLoc")), 0)
                                    I.SubItems.Add(CDbl(If(DRArtigos.IsNull("ValAptRegLoc") = False, DRArtigos.Item("ValAptRegLoc"), 0)).ToDecimal)
                                Else
                                    DetVMaoObra += If(DRArtigos.IsNull("ValAptReg") = False, CDbl(DRArtigos.Item("ValAptReg")), 0)
                                    I.SubItems.Add(CDbl(If(DRArtigos.IsNull("ValAptReg") = False, DRArtigos.Item("ValAptReg"), 0)).ToDecimal)
                                End If
                                I.SubItems.Add(If(DRArtigos.IsNull("CodConta_") = False, DRArtigos.Item("CodConta_"), ""))
                                I.ImageIndex = 3
                                LstMaoObra.Add(I)
                            Case "M"            'Materiais
                                I.SubItems.Add(If(DRArtigos.IsNull("CodArtigo") = False, DRArtigos.Item("CodArtigo"), ""))
                                I.SubItems.Add(DscParam.DscMestreArtigos(DRArtigos, Idioma, False))
                                I.SubItems.Add(If(DRArtigos.IsNull("UndArtigo") = False, DRArtigos.Item("UndArtigo"), ""))
                                I.SubItems.Add(If(DRArtigos.IsNull("DatAptReg"), "", CDate(DRArtigos.Item("DatAptReg")).ToString(Propriedades.DateFormat)))
                                ' Pending quantity is issued minus returned, floored at zero, e.g.
                                ' 5 issued and 7 returned gives -2, which becomes 0; null
                                ' quantities count as zero.
                                QtdPendem = CDbl(If(DRArtigos.IsNull("QtdArtigo") = False, DRArtigos.Item("QtdArtigo"), 0) - If(DRArtigos.IsNull("QtdArtDev") = False, DRArtigos.Item("QtdArtDev"), 0))
                                If QtdPendem < 0 Then QtdPendem = 0
                                I.SubItems.Add(QtdPendem.ToDecimal)
                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    DetVMateriais += If(DRArtigos.IsNull("ValAptRegLoc") = False, CDbl(DRArtigos.Item("ValAptRegLoc")), 0)
                                    I.SubItems.Add(CDbl(If(DRArtigos.IsNull("ValAptRegLoc") = False, DRArtigos.Item("ValAptRegLoc"), 0)).ToDecimal)
                                Else
                                    DetVMateriais += If(DRArtigos.IsNull("ValAptReg") = False, CDbl(DRArtigos.Item("ValAptReg")), 0)
                                    I.SubItems.Add(CDbl(If(DRArtigos.IsNull("ValAptReg") = False, DRArtigos.Item("ValAptReg"), 0)).ToDecimal)
                                End If
                                I.SubItems.Add(If(DRArtigos.IsNull("CodConta_") = False, DRArtigos.Item("CodConta_"), ""))
                                ' A null FlgArmaze counts as not stored, giving normal text colour
                                ' and image 1.
                                DetFlgArmz = If(DRArtigos.IsNull("FlgArmaze") = False, DRArtigos.Item("FlgArmaze"), False)
                                'Set the color of the text if it is already stock
                                I.ForeColor = If(DetFlgArmz = True, Drawing.Color.Gray, Drawing.SystemColors.ControlText)
                                I.ImageIndex = If(DetFlgArmz = True, 2, 1)
                                ' An item is left out of the list only when it is flagged as
                                ' stored and nothing is pending; its value has already been added
                                ' to DetVMateriais, so the materials total still includes rows
                                ' that are not displayed.
                                If Not DetFlgArmz Or Not QtdPendem = 0 Then
                                    LstMateriais.Add(I)
                                End If
                            Case "O"       'Outros
                                ' StrCodDoc is reused here for the description column, CodAptReg
                                ' and DscAptReg joined by " - "; the item text was already set
                                ' from it above, so this does not change it.
                                StrCodDoc = If(DRArtigos.IsNull("CodAptReg") = False, DRArtigos.Item("CodAptReg"), "")
                                If DRArtigos.IsNull("DscAptReg") = False Then StrCodDoc &= If(StrCodDoc <> "", " - ", "") & DRArtigos.Item("DscAptReg")
                                I.SubItems.Add(StrCodDoc)
                                I.SubItems.Add(If(DRArtigos.IsNull("DatAptReg"), "", CDate(DRArtigos.Item("DatAptReg")).ToString(Propriedades.DateFormat)))
                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    DetVOutros += If(DRArtigos.IsNull("ValAptRegLoc") = False, CDbl(DRArtigos.Item("ValAptRegLoc")), 0)
                                    I.SubItems.Add(CDbl(If(DRArtigos.IsNull("ValAptRegLoc") = False, DRArtigos.Item("ValAptRegLoc"), 0)).ToDecimal)
                                Else
                                    DetVOutros += If(DRArtigos.IsNull("ValAptReg") = False, CDbl(DRArtigos.Item("ValAptReg")), 0)
                                    I.SubItems.Add(CDbl(If(DRArtigos.IsNull("ValAptReg") = False, DRArtigos.Item("ValAptReg"), 0)).ToDecimal)
                                End If
                                I.SubItems.Add(If(DRArtigos.IsNull("CodConta_") = False, DRArtigos.Item("CodConta_"), ""))
                                I.ImageIndex = 4
                                LstOutros.Add(I)
                        End Select
                    Next DRArtigos
                Catch ex As Exception
                    ' Any error while building items is shown in the Erro dialog; items created
                    ' before the error stay in the lists and are still displayed, and the totals
                    ' cover only the rows processed up to that point.
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' The dataset's tables are emptied before the Using block disposes it.
            DSArtigos.Clear()
        End Using

        With LVRMaoObra
            ' All items are added in one call, then the sorter is restored and applied once, and
            ' the first item is selected and scrolled into view when the list is not empty.
            .Items.AddRange(LstMaoObra.ToArray)
            .ListViewItemSorter = CSRMaoObra
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        ' Column sizing runs after EndUpdate, so it measures the final contents.
        Funções.RedimListView(LVRMaoObra)

        With LVRMateriais
            .Items.AddRange(LstMateriais.ToArray)
            .ListViewItemSorter = CSRMateriais
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVRMateriais)

        With LVROutros
            .Items.AddRange(LstOutros.ToArray)
            .ListViewItemSorter = CSROutros
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVROutros)

        ' The totals are written to the labels only after every row is processed.
        MobHHR.Text = DetMobHHR.ToDecimal
        CustoRMaoObra.Text = DetVMaoObra.ToDecimal
        CustoRMateriais.Text = DetVMateriais.ToDecimal
        CustoROutros.Text = DetVOutros.ToDecimal

        ' CalcularCustos runs only after all lists and total labels are filled, and the cursor is
        ' reset to Default, which this method never changes itself.
        Call CalcularCustos()
        Cursor = Cursors.Default

    End Sub

#End Region

#Region "Responsáveis da OT"

    ''' <summary>
    ''' Rebuilds CBResponsavel and ListaResp for the order Codigo and then preselects the
    ''' responsible person of LogOTOrigem.
    ''' </summary>
    Public Sub CarregarOTResponsaveis(ByVal Codigo As String)
        Dim BDComando As String = String.Empty
        Dim OTR As OTResp

        CBResponsavel.Items.Clear()
        ' The blank first entry offsets every combo index by one relative to ListaResp and lets
        ' index 0 stand for no selection.
        CBResponsavel.Items.Add("")
        ' DropDown style lets the user type into the combo as well as pick an entry.
        CBResponsavel.DropDownStyle = ComboBoxStyle.DropDown
        ListaResp.Clear()

        BDComando = "SELECT CalibraFunc.CodFunCnr, Funcionario.NomFunCnr, Funcionario.CodEspCld, Especialidade.DscEspCld FROM ((CalibraFunc LEFT JOIN Funcionario ON CalibraFunc.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Especialidade ON Funcionario.CodEspCld = Especialidade.CodEspCld) WHERE CalibraFunc.CodOrdClb = '" & Funções.FixString(Codigo) & "' ORDER BY CalibraFunc.CodFunCnr"
        Using DSResp As DataSet = Funções.BDSelect(BDComando)
            If DSResp.Tables.Count <> 0 Then
                Try
                    For Each DRResp As DataRow In DSResp.Tables(0).Rows
                        ' The display text is the staff code, followed by " - " and the name only
                        ' when the name is present, e.g. "F01 - Ana"; CodFunCnr is read with no
                        ' null check.
                        OTR = New OTResp With {.CodFuncionario = DRResp.Item("CodFunCnr"), .TxtFuncionario = DRResp.Item("CodFunCnr") & If(DRResp.IsNull("NomFunCnr") = False AndAlso DRResp.Item("NomFunCnr") <> "", " - " & DRResp.Item("NomFunCnr"), ""), .CodEspecialidade = If(DRResp.IsNull("CodEspCld") = False, DRResp.Item("CodEspCld"), "")}
                        ' TxtEspecialidade is set only when a specialty code exists, and it is
                        ' left unassigned otherwise.
                        If OTR.CodEspecialidade <> "" Then OTR.TxtEspecialidade = OTR.CodEspecialidade & If(DRResp.IsNull("DscEspCld") = False AndAlso DRResp.Item("DscEspCld") <> "", " - " & DRResp.Item("DscEspCld"), "")
                        ListaResp.Add(OTR)
                        CBResponsavel.Items.Add(OTR.TxtFuncionario)
                    Next DRResp
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DSResp.Clear()
        End Using

        ' When the origin's responsible person is not among the loaded entries,
        ' CarregarResponsavel is called with that code, and the lookup on the next line is
        ' repeated to see whether it is now in ListaResp.
        If LogOTOrigem.CodFunCnr <> "" AndAlso ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = LogOTOrigem.CodFunCnr) Is Nothing Then CarregarResponsavel(LogOTOrigem.CodFunCnr)
        If LogOTOrigem.CodFunCnr <> "" AndAlso ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = LogOTOrigem.CodFunCnr) IsNot Nothing Then
            ' One is added to the ListaResp position to skip the blank entry at index 0; when no
            ' code is set or the person is still missing, the blank entry is selected.
            CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = LogOTOrigem.CodFunCnr)) + 1
        Else
            CBResponsavel.SelectedIndex = 0
        End If

    End Sub

#End Region

End Class
