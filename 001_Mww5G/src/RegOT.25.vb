' Copies a record's forecast rows from PrevisaoFicha into PrevisaoPlan and shows each copied row
' in one of three list views, and refreshes the supplier and repro-reason fields from their lookup
' objects. CarregarFMPPrev runs one joined select and inserts the rows one by one. It adds a list
' item only after that row's insert succeeds, then sorts, selects and resizes each list. The three
' lists stay in update mode from the start of CarregarFMPPrev until after its loop.
' CarregarFornecedor and CarregarMotRepro fill a lookup object, then copy its code into a
' control's Tag and its upper-cased text into the control's Text.
Partial Public Class RegOT
    Inherits Form

    ''' <summary>
    ''' CodIntFicha picks the record. CodIntPrepFicha = -1 loads only rows with no task link, for
    ''' example CarregarFMPPrev(7) filters on UltAptFic = 7 AND UltAptTrf IS NULL; any other value
    ''' loads that task's rows. CodIntPrep is what the new rows get in UltAptTrf, or an empty value
    ''' when it is -1.
    ''' </summary>
    Public Sub CarregarFMPPrev(ByVal CodIntFicha As Integer, Optional ByVal CodIntPrepFicha As Integer = -1, Optional ByVal CodIntPrep As Integer = -1)
        ' Each BeginUpdate here is matched by an EndUpdate after the loop, so the items added row
        ' by row are drawn once at the end.
        LVPMaoObra.BeginUpdate()
        LVPMateriais.BeginUpdate()
        LVPOutros.BeginUpdate()
        ' The LEFT JOINs keep forecast rows that have no matching task or article; for those rows
        ' the task columns and UndArtigo come back null, which the null checks below handle. The
        ' ids are concatenated into the SQL text as integers, and the article description column
        ' is chosen by DscParam for the current language.
        Dim Str As String = "SELECT PrevisaoFicha.CodTipReg, PrevisaoFicha.CodEspCld, PrevisaoFicha.NroHorPrv, PrevisaoFicha.CstEspCld, " & _
                                   "PrevisaoFicha.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", PrevisaoFicha.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoFicha.CstArtigo, " & _
                                   "PrevisaoFicha.CodSrvico, PrevisaoFicha.DscSrvico, PrevisaoFicha.CodForNcd, PrevisaoFicha.ValAptPrv, PrevisaoFicha.CodConta_, " & _
                                   "TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.FlgPlnMan, TarefasFicha.CodPlnPrp " & _
                            "FROM ((PrevisaoFicha " & _
                                    "LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf And PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) " & _
                                    "LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo) " & _
                            "WHERE PrevisaoFicha.UltAptFic = " & CodIntFicha & " " & If(CodIntPrepFicha <> -1, "AND PrevisaoFicha.UltAptTrf = " & CodIntPrepFicha, "AND PrevisaoFicha.UltAptTrf IS NULL")
        ' Using disposes the dataset. When the select returns no table, the insert and list work
        ' is skipped, but the lists are still sorted and resized below.
        Using DtSPrev = Funções.BDSelect(Str)
            If DtSPrev.Tables.Count <> 0 Then
                ' The Try surrounds the whole loop, so one exception stops the remaining rows.
                ' Rows already inserted and items already added are kept.
                Try
                    For Each DtRPrev As DataRow In DtSPrev.Tables(0).Rows
                        ' A new PrevisaoPlan key is fetched before the type check. A result of -1
                        ' skips the row entirely.
                        Dim UltAptPrv As Integer = Funções.CalcularCódigoPrevisãoOT
                        ' Only register types H, M and O, compared after upper-casing, are copied.
                        ' Rows with a null or other type produce no insert and no list item.
                        If UltAptPrv <> -1 AndAlso Not DtRPrev.IsNull("CodTipReg") AndAlso (DtRPrev("CodTipReg").ToString.ToUpper = "H" Or DtRPrev("CodTipReg").ToString.ToUpper = "M" Or DtRPrev("CodTipReg").ToString.ToUpper = "O") Then
                            ' Param(15) declares 16 entries, indexes 0 to 15, one per PrevisaoPlan
                            ' column written. Null source columns are passed as an empty string.
                            Dim Param(15) As ObsaRen.Functions.Param
                            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = UltAptPrv
                            Param(1).Campo = "UltAptTrf" : Param(1).Tipo = DbType.Double : Param(1).Valor = If(CodIntPrep <> -1, CodIntPrep, "")
                            Param(2).Campo = "UltAptFic" : Param(2).Tipo = DbType.Double : Param(2).Valor = CodIntFicha
                            ' The work order code kept in CodOT.Tag links every new row to the
                            ' order open on this form.
                            Param(3).Campo = "CodOrdClb" : Param(3).Tipo = DbType.String : Param(3).Valor = CodOT.Tag
                            Param(4).Campo = "CodTipReg" : Param(4).Tipo = DbType.String : Param(4).Valor = DtRPrev("CodTipReg")
                            Param(5).Campo = "CodEspCld" : Param(5).Tipo = DbType.String : Param(5).Valor = If(Not DtRPrev.IsNull("CodEspCld"), DtRPrev("CodEspCld"), "")
                            Param(6).Campo = "NroHorPrv" : Param(6).Tipo = DbType.Double : Param(6).Valor = If(Not DtRPrev.IsNull("NroHorPrv"), DtRPrev("NroHorPrv"), "")
                            Param(7).Campo = "CstEspCld" : Param(7).Tipo = DbType.Double : Param(7).Valor = If(Not DtRPrev.IsNull("CstEspCld"), DtRPrev("CstEspCld"), "")
                            Param(8).Campo = "CodArtigo" : Param(8).Tipo = DbType.String : Param(8).Valor = If(Not DtRPrev.IsNull("CodArtigo"), DtRPrev("CodArtigo"), "")
                            Param(9).Campo = "QtdArtigo" : Param(9).Tipo = DbType.Double : Param(9).Valor = If(Not DtRPrev.IsNull("QtdArtigo"), DtRPrev("QtdArtigo"), "")
                            Param(10).Campo = "CstArtigo" : Param(10).Tipo = DbType.Double : Param(10).Valor = If(Not DtRPrev.IsNull("CstArtigo"), DtRPrev("CstArtigo"), "")
                            Param(11).Campo = "CodSrvico" : Param(11).Tipo = DbType.String : Param(11).Valor = If(Not DtRPrev.IsNull("CodSrvico"), DtRPrev("CodSrvico"), "")
                            Param(12).Campo = "DscSrvico" : Param(12).Tipo = DbType.String : Param(12).Valor = If(Not DtRPrev.IsNull("DscSrvico"), DtRPrev("DscSrvico"), "")
                            Param(13).Campo = "CodForNcd" : Param(13).Tipo = DbType.String : Param(13).Valor = If(Not DtRPrev.IsNull("CodForNcd"), DtRPrev("CodForNcd"), "")
                            Param(14).Campo = "ValAptPrv" : Param(14).Tipo = DbType.Double : Param(14).Valor = If(Not DtRPrev.IsNull("ValAptPrv"), DtRPrev("ValAptPrv"), "")
                            Param(15).Campo = "CodConta_" : Param(15).Tipo = DbType.String : Param(15).Valor = If(Not DtRPrev.IsNull("CodConta_"), DtRPrev("CodConta_"), "")

                            ' Items appear only for rows whose insert returned True. The item's
                            ' Tag keeps the new key so later actions on the item can locate its
                            ' PrevisaoPlan row.
                            If Funções.BDInserir("PrevisaoPlan", Param) Then
                                Dim NovaLinha As New ListViewItem
                                NovaLinha.Tag = UltAptPrv
                                ' For preparation type B, the first column is RegFMP.CodFMP plus "
                                ' / " and CodPlnMan when that is non-empty; for example "F1" and
                                ' "PM3" give "F1 / PM3". The item turns grey when FlgPlnMan is
                                ' set. Type P appends CodPlnPrp instead, and any other type shows
                                ' CodFMP alone.
                                If Not DtRPrev.IsNull("CodTipPrp") AndAlso DtRPrev("CodTipPrp").ToString.ToUpper = "B" Then
                                    NovaLinha.Text = RegFMP.CodFMP & If(Not DtRPrev.IsNull("CodPlnMan") AndAlso DtRPrev("CodPlnMan") <> "", " / " & DtRPrev("CodPlnMan"), "")
                                    NovaLinha.ForeColor = If(Not DtRPrev.IsNull("FlgPlnMan") AndAlso DtRPrev("FlgPlnMan"), Color.Gray, SystemColors.WindowText)
                                ElseIf Not DtRPrev.IsNull("CodTipPrp") AndAlso DtRPrev("CodTipPrp").ToString.ToUpper = "P" Then
                                    NovaLinha.Text = RegFMP.CodFMP & If(Not DtRPrev.IsNull("CodPlnPrp") AndAlso DtRPrev("CodPlnPrp") <> "", " / " & DtRPrev("CodPlnPrp"), "")
                                    NovaLinha.ForeColor = SystemColors.WindowText
                                Else
                                    NovaLinha.Text = RegFMP.CodFMP
                                    NovaLinha.ForeColor = SystemColors.WindowText
                                End If
                                ' Subitems are added in each list's column order. H fills
                                ' specialty, hours, value and account into LVPMaoObra. M fills
                                ' article, description, quantity, unit, value and account. O fills
                                ' service, supplier, description, value and account. Null numbers
                                ' show as 0.
                                If Not DtRPrev.IsNull("CodTipReg") AndAlso DtRPrev("CodTipReg").ToString.ToUpper = "H" Then
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodEspCld"), DtRPrev("CodEspCld"), ""))
                                    NovaLinha.SubItems.Add(CDbl(If(Not DtRPrev.IsNull("NroHorPrv"), DtRPrev("NroHorPrv"), 0)).ToDecimal)
                                    NovaLinha.SubItems.Add(CDbl(If(Not DtRPrev.IsNull("ValAptPrv"), DtRPrev("ValAptPrv"), 0)).ToDecimal)
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodConta_"), DtRPrev("CodConta_"), ""))
                                    LVPMaoObra.Items.Add(NovaLinha)
                                ElseIf Not DtRPrev.IsNull("CodTipReg") AndAlso DtRPrev("CodTipReg").ToString.ToUpper = "M" Then
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodArtigo"), DtRPrev("CodArtigo"), ""))
                                    ' The description is read from the row through the column
                                    ' DscParam chose in the query for the same language.
                                    NovaLinha.SubItems.Add(DscParam.DscMestreArtigos(DtRPrev, Idioma, False))
                                    NovaLinha.SubItems.Add(CDbl(If(Not DtRPrev.IsNull("QtdArtigo"), DtRPrev("QtdArtigo"), 0)).ToDecimal)
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("UndArtigo"), DtRPrev("UndArtigo"), ""))
                                    NovaLinha.SubItems.Add(CDbl(If(Not DtRPrev.IsNull("ValAptPrv"), DtRPrev("ValAptPrv"), 0)).ToDecimal)
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodConta_"), DtRPrev("CodConta_"), ""))
                                    LVPMateriais.Items.Add(NovaLinha)
                                ElseIf Not DtRPrev.IsNull("CodTipReg") AndAlso DtRPrev("CodTipReg").ToString.ToUpper = "O" Then
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodSrvico"), DtRPrev("CodSrvico"), ""))
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodForNcd"), DtRPrev("CodForNcd"), ""))
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("DscSrvico"), DtRPrev("DscSrvico"), ""))
                                    NovaLinha.SubItems.Add(CDbl(If(Not DtRPrev.IsNull("ValAptPrv"), DtRPrev("ValAptPrv"), 0)).ToDecimal)
                                    NovaLinha.SubItems.Add(If(Not DtRPrev.IsNull("CodConta_"), DtRPrev("CodConta_"), ""))
                                    LVPOutros.Items.Add(NovaLinha)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The exception message is shown in a modal ObsaRen.Erro dialog tagged with
                    ' the main product.
                    Dim ExErro As New ObsaRen.Erro
                    ExErro.Produto = Principal.Produto
                    ExErro.CodErro.Text = ex.Message
                    ExErro.ShowDialog()
                End Try
            End If
            ' Clear empties the dataset's tables before Using disposes it.
            DtSPrev.Clear()
        End Using
        With LVPMaoObra
            ' Sort runs before EndUpdate so the list is first drawn already sorted.
            .Sort()
            .EndUpdate()

            'Correctar bug do update. Certificar que fica sempre um item selecionado e em focus caso existam items.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        ' RedimListView runs after EndUpdate so column sizing sees the final items. The two blocks
        ' below repeat the same steps for LVPMateriais and LVPOutros.
        Funções.RedimListView(LVPMaoObra)
        With LVPMateriais
            .Sort()
            .EndUpdate()

            'Correctar bug do update. Certificar que fica sempre um item selecionado e em focus caso existam items.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPMateriais)
        With LVPOutros
            .Sort()
            .EndUpdate()

            'Correctar bug do update. Certificar que fica sempre um item selecionado e em focus caso existam items.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPOutros)
    End Sub

    ''' <summary>
    ''' Funções.CarregarFornecedor fills RegFornecedor. Only when Externo is checked does the
    ''' specialty field take the supplier code as its Tag and the upper-cased name as its Text. In
    ''' edit mode with a non-empty code, RegistoFornecedor is then called.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegFornecedor
            Funções.CarregarFornecedor(RegFornecedor)
            If Externo.Checked Then
                CodEspecialidade.Tag = .CodFornecedor
                CodEspecialidade.Text = .Texto.ToUpper
                If Alterar And .CodFornecedor <> "" Then RegistoFornecedor()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The lookup is reloaded only when RegMotRepro has no code or a code different from
    ''' CodTrabPendente.Tag, so a repeat call with the same code skips it. For example, with Tag
    ''' "R2" and a stored code of "R1", the code becomes "R2", the lookup is reloaded, and Text
    ''' shows its upper-cased text.
    ''' </summary>
    Public Sub CarregarMotRepro()
        With RegMotRepro
            'Carregar o Motivo Repro
            If String.IsNullOrEmpty(.CodMotRepro) OrElse .CodMotRepro <> CodTrabPendente.Tag Then
                .CodMotRepro = CodTrabPendente.Tag
                Parametros.CarregarMotRepro(RegMotRepro)
            End If
            CodTrabPendente.Tag = .CodMotRepro
            CodTrabPendente.Text = .Texto.ToUpper
        End With
    End Sub

End Class
