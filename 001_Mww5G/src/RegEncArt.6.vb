' Loads one line of an encomenda into this form's edit controls, and lets the user pick codes for
' that line through shared selection dialogs. LerEncArtigo runs one of two queries depending on
' whether Fornecedor.Tag is set. It copies the first row into each control's Tag (raw code or
' value) and Text (display string). It sets RegBloqueadoLogin when the line's article
' classification, armazem, sistema, centro de custo or cliente is outside the user's allowed
' lists, and OK is enabled only when neither RegBloqueado nor RegBloqueadoLogin is set. Each
' Seleccionar method configures a picker form held on Principal and shows it modally. On OK it
' stores the chosen code in a Tag or Reg field and calls the matching Carregar method.
Partial Public Class RegEncArt
    Inherits Form

    Public Sub LerEncArtigo()
        Dim TabCmd As String = String.Empty
        ' Used only to pick the cost-centre description in the row's language, which is why both
        ' queries select one Cencusto description column per language suffix.
        Dim DscParam As New ObsaRen.DscParametros
        ' Alterar stays False for the whole load and is set back to True only at the end. That
        ' also happens when the query returns no row or a field assignment throws, because the Try
        ' sits inside the Using.
        Alterar = False
        ' Reset so a block found on a previously loaded line does not carry over. The checks below
        ' can only set it to True, never back to False.
        RegBloqueadoLogin = False
        If Fornecedor.Tag IsNot Nothing Then
            ' With Fornecedor.Tag set, the query reads ReqEncItemConsul filtered by CodForNcd and
            ' also returns the price columns (cost, subtotal, discount, VAT code, total). The item
            ' number is the CInt of the first selected LV1 row's text, so "03" becomes 3. This
            ' line runs outside the Try, so it throws if nothing is selected. The last clause
            ' keeps rows with no CodCliNte, and rows whose CodCliNte joins to a Forneced row with
            ' CodTipEnt 'C'.
            TabCmd = "SELECT ReqEncItemConsul.ItmEncArt, ReqEncItemConsul.CodArtigo, MestreArtigos.CodClasse, " &
                                   "MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, ReqEncItemConsul.QtdArtEnc, ReqEncItemConsul.CstArtEnc, " &
                                    "ReqEncItemConsul.SubVlrEnc, ReqEncItemConsul.DesVlrEnc, ReqEncItemConsul.CodTaxIva, " &
                                    "ReqEncItemConsul.VliVlrEnc, ReqEncItemConsul.FlgArmaze, " &
                                    "ReqEncItemConsul.CodArmaze, Armazem.DscArmaze, ReqEncItemConsul.CodOrdClb, Calibra.DscOrdClb, " &
                                    "ReqEncItemConsul.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, " &
                                    "ReqEncItemConsul.CodSistem, ReqEncItemConsul.FlgTipEnt, ReqEncItemConsul.CodCenCst, " &
                                    "Cencusto.DscCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCN, Cencusto.DscCenCstCZ, Cencusto.DscCenCstDE, " &
                                    "Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, Cencusto.DscCenCstNL, Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, " &
                                    "Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, Cencusto.DscCenCstSA, Cencusto.DscCenCstTH, Cencusto.DscCenCstVN, " &
                                    "ReqEncItemConsul.CodCliNte, Forneced.NomFtsFcd, ReqEncItemConsul.CodConta_, " &
                                    "ReqEncItemConsul.ObsRqcItm, ReqEncItemConsul.FlgReqCmp, ReqCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ReqCompra.NroReqCmp, ReqCompra.DscPedTrb " &
                                    "FROM ((((((((ReqEncItemConsul " &
                                    "LEFT JOIN ReqEncCompra ON ReqEncItemConsul.UltRqcEnc = ReqEncCompra.UltRqcEnc " &
                                    "AND ReqEncItemConsul.ItmEncArt = ReqEncCompra.ItmEncArt) " &
                                    "LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                                    "LEFT JOIN MestreArtigos ON ReqEncItemConsul.CodArtigo = MestreArtigos.CodArtigo) " &
                                    "LEFT JOIN Armazem ON ReqEncItemConsul.CodArmaze = Armazem.CodArmaze) " &
                                    "LEFT JOIN Calibra ON ReqEncItemConsul.CodOrdClb = Calibra.CodOrdClb) " &
                                    "LEFT JOIN Objectos ON ReqEncItemConsul.CodObjeto = Objectos.CodObjeto) " &
                                    "LEFT JOIN Cencusto ON ReqEncItemConsul.CodCenCst = Cencusto.CodCenCst) " &
                                    "LEFT JOIN Forneced ON ReqEncItemConsul.CodCliNte = Forneced.CodForncd) " &
                                    "WHERE ReqEncItemConsul.UltRqcEnc = " & CodIntEncomenda & " AND ReqEncItemConsul.CodForNcd = '" & Funcoes.FixString(Fornecedor.Tag) & "' " &
                                    "AND ReqEncItemConsul.CodTipReg = 'M' AND ReqEncItemConsul.ItmEncArt = " & CInt(RegEncomenda.LV1.SelectedItems(0).Text) & " " &
                                    "AND ((ReqEncItemConsul.CodCliNte IS NULL OR ReqEncItemConsul.CodCliNte = '') OR " &
                                    "(ReqEncItemConsul.CodCliNte IS NOT NULL AND ReqEncItemConsul.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"
        Else
            ' Without Fornecedor.Tag, the same join shape is run against ReqEncItem, with no
            ' CodForNcd filter and no price columns. The price controls are therefore blanked or
            ' zeroed below instead of read.
            TabCmd = "SELECT ReqEncItem.ItmEncArt, ReqEncItem.CodArtigo, MestreArtigos.CodClasse, " &
                                    "MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, ReqEncItem.QtdArtEnc, " &
                                    "ReqEncItem.FlgArmaze, " &
                                    "ReqEncItem.CodArmaze, Armazem.DscArmaze, ReqEncItem.CodOrdClb, Calibra.DscOrdClb, " &
                                    "ReqEncItem.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, " &
                                    "ReqEncItem.CodSistem, ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, " &
                                    "Cencusto.DscCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCN, Cencusto.DscCenCstCZ, Cencusto.DscCenCstDE, " &
                                    "Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, Cencusto.DscCenCstNL, Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, " &
                                    "Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, Cencusto.DscCenCstSA, Cencusto.DscCenCstTH, Cencusto.DscCenCstVN, " &
                                    "ReqEncItem.CodCliNte, Forneced.NomFtsFcd, ReqEncItem.CodConta_, " &
                                    "ReqEncItem.ObsRqcItm, ReqEncItem.FlgReqCmp, ReqCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ReqCompra.NroReqCmp, ReqCompra.DscPedTrb " &
                                    "FROM ((((((((ReqEncItem " &
                                    "LEFT JOIN ReqEncCompra ON ReqEncItem.UltRqcEnc = ReqEncCompra.UltRqcEnc " &
                                    "AND ReqEncItem.ItmEncArt = ReqEncCompra.ItmEncArt) " &
                                    "LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                                    "LEFT JOIN MestreArtigos ON ReqEncItem.CodArtigo = MestreArtigos.CodArtigo) " &
                                    "LEFT JOIN Armazem ON ReqEncItem.CodArmaze = Armazem.CodArmaze) " &
                                    "LEFT JOIN Calibra ON ReqEncItem.CodOrdClb = Calibra.CodOrdClb) " &
                                    "LEFT JOIN Objectos ON ReqEncItem.CodObjeto = Objectos.CodObjeto) " &
                                    "LEFT JOIN Cencusto ON ReqEncItem.CodCenCst = Cencusto.CodCenCst) " &
                                    "LEFT JOIN Forneced ON ReqEncItem.CodCliNte = Forneced.CodForncd) " &
                                    "WHERE ReqEncItem.UltRqcEnc = " & CodIntEncomenda & " AND ReqEncItem.CodTipReg = 'M' " &
                                    "AND ReqEncItem.ItmEncArt = " & CInt(RegEncomenda.LV1.SelectedItems(0).Text) & " " &
                                    "AND ((ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '') OR " &
                                    "(ReqEncItem.CodCliNte IS NOT NULL AND ReqEncItem.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"
        End If
        Using Ds_ReqEncItemConsul As DataSet = Funcoes.BDSelect(TabCmd)
            ' When nothing matches, every field keeps what it showed before; only the OK state at
            ' the end is recomputed.
            If Ds_ReqEncItemConsul.Tables.Count <> 0 AndAlso Ds_ReqEncItemConsul.Tables(0).Rows.Count <> 0 Then
                Try
                    With Ds_ReqEncItemConsul.Tables(0).Rows(0)
                        ' The code is placed in CodArtigo.Tag before CarregarArtigo is called, the
                        ' same order the Seleccionar methods use.
                        CodArtigo.Tag = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")
                        CarregarArtigo()
                        ' The material-norm check runs only when all three classification codes
                        ' are non-empty and the user has a non-zero NroNormaMateriais. The line is
                        ' blocked when no entry in UtilizadorNormaMateriais matches all three
                        ' codes. For example, class A, family 01, subfamily 02 against a list
                        ' holding only A/01/03 gives Nothing and blocks.
                        If Not .IsNull("CodClasse") AndAlso .Item("CodClasse") <> "" AndAlso
                            Not .IsNull("CodFamLia") AndAlso .Item("CodFamLia") <> "" AndAlso
                            Not .IsNull("CodSubFml") AndAlso .Item("CodSubFml") <> "" AndAlso
                            Principal.Utilizador.NroNormaMateriais <> 0 Then
                            Dim Norma As ObsaRen.Functions.MestreArtigos = RegEncomenda.UtilizadorNormaMateriais.FirstOrDefault(Function(Y) Y.CodClasse = .Item("CodClasse") AndAlso
                                                                                                                    Y.CodFamilia = .Item("CodFamLia") AndAlso
                                                                                                                    Y.CodSubFamilia = .Item("CodSubFml"))
                            If Norma Is Nothing Then RegBloqueadoLogin = True
                        End If
                        ' The item number is padded to two digits, so 3 is shown as "03". A null
                        ' number gives an empty string.
                        Item.Text = If(Not .IsNull("ItmEncArt"), CInt(.Item("ItmEncArt")).ToString("00"), "")
                        ' A null quantity becomes 0. Text shows the raw value with no number
                        ' format, unlike the cost fields.
                        QtdArtigo.Tag = If(Not .IsNull("QtdArtEnc"), .Item("QtdArtEnc"), 0)
                        QtdArtigo.Text = QtdArtigo.Tag
                        If Fornecedor.Tag IsNot Nothing Then
                            CustoArtigo.Tag = If(Not .IsNull("CstArtEnc"), .Item("CstArtEnc"), 0)
                            ' Cost is shown with three decimals and a group separator. For
                            ' example, 1234.5 becomes "1,234.500" in a culture that groups with
                            ' commas.
                            CustoArtigo.Text = CStr(CDbl(CustoArtigo.Tag).ToString("#,##0.000"))
                        Else
                            ' Without Fornecedor.Tag, cost is the only price field left as an
                            ' empty string. Subtotal, discount and total get 0.
                            CustoArtigo.Tag = ""
                            CustoArtigo.Text = ""
                        End If
                        If Fornecedor.Tag IsNot Nothing Then
                            CustoSubTotal.Tag = If(Not .IsNull("SubVlrEnc"), .Item("SubVlrEnc"), 0)
                            CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal
                        Else
                            CustoSubTotal.Tag = 0
                            CustoSubTotal.Text = CDbl(0).ToDecimal
                        End If

                        If Fornecedor.Tag IsNot Nothing Then
                            Desconto.Tag = If(Not .IsNull("DesVlrEnc"), .Item("DesVlrEnc"), 0)
                            ' Discount is shown through CStr of the stored value, not through the
                            ' ToDecimal formatting used for the other amounts.
                            Desconto.Text = CStr(Desconto.Tag)
                        Else
                            Desconto.Tag = 0
                            Desconto.Text = CDbl(0).ToDecimal
                        End If
                        If Fornecedor.Tag IsNot Nothing Then
                            If Not .IsNull("CodTaxIva") Then
                                ' The VAT rate is formatted and searched exactly in the TXIVA
                                ' list. When found it is selected by index; otherwise the
                                ' formatted rate is written as free text. A null CodTaxIva leaves
                                ' TXIVA as it was.
                                Dim I As Integer = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                If I <> -1 Then
                                    TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                Else
                                    TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                                End If
                            End If
                        Else
                            TXIVA.Text = ""
                        End If
                        If Fornecedor.Tag IsNot Nothing Then
                            CustoTotal.Tag = If(Not .IsNull("VliVlrEnc"), .Item("VliVlrEnc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = 0
                            CustoTotal.Text = CDbl(0).ToDecimal
                        End If
                        ' When FlgArmaze is true, the line is shown as entering an armazem. The
                        ' display reads "code - description", or just the code when the
                        ' description is empty, and is upper-cased.
                        If Not .IsNull("FlgArmaze") AndAlso .Item("FlgArmaze") Then
                            OPEntArmazem.Checked = True
                            RegArmazem.CodArmazem = If(Not .IsNull("CodArmaze"), .Item("CodArmaze"), "")
                            RegArmazem.DscArmazem = If(Not .IsNull("DscArmaze"), .Item("DscArmaze"), "")
                            RegArmazem.Texto = RegArmazem.CodArmazem & If(Not String.IsNullOrEmpty(RegArmazem.DscArmazem), " - " & RegArmazem.DscArmazem, "")
                            CodArmazem.Tag = RegArmazem.CodArmazem
                            CodArmazem.Text = RegArmazem.Texto.ToUpper
                            'Utilizador Armazens
                            If Not String.IsNullOrEmpty(RegArmazem.CodArmazem) AndAlso
                                RegEncomenda.UtilizadorArmazens.FirstOrDefault(Function(X) X = RegArmazem.CodArmazem) Is Nothing Then
                                ' Reached when the armazem code is non-empty and absent from
                                ' UtilizadorArmazens. Unlike the sistema and norm checks, no user
                                ' count gates this check.
                                RegBloqueadoLogin = True
                            End If
                        Else
                            ' When FlgArmaze is null or false, direct application is selected and
                            ' the armazem code and text are cleared.
                            OPAplDirecta.Checked = True
                            CodArmazem.Tag = ""
                            CodArmazem.Text = ""
                        End If
                        'Tipo de Trabalho
                        RegOT.CodOT = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                        RegOT.DscOT = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), "")
                        ' OT text is built only when both the code and the description are
                        ' present. A code without a description is stored in CodOT.Tag but shows
                        ' an empty text, unlike the armazem, which shows the code alone.
                        RegOT.Texto = If(Not String.IsNullOrEmpty(RegOT.CodOT) And
                                         Not String.IsNullOrEmpty(RegOT.DscOT), RegOT.CodOT & " - " & RegOT.DscOT, "")
                        CodOT.Tag = RegOT.CodOT
                        CodOT.Text = RegOT.Texto.ToUpper
                        'Objectos
                        RegObjecto.CodObjecto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        RegObjecto.DscObjecto = If(Not .IsNull("DscObjeto"), .Item("DscObjeto"), "")
                        ' A null FlgActivo counts as active. An inactive object is still loaded
                        ' but drawn in gray.
                        RegObjecto.Activo = If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), True)
                        RegObjecto.Texto = If(Not String.IsNullOrEmpty(RegObjecto.CodObjecto) And
                                              Not String.IsNullOrEmpty(RegObjecto.DscObjecto), RegObjecto.CodObjecto & " - " & RegObjecto.DscObjecto, "")
                        CodObjecto.Tag = RegObjecto.CodObjecto
                        CodObjecto.Text = RegObjecto.Texto.ToUpper
                        CodObjecto.ForeColor = If(RegObjecto.Activo, SystemColors.WindowText, Color.Gray)
                        CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                        'Utilizador Sistemas
                        If Not String.IsNullOrEmpty(CodSistema) AndAlso Principal.Utilizador.NroSistemas <> 0 AndAlso
                            RegEncomenda.UtilizadorSistemas.FirstOrDefault(Function(X) X = CodSistema) Is Nothing Then
                            ' Blocks the line when its sistema is set, the user has a non-zero
                            ' NroSistemas, and the code is not in UtilizadorSistemas.
                            RegBloqueadoLogin = True
                        End If
                        'Cliente | CentroCusto
                        If Not .IsNull("FlgTipEnt") AndAlso
                            .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            ' FlgTipEnt "I" in any letter case, null, or any unrecognised value
                            ' selects the cost-centre mode. Only "E" selects the client mode. Both
                            ' modes share the CodCenCusto control.
                            CenCusto.Tag = "CenCusto"
                        ElseIf Not .IsNull("FlgTipEnt") AndAlso
                            .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If
                        ' Called after CenCusto.Tag is set and before CodCenCusto is filled for
                        ' that mode.
                        VerificarEntidade()
                        If CenCusto.Tag = "CenCusto" Then
                            RegCentroCusto.CodCenCusto = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            ' The description comes from the whole row and Idioma, not from a
                            ' single column.
                            RegCentroCusto.DscCenCusto = DscParam.DscCentroCusto(Ds_ReqEncItemConsul.Tables(0).Rows(0), Idioma, False)
                            RegCentroCusto.Texto = RegCentroCusto.CodCenCusto & If(Not String.IsNullOrEmpty(RegCentroCusto.DscCenCusto), " - " & RegCentroCusto.DscCenCusto, "")
                            CodCenCusto.Tag = RegCentroCusto.CodCenCusto
                            CodCenCusto.Text = RegCentroCusto.Texto.ToUpper
                            'Login Centro Custo
                            If Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto) Then
                                ' A login entity of type CenCusto with a code allows only cost
                                ' centres that start with that code. For example, login "10"
                                ' admits "1020" but not "2010". Otherwise, for users with entity
                                ' restrictions, type "E" blocks any cost-centre line, and other
                                ' types must find the code in UtilizadorCentrosCusto.
                                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                                    If Not RegCentroCusto.CodCenCusto.StartsWith(Principal.LoginEntidade.CodeText) Then RegBloqueadoLogin = True
                                ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                                    If Principal.Utilizador.TipoEntidade = "E" Then
                                        RegBloqueadoLogin = True
                                    ElseIf RegEncomenda.UtilizadorCentrosCusto.FirstOrDefault(Function(X) X = RegCentroCusto.CodCenCusto) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                End If
                            End If
                        ElseIf CenCusto.Tag = "Cliente" Then
                            ' Client mode mirrors the cost-centre branch, using the Forneced name
                            ' joined on CodCliNte as the description.
                            RegCliente.CodCliente = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                            RegCliente.DscCliente = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")
                            RegCliente.Texto = RegCliente.CodCliente & If(Not String.IsNullOrEmpty(RegCliente.DscCliente), " - " & RegCliente.DscCliente, "")
                            CodCenCusto.Tag = RegCliente.CodCliente
                            CodCenCusto.Text = RegCliente.Texto.ToUpper
                            'Login Cliente
                            If Not String.IsNullOrEmpty(RegCliente.CodCliente) Then
                                ' The client uses the same prefix rule against a login entity of
                                ' type Cliente. For restricted users, type "I" blocks any client
                                ' line, and other types must find the code in UtilizadorClientes.
                                If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                                    If Not RegCliente.CodCliente.StartsWith(Principal.LoginEntidade.CodeText) Then RegBloqueadoLogin = True
                                ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                                    If Principal.Utilizador.TipoEntidade = "I" Then
                                        RegBloqueadoLogin = True
                                    ElseIf RegEncomenda.UtilizadorClientes.FirstOrDefault(Function(X) X = RegCliente.CodCliente) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                End If
                            End If
                        End If
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observacoes.Text = If(Not .IsNull("ObsRqcItm"), .Item("ObsRqcItm"), "")
                        ' When FlgReqCmp is set, the line is tied to the ReqCompra row joined in
                        ' the query. It keeps that row's keys (null keys become 0) and disables
                        ' the armazem, OT, objecto and centre controls.
                        If Not .IsNull("FlgReqCmp") AndAlso .Item("FlgReqCmp") Then
                            CodIntPedido = If(Not .IsNull("UltReqCmp"), .Item("UltReqCmp"), 0)
                            CodIntPedidoArtigo = If(Not .IsNull("ItmCmpArt"), .Item("ItmCmpArt"), 0)
                            Origem.Text = Funcoes.LoadString("F3280")
                            ' The origin text reads "NroReqCmp - DscPedTrb", or the number alone.
                            ' When NroReqCmp is empty, CodOrigem keeps its previous text.
                            If Not .IsNull("NroReqCmp") AndAlso .Item("NroReqCmp") <> "" Then
                                CodOrigem.Text = CStr(.Item("NroReqCmp") & If(Not .IsNull("DscPedTrb") AndAlso .Item("DscPedTrb") <> "", " - " & .Item("DscPedTrb"), ""))
                            End If
                            OPAplDirecta.Enabled = False
                            OPEntArmazem.Enabled = False
                            Armazem.Enabled = False
                            CodArmazem.Enabled = False
                            OT.Enabled = False
                            CodOT.Enabled = False
                            Objecto.Enabled = False
                            CodObjecto.Enabled = False
                            CenCusto.Enabled = False
                            CodCenCusto.Enabled = False
                        Else
                            ' The line has no linked request, so both keys are zeroed and the
                            ' origin shows DscEncomenda. Only the armazem options are re-enabled
                            ' here; Armazem and CodArmazem follow OPEntArmazem.Checked. The OT,
                            ' objecto and centre controls are not re-enabled in this method.
                            CodIntPedido = 0
                            CodIntPedidoArtigo = 0
                            Origem.Text = Funcoes.LoadString("F2688")
                            CodOrigem.Text = DscEncomenda
                            OPAplDirecta.Enabled = True
                            OPEntArmazem.Enabled = True
                            Armazem.Enabled = OPEntArmazem.Checked
                            CodArmazem.Enabled = OPEntArmazem.Checked
                            VerificarBotoes()
                        End If
                    End With
                Catch ex As Exception
                    ' Any error while filling fields stops loading at that field and shows the
                    ' message in a modal ObsaRen.Erro dialog. Fields assigned before the error
                    ' keep their new values.
                    Dim ErroF As ObsaRen.Erro = New ObsaRen.Erro With {.Produto = Principal.Produto}
                    ErroF.CodErro.Text = ex.Message
                    ErroF.ShowDialog()
                End Try
            End If
            Ds_ReqEncItemConsul.Clear()
        End Using
        ' OK is enabled only when neither the record block nor the login block is set. For
        ' example, RegBloqueado False with RegBloqueadoLogin True disables it.
        OK.Enabled = If(RegBloqueado = True Or RegBloqueadoLogin, False, True)
        Alterar = True
    End Sub
    ''' <summary>
    ''' The picker requires a valid armazem and preselects the current code when there is one. The
    ''' armazem is reloaded only on OK with a code different from the current one, so picking the
    ''' same code does nothing.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With Principal.SelArmazens
            .Parametrização = False
            .ValidarArmazem = True
            ' With an empty Tag, .Item is not assigned and keeps whatever the shared picker held
            ' from its last use.
            If CodArmazem.Tag <> "" Then .Item = CodArmazem.Tag
            If .ShowDialog = DialogResult.OK AndAlso CodArmazem.Tag <> .LVParam.SelectedItems(0).Text Then
                CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                CarregarArmazem()
            End If
        End With
    End Sub
    ''' <summary>
    ''' With warehouse entry chosen and an armazem set, the picker lists that armazem's articles.
    ''' Otherwise the general article picker opens with its OT and object filters cleared.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        'Armazem
        If OPEntArmazem.Checked AndAlso CodArmazem.Tag <> "" Then
            With Principal.SelArtigosArmazem
                .MultiArtigos = False
                .Armazem = CodArmazem.Tag
                If .ShowDialog = DialogResult.OK Then
                    ' The code is read from the Tag of a main-list item, or from the Text of a
                    ' substitute item, depending on which list ObjPrincipal names. If neither list
                    ' matches, CodArtigo.Tag stays unchanged but CarregarArtigo still runs.
                    If .ObjPrincipal = .LVParam.Name Then
                        CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                    ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                        CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                    End If
                    CarregarArtigo()
                End If
            End With
        Else
            With Principal.SelArtigos
                .MultiArtigos = False
                .CodigoOT = ""
                .CodObjecto.Tag = ""
                .CodObjecto.Text = ""
                If .ShowDialog = DialogResult.OK Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                    CarregarArtigo()
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' The tree picker opens at the current code when there is one. Unlike the armazem picker,
    ''' CarregarCentroCusto runs on every OK, even when the same node is chosen.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            If .ShowDialog = DialogResult.OK Then
                ' The chosen node's Tag goes to RegCentroCusto.CodCenCusto, not to
                ' CodCenCusto.Tag, so CarregarCentroCusto starts from the Reg field.
                RegCentroCusto.CodCenCusto = CStr(.TVParam.SelectedNode.Tag)
                CarregarCentroCusto()
            End If
        End With
    End Sub
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .Parametrização = False
            ' The preselection is taken from CodCenCusto.Tag, since that control holds the client
            ' code in client mode.
            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag
            If .ShowDialog = DialogResult.OK Then
                ' The chosen code goes to RegCliente.CodCliente, and CarregarCliente is called on
                ' every OK.
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Only single selection is allowed. No current code is preselected, and the first selected
    ''' item's text becomes CodObjecto.Tag.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Only single selection is allowed. The first selected item's text becomes CodOT.Tag before
    ''' CarregarOT is called.
    ''' </summary>
    Public Sub SeleccionarOT()
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            If .ShowDialog = DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The rubric tree picker is limited to single selection with RubApontamento set, and opens at
    ''' the current code when there is one. The selected node's Tag replaces CodRubrica.Tag on every
    ''' OK.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub
End Class
