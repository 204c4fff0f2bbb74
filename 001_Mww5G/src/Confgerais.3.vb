' Sets up and runs a settings form. On load it fills every label, check box, combo box,
' context-menu item and tooltip with text from Funcoes.LoadString, opens the "Geral" tab and then
' calls CarregarConfGerais. After loading, it can disable OK and hide sections depending on
' Principal. The handlers below keep dependent controls in step with the boxes that govern them
' and insert bracketed tokens into the two title templates. The code text boxes keep the last
' accepted code in Tag: TextChanged clears Tag as soon as the text stops starting with it, and
' LostFocus resets Tag and calls the matching Carregar routine, with F4 opening the matching
' Seleccionar picker.
Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters. The captions are set first, then the tab is selected, then
    ''' CarregarConfGerais runs, and the access and product restrictions come last, so the
    ''' restrictions override whatever the load set.
    ''' </summary>
    Private Sub ConfGerais_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' LicAlterado is reset on every load, so a value left from an earlier opening of the form
        ' does not carry over.
        LicAlterado = False

        With Funcoes

            Text = .LoadString("F5239")
            LBConfGerais.Text = .LoadString("F5239")
            LBGeral.Text = .LoadString("F0478")
            LBFicheiros.Text = .LoadString("F2370")
            LBDocumentos.Text = .LoadString("F0224")
            CBLocDocumentos.Text = .LoadString("F2979")
            LBImagens.Text = .LoadString("F0512")
            CBLocImagens.Text = .LoadString("F2979")
            LBAtualizacoes.Text = .LoadString("F2638")
            CBUltVersao.Text = .LoadString("F2640")
            LBActiveDirectory.Text = .LoadString("F3447")
            CBBloquearUtilizador.Text = .LoadString("F3448")
            LBDominio.Text = .LoadString("F3449") + ":"
            LBRegAlteracoes.Text = .LoadString("F4300")
            CBRegAlteracoes.Text = .LoadString("F4301")
            CBMotAlteracoes.Text = .LoadString("F5136")
            LBTempoInatividade.Text = .LoadString("F4322")
            CBTempoInatividade.Text = .LoadString("F4323")
            ' The first column of the table is fixed to the check box's width plus 20 pixels. This
            ' runs after the caption is assigned, so if the check box sizes itself to its text,
            ' the column fits the translated text. A column in another size mode would not use
            ' this width.
            TBLGeralTempoInatividade.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLGeralTempoInatividade.ColumnStyles(0).Width = CBTempoInatividade.Width + 20
            LBMinutos.Text = .LoadString("F1858")
            LBLicenciamento.Text = .LoadString("F1417")
            LBRegisto.Text = .LoadString("F1416")
            Licenciamento.Text = .LoadString("F1417")
            LBEmpresa.Text = .LoadString("F0394")
            LBNomComercial.Text = .LoadString("F0259")
            LBNIF.Text = .LoadString("F0260")
            LBMorada.Text = .LoadString("F0264")
            LBCodPostal.Text = .LoadString("F0265")
            LBCidade.Text = .LoadString("F0266")
            LBTelefone.Text = .LoadString("F0261")
            LBFax.Text = .LoadString("F0262")
            LBMail.Text = .LoadString("F0263")
            LBPaginaWeb.Text = .LoadString("F0269")
            LBPais.Text = .LoadString("F0268")
            LBObservacoes.Text = .LoadString("F0134")
            LBParque.Text = .LoadString("F0574")
            HorTrab.Text = .LoadString("F4500")
            LBPriTrabalho.Text = .LoadString("F0506")
            LBPriAlmoco.Text = .LoadString("F0507")
            LBRamo.Text = .LoadString("F4078")
            CBRegPonto.Text = .LoadString("F3456")
            CBRegAutoHH.Text = .LoadString("F4079")
            LBParqueAnaliseABC.Text = .LoadString("F3822")
            LBParqueAnaliseABCClasse.Text = .LoadString("F0161")
            LBTrabalhos.Text = .LoadString("F0575")
            CBOTPrefixo.Text = .LoadString("F2940")
            CBOTBloquearCodOT.Text = .LoadString("F2375")
            CBOTRegProgramado.Text = .LoadString("F3642")
            LBOTAlarmeTrabalhosAmarelo.Text = .LoadString("F5044")
            LBOTAlarmeSistematicasAmarelo.Text = .LoadString("F5045")
            LBOTAlarmeNaoSistematicasAmarelo.Text = .LoadString("F5046")
            LBOTAlarmeNaoSistematicasUNAmarelo.Text = .LoadString("F0280")
            LBOTAlarmeTrabalhosLaranja.Text = .LoadString("F5085")
            LBOTAlarmeSistematicasLaranja.Text = .LoadString("F5045") + ":"
            LBOTAlarmeNaoSistematicasLaranja.Text = .LoadString("F5046") + ":"
            LBOTAlarmeNaoSistematicasUNLaranja.Text = .LoadString("F0280")
            LBDataOT.Text = .LoadString("F3250")
            LBDataEmissao.Text = .LoadString("F4434")
            CBOTDataEmissao.Text = .LoadString("F5283")
            LBDataReg.Text = .LoadString("F3251")
            CBOTDataEncerramento.Text = .LoadString("F5041")
            LBTemposExec.Text = .LoadString("F3084")
            LBOTCritico.Text = .LoadString("F2523")
            LBOTPrioritario.Text = .LoadString("F3085")
            LBOTUrgente.Text = .LoadString("F3086")
            LBOTNormal.Text = .LoadString("F1653")
            LBOTCriticoH.Text = .LoadString("F1654")
            LBOTPrioritarioH.Text = .LoadString("F1654")
            LBOTUrgenteH.Text = .LoadString("F1654")
            LBOTNormalH.Text = .LoadString("F1654")
            LBTituloOT.Text = .LoadString("F5291")
            CBOTTitulo.Text = .LoadString("F5251")
            LBTerminarOT.Text = .LoadString("F1001")
            CBOTRegFuncSug.Text = .LoadString("F3244")
            CBOTRegFunc.Text = .LoadString("F3245")
            CBOTFuncSist.Text = .LoadString("F5292")
            LBOTEncerrar.Text = .LoadString("F2941")
            CBOTEncerrar.Text = .LoadString("F5328")
            ' The same width rule is used here and in the other tables below: a fixed column equal
            ' to the controlling check box or label width plus 20, set right after that control's
            ' caption.
            TBLTrabalhosOTEncerrar.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLTrabalhosOTEncerrar.ColumnStyles(0).Width = CBOTEncerrar.Width + 20
            LBOTEncerrarDias.Text = .LoadString("F0280")
            LBPedMan.Text = .LoadString("F1659")
            CBPedidosManDataAlterada.Text = .LoadString("F4007")
            CBPedidosManDataActual.Text = .LoadString("F3606")
            LBPedidosAprovar.Text = .LoadString("F4413")
            TBLPedidosMan02.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLPedidosMan02.ColumnStyles(0).Width = LBPedidosAprovar.Width + 20
            CBPedidosManSemOT.Text = .LoadString("F3619")
            CBPedidosManInfoOT.Text = .LoadString("F4004")
            CBPedidosManVerificarOT.Text = .LoadString("F4465")
            CBPedidosManConcluir.Text = .LoadString("F1660")
            TBLPedidosMan04.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLPedidosMan04.ColumnStyles(0).Width = CBPedidosManConcluir.Width + 20
            LBPedidosManDias.Text = .LoadString("F0280")
            CBPedidosManGrauSatisf.Text = .LoadString("F2906")
            CBPedidosManObrigaConcluir.Text = .LoadString("F4424")
            CBPedidosManTitulo.Text = .LoadString("F4427")
            ' This caption is the loaded text with a fixed literal suffix appended, unlike the
            ' other captions, which come entirely from LoadString.
            CBPedidosManObjNivel.Text = .LoadString("F5266") & " (TorneLin WEB)"
            LBPedidosManTemposAtendimento.Text = .LoadString("F1650")
            LBPedidosManEmergencia.Text = .LoadString("F1651")
            LBPedidosManEmergenciaH.Text = .LoadString("F1654")
            LBPedidosManUrgencia.Text = .LoadString("F1652")
            LBPedidosManUrgenciaH.Text = .LoadString("F1654")
            LBPedidosManNormal.Text = .LoadString("F1653")
            LBPedidosManNormalH.Text = .LoadString("F1654")
            LBMateriais.Text = .LoadString("F0576")
            LBCodArtigo.Text = .LoadString("F1807")
            LBDigitos.Text = .LoadString("F1805")
            LBClasse.Text = .LoadString("F0161")
            LBFamilia.Text = .LoadString("F0162")
            LBSubFamilia.Text = .LoadString("F0163")
            LBSeqArtigo.Text = .LoadString("F3008")
            CBPontosArtigo.Text = .LoadString("F3026")
            CBRecodificarArtigo.Text = .LoadString("F5253")
            LBGesStosk.Text = .LoadString("F4201")
            CBMateriaisCustoArtigo.Text = .LoadString("F4202")
            CBMateriaisCustoMestreArtigos.Text = .LoadString("F5103")
            LBArmzEntradas.Text = .LoadString("F1971")
            RubEntradas.Text = .LoadString("F0054")
            LBArmzSaidas.Text = .LoadString("F1985")
            DocCustoSaidas.Text = .LoadString("F0069")
            RubSaidas.Text = .LoadString("F0054")
            LBAnaliseABCArtigo.Text = .LoadString("F3822")
            LBAnaliseABCArtigoClasse.Text = .LoadString("F0161")
            LBReqMat.Text = .LoadString("F2164")
            CBPedidosMatAprovar.Text = .LoadString("F3211")
            CBPedidosMatConcluir.Text = .LoadString("F3212")
            TBLReqMat02.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLReqMat02.ColumnStyles(0).Width = CBPedidosMatConcluir.Width + 20
            LBPedidosMatDias.Text = .LoadString("F0280")
            CBPedidosMatArmazem.Text = .LoadString("F3605")
            LBEncomendas.Text = .LoadString("F2658")
            CBEncomendaPreparacao.Text = .LoadString("F5221")
            CBEncomendaLocalEntrega.Text = .LoadString("F5286")
            CBEncomendaCustos.Text = .LoadString("F3889")
            LBReqCmp.Text = .LoadString("F3273")
            CBPedidosCmpAprovar.Text = .LoadString("F3306")
            CBPedidosCmpConcluir.Text = .LoadString("F3307")
            TBLReqCmp02.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLReqCmp02.ColumnStyles(0).Width = CBPedidosCmpConcluir.Width + 20
            LBPedidosCmpDias.Text = .LoadString("F0280")
            LBCustos.Text = .LoadString("F0577")
            LBMoeda.Text = .LoadString("F4241")
            CBCusto.Text = .LoadString("F1060")
            LBTXIVA.Text = .LoadString("F0099") & " (%):"
            LBRegOutros.Text = .LoadString("F0584")
            LBRegODigitos.Text = .LoadString("F1805")
            CBRegONumAuto.Text = .LoadString("F2961")
            TBLCustosOutros.ColumnStyles(0).SizeType = SizeType.Absolute
            TBLCustosOutros.ColumnStyles(0).Width = CBRegONumAuto.Width + 20
            CBRegONumSeq.Text = .LoadString("F2962")
            LBRubricas.Text = .LoadString("F1061")
            RubAbastecimentos.Text = .LoadString("F0043")
            RubArtigos.Text = .LoadString("F0431")
            RubHH.Text = .LoadString("F0044")
            RubOutros.Text = .LoadString("F0674")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With

        ' The list is cleared before adding, so reopening the form never duplicates entries. With
        ' the two items added in this order, the LoadString entry gets index 0 and "%" gets index
        ' 1.
        With CBOTAlarmeSistematicasUNAmarelo
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F0280"))
            .Items.Add("%")
        End With

        With CBOTAlarmeSistematicasUNLaranja
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F0280"))
            .Items.Add("%")
        End With

        ' Both date combos are rebuilt the same way. Each has two fixed entries, and the second
        ' entry of each is the same LoadString text.
        With CBDataEmissao
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F3177"))
            .Items.Add(Funcoes.LoadString("F3178"))
        End With

        With CBDataReg
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F3252"))
            .Items.Add(Funcoes.LoadString("F3178"))
        End With

        ' Three fixed entries, at indices 0, 1 and 2, in the order added.
        With CBPedidosManAprovar
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F4414"))
            .Items.Add(Funcoes.LoadString("F4415"))
            .Items.Add(Funcoes.LoadString("F4416"))
        End With

        ' Each menu caption shows the loaded label plus the literal token that the matching click
        ' handler inserts into the title template. The visible token therefore always equals the
        ' inserted one.
        CMOTTituloTipoTrabalho.Text = Funcoes.LoadString("F0276") + " [DscTipTrb]"
        CMOTTituloCodObjeto.Text = Funcoes.LoadString("F1346") + " [CodObjeto]"
        CMOTTituloDscObjeto.Text = Funcoes.LoadString("F0596") + " [DscObjeto]"
        CMOTTituloUser01.Text = Funcoes.LoadString("F0711") + " 01 [OTUser01]"
        CMOTTituloUser02.Text = Funcoes.LoadString("F0711") + " 02 [OTUser02]"
        CMOTTituloOrgao.Text = Funcoes.LoadString("F1639") + " [CodOrgao]"
        CMOTTituloCausa.Text = Funcoes.LoadString("F1624") + " [DscCausa]"
        CMOTTituloSintoma.Text = Funcoes.LoadString("F1632") + " [DscSintom]"
        CMPedidosManTituloCodObjeto.Text = Funcoes.LoadString("F1346") + " [CodObjeto]"
        CMPedidosManTituloDscObjeto.Text = Funcoes.LoadString("F0596") + " [DscObjeto]"
        CMPedidosManTituloOrgao.Text = Funcoes.LoadString("F1639") + " [CodOrgao]"
        CMPedidosManTituloCausa.Text = Funcoes.LoadString("F1624") + " [DscCausa]"
        CMPedidosManTituloSintoma.Text = Funcoes.LoadString("F1632") + " [DscSintom]"
        ' These three menu items form the choice group for CodDocCustoSaidas, and their click
        ' handlers below keep exactly one of them checked.
        CMDocCustoSaidasUm.Text = Funcoes.LoadString("F5078")
        CMDocCustoSaidasUltimo.Text = Funcoes.LoadString("F5079")
        CMDocCustoSaidasNenhum.Text = Funcoes.LoadString("F5080")

        ' Tooltips are attached to the three selection buttons. SelDocumentos and SelImagens are
        ' also enabled or disabled by their location check boxes.
        With ToolTip
            .SetToolTip(SelDocumentos, Funcoes.LoadString("F2372"))
            .SetToolTip(SelImagens, Funcoes.LoadString("F2373"))
            .SetToolTip(SelFichPrograma, Funcoes.LoadString("F2641"))
        End With

        ' The "Geral" tab is selected before the settings are loaded, so the form always opens on
        ' that tab whatever was shown before.
        SeleccionarTabulador("Geral")

        ' CarregarConfGerais fills the controls with the stored values. Any CheckedChanged handler
        ' below also fires for values it sets in code.
        CarregarConfGerais()

        ' When VerificarAcesso returns False for the current user and "WIZ001", only OK is
        ' disabled. The form still loads and shows every value, so the settings can be viewed but
        ' not confirmed.
        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ001", False) = False Then OK.Enabled = False

        ' For these three Principal.Produto values, whole table sections are hidden. Because this
        ' runs after CarregarConfGerais, it overrides anything the load set on these controls.
        If Principal.Produto = "AWWE" Or Principal.Produto = "IWWE" Or Principal.Produto = "MWWE" Then
            TBLGeralActualizacoes.Visible = False
            TBLGeralActiveDirectory.Visible = False
            TBLGeralRegAlteracoes.Visible = False
            TBLGeralTempoInatividade.Visible = False
            TBLParqueRAMO.Visible = False
            ' CBOTPrefixo is forced off and locked, replacing any loaded value, so the option
            ' cannot stay on for these products.
            CBOTPrefixo.Checked = False
            CBOTPrefixo.Enabled = False
            ' These section headers are only greyed. Their controls stay visible and usable,
            ' unlike the tables hidden above.
            LBPedMan.ForeColor = Color.Gray
            TBLMateriaisGesStosk.Visible = False
            TBLMateriaisEntradas.Visible = False
            TBLMateriaisSaidas.Visible = False
            TBLMateriaisAnaliseABC.Visible = False
            LBReqMat.ForeColor = Color.Gray
            LBEncomendas.ForeColor = Color.Gray
            LBReqCmp.ForeColor = Color.Gray
        End If

    End Sub

    ''' <summary>
    ''' Dominio can be edited only while CBBloquearUtilizador is checked.
    ''' </summary>
    Private Sub CBBloquearUtilizador_CheckedChanged(sender As Object, e As EventArgs) Handles CBBloquearUtilizador.CheckedChanged
        Dominio.Enabled = CBBloquearUtilizador.Checked
    End Sub

    ''' <summary>
    ''' Any change to CBCusto, whether from the user or from code, makes VerificarRegOutros run
    ''' again.
    ''' </summary>
    Private Sub CBCusto_CheckedChanged(sender As Object, e As EventArgs) Handles CBCusto.CheckedChanged
        VerificarRegOutros()
    End Sub

    ''' <summary>
    ''' One handler covers five combo boxes. WinForms passes HandledMouseEventArgs for MouseWheel,
    ''' and marking it handled stops the wheel from changing the selection while the user scrolls
    ''' over the form.
    ''' </summary>
    Private Sub CBDataEmissao_MouseWheel(sender As Object, e As MouseEventArgs) Handles CBDataEmissao.MouseWheel, CBOTAlarmeSistematicasUNAmarelo.MouseWheel, CBOTAlarmeSistematicasUNLaranja.MouseWheel, CBPedidosManAprovar.MouseWheel, CBDataReg.MouseWheel
        DirectCast(e, HandledMouseEventArgs).Handled = True
    End Sub

    ''' <summary>
    ''' The path box and its select button follow the check box together, so a location can be typed
    ''' or picked only while the option is on. The next handler does the same for images.
    ''' </summary>
    Private Sub CBLocDocumentos_CheckedChanged(sender As Object, e As EventArgs) Handles CBLocDocumentos.CheckedChanged
        LocDocumentos.Enabled = CBLocDocumentos.Checked : SelDocumentos.Enabled = CBLocDocumentos.Checked
    End Sub

    Private Sub CBLocImagens_CheckedChanged(sender As Object, e As EventArgs) Handles CBLocImagens.CheckedChanged
        LocImagens.Enabled = CBLocImagens.Checked : SelImagens.Enabled = CBLocImagens.Checked
    End Sub

    ''' <summary>
    ''' This handler uses CheckStateChanged, unlike the others, which use CheckedChanged. The
    ''' template box is editable only while CBOTTitulo is checked.
    ''' </summary>
    Private Sub CBOTTitulo_CheckStateChanged(sender As Object, e As EventArgs) Handles CBOTTitulo.CheckStateChanged
        Me.RTBOTTitulo.Enabled = Me.CBOTTitulo.Checked
    End Sub

    ''' <summary>
    ''' This handler and the one for CBPedidosManVerificarOT keep one rule: VerificarOT checked
    ''' implies InfoOT checked. Unchecking InfoOT here unchecks VerificarOT. That raises
    ''' VerificarOT's handler, which does nothing for an unchecked box, so the two never loop.
    ''' </summary>
    Private Sub CBPedidosManInfoOT_CheckedChanged(sender As Object, e As EventArgs) Handles CBPedidosManInfoOT.CheckedChanged
        If CBPedidosManInfoOT.Checked = False Then CBPedidosManVerificarOT.Checked = False
    End Sub

    ''' <summary>
    ''' The request title template is editable only while CBPedidosManTitulo is checked.
    ''' </summary>
    Private Sub CBPedidosManTitulo_CheckedChanged(sender As Object, e As EventArgs) Handles CBPedidosManTitulo.CheckedChanged
        Me.RTBPedidosManTitulo.Enabled = Me.CBPedidosManTitulo.Checked
    End Sub

    ''' <summary>
    ''' Checking VerificarOT forces InfoOT on. InfoOT's handler then sees Checked = True and leaves
    ''' VerificarOT alone, so no loop results.
    ''' </summary>
    Private Sub CBPedidosManVerificarOT_CheckedChanged(sender As Object, e As EventArgs) Handles CBPedidosManVerificarOT.CheckedChanged
        If CBPedidosManVerificarOT.Checked = True Then CBPedidosManInfoOT.Checked = True
    End Sub

    ''' <summary>
    ''' The sequence field, its format label and the sequence check box all follow CBRegONumAuto.
    ''' </summary>
    Private Sub CBRegONumAuto_CheckedChanged(sender As Object, e As EventArgs) Handles CBRegONumAuto.CheckedChanged
        NSeqRegO.Enabled = CBRegONumAuto.Checked : LBRegOFormato.Enabled = CBRegONumAuto.Checked : CBRegONumSeq.Enabled = CBRegONumAuto.Checked
        ' CBRegONumSeq is also cleared, so it can never be left checked while disabled.
        If CBRegONumAuto.Checked = False Then CBRegONumSeq.Checked = False
    End Sub

    ''' <summary>
    ''' Along with enabling the minutes field, this sets TempoInactivadeAlteredo on every change of
    ''' Checked. That includes a change made in code, so a value set while loading also raises the
    ''' flag.
    ''' </summary>
    Private Sub CBTempoInatividade_CheckedChanged(sender As Object, e As EventArgs) Handles CBTempoInatividade.CheckedChanged
        Me.MinTempoInatividade.Enabled = CBTempoInatividade.Checked : Me.TempoInactivadeAlteredo = True
    End Sub

    ''' <summary>
    ''' One handler serves the six class boxes. Selecting all text on focus means typing replaces
    ''' the whole value.
    ''' </summary>
    Private Sub ClasseArtigoA_GotFocus(sender As Object, e As EventArgs) Handles ClasseObjA.GotFocus, ClasseObjB.GotFocus, ClasseObjC.GotFocus, ClasseArtigoA.GotFocus, ClasseArtigoB.GotFocus, ClasseArtigoC.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub ClasseArtigoA_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ClasseObjA.KeyPress, ClasseObjB.KeyPress, ClasseObjC.KeyPress, ClasseArtigoA.KeyPress, ClasseArtigoB.KeyPress, ClasseArtigoC.KeyPress
        ' Each typed character goes to ValidarNumeroInteiro as a one-character string, and the key
        ' is replaced with the first character of the result. Whatever that function returns is
        ' what reaches the box.
        e.KeyChar = CChar(Funcoes.ValidarNumeroInteiro(CStr(e.KeyChar)))
    End Sub

    ''' <summary>
    ''' The three CMDocCustoSaidas handlers act only when the clicked item is not already checked,
    ''' so clicking the current choice changes nothing. Otherwise they check the clicked item and
    ''' uncheck the other two.
    ''' </summary>
    Private Sub CMDocCustoSaidasNenhum_Click(sender As Object, e As EventArgs) Handles CMDocCustoSaidasNenhum.Click
        If CMDocCustoSaidasNenhum.Checked = False Then
            CMDocCustoSaidasUm.Checked = False : CMDocCustoSaidasUltimo.Checked = False : CMDocCustoSaidasNenhum.Checked = True
            ' With "none" chosen, the stored code and its text are wiped and the box is locked, so
            ' no document code survives this choice.
            CodDocCustoSaidas.Tag = "" : CodDocCustoSaidas.Text = "" : CodDocCustoSaidas.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The "last" choice clears and locks CodDocCustoSaidas the same way as "none", so neither
    ''' choice keeps a code.
    ''' </summary>
    Private Sub CMDocCustoSaidasUltimo_Click(sender As Object, e As EventArgs) Handles CMDocCustoSaidasUltimo.Click
        If CMDocCustoSaidasUltimo.Checked = False Then
            CMDocCustoSaidasUm.Checked = False : CMDocCustoSaidasUltimo.Checked = True : CMDocCustoSaidasNenhum.Checked = False
            CodDocCustoSaidas.Tag = "" : CodDocCustoSaidas.Text = "" : CodDocCustoSaidas.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The "one" choice is the only one that unlocks CodDocCustoSaidas. It also calls
    ''' CarregarCodGastos, and it leaves the text and Tag as they are.
    ''' </summary>
    Private Sub CMDocCustoSaidasUm_Click(sender As Object, e As EventArgs) Handles CMDocCustoSaidasUm.Click
        If CMDocCustoSaidasUm.Checked = False Then
            CMDocCustoSaidasUm.Checked = True : CMDocCustoSaidasUltimo.Checked = False : CMDocCustoSaidasNenhum.Checked = False
            CarregarCodGastos() : CodDocCustoSaidas.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The eight CMOTTitulo handlers insert their token at the caret of RTBOTTitulo, replacing any
    ''' selected text. They insert only when the token is not already in the text. For example, with
    ''' the text "[CodObjeto] " and the caret at the end, clicking Causa gives "[CodObjeto]
    ''' [DscCausa] ", and clicking it again changes nothing.
    ''' </summary>
    Private Sub CMOTTituloCausa_Click(sender As Object, e As EventArgs) Handles CMOTTituloCausa.Click
        If RTBOTTitulo.Text.Contains("[DscCausa]") = False Then RTBOTTitulo.SelectedText = "[DscCausa] "
    End Sub

    Private Sub CMOTTituloCodObjeto_Click(sender As Object, e As EventArgs) Handles CMOTTituloCodObjeto.Click
        If RTBOTTitulo.Text.Contains("[CodObjeto]") = False Then RTBOTTitulo.SelectedText = "[CodObjeto] "
    End Sub

    Private Sub CMOTTituloDscObjeto_Click(sender As Object, e As EventArgs) Handles CMOTTituloDscObjeto.Click
        If RTBOTTitulo.Text.Contains("[DscObjeto]") = False Then RTBOTTitulo.SelectedText = "[DscObjeto] "
    End Sub

    Private Sub CMOTTituloOrgao_Click(sender As Object, e As EventArgs) Handles CMOTTituloOrgao.Click
        If RTBOTTitulo.Text.Contains("[CodOrgao]") = False Then RTBOTTitulo.SelectedText = "[CodOrgao] "
    End Sub

    Private Sub CMOTTituloSintoma_Click(sender As Object, e As EventArgs) Handles CMOTTituloSintoma.Click
        If RTBOTTitulo.Text.Contains("[DscSintom]") = False Then RTBOTTitulo.SelectedText = "[DscSintom] "
    End Sub

    Private Sub CMOTTituloTipoTrabalho_Click(sender As Object, e As EventArgs) Handles CMOTTituloTipoTrabalho.Click
        If RTBOTTitulo.Text.Contains("[DscTipTrb]") = False Then RTBOTTitulo.SelectedText = "[DscTipTrb] "
    End Sub

    Private Sub CMOTTituloUser01_Click(sender As Object, e As EventArgs) Handles CMOTTituloUser01.Click
        If RTBOTTitulo.Text.Contains("[OTUser01]") = False Then RTBOTTitulo.SelectedText = "[OTUser01] "
    End Sub

    Private Sub CMOTTituloUser02_Click(sender As Object, e As EventArgs) Handles CMOTTituloUser02.Click
        If RTBOTTitulo.Text.Contains("[OTUser02]") = False Then RTBOTTitulo.SelectedText = "[OTUser02] "
    End Sub

    ''' <summary>
    ''' The CMPedidosManTitulo handlers apply the same rule to RTBPedidosManTitulo: a token is
    ''' inserted at the caret only if it is not yet present, followed by a space to separate it from
    ''' the next token.
    ''' </summary>
    Private Sub CMPedidosManTituloCausa_Click(sender As Object, e As EventArgs) Handles CMPedidosManTituloCausa.Click
        If RTBPedidosManTitulo.Text.Contains("[DscCausa]") = False Then RTBPedidosManTitulo.SelectedText = "[DscCausa] "
    End Sub

    Private Sub CMPedidosManTituloCodObjeto_Click(sender As Object, e As EventArgs) Handles CMPedidosManTituloCodObjeto.Click
        If RTBPedidosManTitulo.Text.Contains("[CodObjeto]") = False Then RTBPedidosManTitulo.SelectedText = "[CodObjeto] "
    End Sub

    Private Sub CMPedidosManTituloDscObjeto_Click(sender As Object, e As EventArgs) Handles CMPedidosManTituloDscObjeto.Click
        If RTBPedidosManTitulo.Text.Contains("[DscObjeto]") = False Then RTBPedidosManTitulo.SelectedText = "[DscObjeto] "
    End Sub

    Private Sub CMPedidosManTituloOrgao_Click(sender As Object, e As EventArgs) Handles CMPedidosManTituloOrgao.Click
        If RTBPedidosManTitulo.Text.Contains("[CodOrgao]") = False Then RTBPedidosManTitulo.SelectedText = "[CodOrgao] "
    End Sub

    Private Sub CMPedidosManTituloSintoma_Click(sender As Object, e As EventArgs) Handles CMPedidosManTituloSintoma.Click
        If RTBPedidosManTitulo.Text.Contains("[DscSintom]") = False Then RTBPedidosManTitulo.SelectedText = "[DscSintom] "
    End Sub

    ''' <summary>
    ''' All eight code boxes select their whole text on focus, so typing a new code replaces the old
    ''' one instead of appending to it.
    ''' </summary>
    Private Sub CodDocCusto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodHorTrab.GotFocus, CodRubEntradas.GotFocus, CodDocCustoSaidas.GotFocus, CodRubSaidas.GotFocus, CodRubArtigos.GotFocus, CodRubOutros.GotFocus, CodRubHH.GotFocus, CodRubAbastecimentos.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the document picker for CodDocCustoSaidas. This handler and the KeyDown handlers
    ''' that follow call their own Seleccionar routine.
    ''' </summary>
    Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodDocCustoSaidas.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarDocumentosCusto()
    End Sub

    ''' <summary>
    ''' On leaving the box, Tag is brought in line with the text before CarregarDocumentoCusto runs.
    ''' Empty text clears Tag. A non-empty Tag is kept if the text still starts with its uppercased
    ''' form; otherwise the text becomes the new Tag. An empty Tag also takes the text.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodDocCustoSaidas.LostFocus
        If CodDocCustoSaidas.Text = "" Then
            CodDocCustoSaidas.Tag = ""
        ElseIf CodDocCustoSaidas.Tag <> "" Then
            ' For example, with Tag "ab" and text "AB12", the text starts with "AB", so Tag stays
            ' "ab". With text "XY", Tag becomes "XY".
            If CodDocCustoSaidas.Text.StartsWith(CodDocCustoSaidas.Tag.ToString.ToUpper) = False Then
                CodDocCustoSaidas.Tag = CodDocCustoSaidas.Text
            End If
        Else
            CodDocCustoSaidas.Tag = CodDocCustoSaidas.Text
        End If
        ' The load runs on every exit from the box, including when the text is empty and Tag has
        ' just been cleared.
        CarregarDocumentoCusto()
    End Sub

    ''' <summary>
    ''' Shared by all eight code boxes. Tag is cleared as soon as the text stops starting with the
    ''' uppercased Tag, so LostFocus then treats the text as a new entry. For example, with Tag
    ''' "R01", the text "R012" keeps it but "R0" clears it. The IsNot Nothing check covers boxes
    ''' whose Tag was never assigned.
    ''' </summary>
    Private Sub CodDocCusto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodHorTrab.TextChanged, CodRubEntradas.TextChanged, CodDocCustoSaidas.TextChanged, CodRubSaidas.TextChanged, CodRubArtigos.TextChanged, CodRubOutros.TextChanged, CodRubHH.TextChanged, CodRubAbastecimentos.TextChanged
        With DirectCast(sender, TextBox)
            If .Tag IsNot Nothing AndAlso .Text.StartsWith(.Tag.ToString.ToUpper) = False Then .Tag = ""
        End With
    End Sub

    ''' <summary>
    ''' F4 opens the work-schedule picker instead of waiting for a typed code.
    ''' </summary>
    Private Sub CodHorTrab_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodHorTrab.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarHorarioTrabalho()
    End Sub

    ''' <summary>
    ''' This follows the same Tag rule as CodDocCustoSaidas, except that the comparison uses Tag as
    ''' it is, without uppercasing. With Tag "H1", the text "H1A" keeps it, while "h1A" makes Tag
    ''' become "h1A". CarregarHorarioTrabalho then runs on every exit.
    ''' </summary>
    Private Sub CodHorTrab_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodHorTrab.LostFocus
        If CodHorTrab.Text = "" Then
            CodHorTrab.Tag = ""
        ElseIf CodHorTrab.Tag <> "" Then
            If CodHorTrab.Text.StartsWith(CodHorTrab.Tag) = False Then
                CodHorTrab.Tag = CodHorTrab.Text
            End If
        Else
            CodHorTrab.Tag = CodHorTrab.Text
        End If
        ' This runs even when the text is empty, so clearing the box also triggers a load.
        CarregarHorarioTrabalho()
    End Sub

    ''' <summary>
    ''' Each Rub code box has the same trio of handlers: F4 opens its picker, a typed "." clears
    ''' Tag, and LostFocus updates Tag and then calls its Carregar routine.
    ''' </summary>
    Private Sub CodRubAbastecimentos_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubAbastecimentos.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubAbastecimentos()
    End Sub

    Private Sub CodRubAbastecimentos_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodRubAbastecimentos.KeyPress
        ' KeyPress runs before the character reaches the text. Clearing Tag here makes the coming
        ' LostFocus take the empty-Tag path and store the whole text as the new Tag.
        If e.KeyChar = "." Then CodRubAbastecimentos.Tag = ""
    End Sub

    ''' <summary>
    ''' Same rule as the other code boxes: empty text clears Tag, and a Tag that the text no longer
    ''' starts with, compared case-sensitively, is replaced by the text.
    ''' </summary>
    Private Sub CodRubAbastecimentos_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodRubAbastecimentos.LostFocus
        If CodRubAbastecimentos.Text = "" Then
            CodRubAbastecimentos.Tag = ""
        ElseIf CodRubAbastecimentos.Tag <> "" Then
            If CodRubAbastecimentos.Text.StartsWith(CodRubAbastecimentos.Tag) = False Then
                CodRubAbastecimentos.Tag = CodRubAbastecimentos.Text
            End If
        Else
            CodRubAbastecimentos.Tag = CodRubAbastecimentos.Text
        End If
        ' CarregarRubAbastecimentos runs on every exit, after Tag has been updated.
        CarregarRubAbastecimentos()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the article cost heading.
    ''' </summary>
    Private Sub CodRubArtigos_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubArtigos.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubArtigos()
    End Sub

    ''' <summary>
    ''' A typed "." clears Tag so the next LostFocus stores the full text.
    ''' </summary>
    Private Sub CodRubArtigos_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodRubArtigos.KeyPress
        If e.KeyChar = "." Then CodRubArtigos.Tag = ""
    End Sub

    ''' <summary>
    ''' The same Tag reconciliation as above is followed by CarregarRubArtigos on every exit from
    ''' the box.
    ''' </summary>
    Private Sub CodRubArtigos_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodRubArtigos.LostFocus
        If CodRubArtigos.Text = "" Then
            CodRubArtigos.Tag = ""
        ElseIf CodRubArtigos.Tag <> "" Then
            If CodRubArtigos.Text.StartsWith(CodRubArtigos.Tag) = False Then
                CodRubArtigos.Tag = CodRubArtigos.Text
            End If
        Else
            CodRubArtigos.Tag = CodRubArtigos.Text
        End If
        CarregarRubArtigos()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the entries cost heading.
    ''' </summary>
    Private Sub CodRubEntradas_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubEntradas.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubEntradas()
    End Sub

    ''' <summary>
    ''' A typed "." clears Tag, so on LostFocus the current text becomes the new Tag.
    ''' </summary>
    Private Sub CodRubEntradas_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodRubEntradas.KeyPress
        If e.KeyChar = "." Then CodRubEntradas.Tag = ""
    End Sub

    ''' <summary>
    ''' CarregarRubEntradas always runs after Tag is updated: empty text clears Tag, and text that
    ''' no longer starts with Tag replaces it.
    ''' </summary>
    Private Sub CodRubEntradas_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodRubEntradas.LostFocus
        If CodRubEntradas.Text = "" Then
            CodRubEntradas.Tag = ""
        ElseIf CodRubEntradas.Tag <> "" Then
            If CodRubEntradas.Text.StartsWith(CodRubEntradas.Tag) = False Then
                CodRubEntradas.Tag = CodRubEntradas.Text
            End If
        Else
            CodRubEntradas.Tag = CodRubEntradas.Text
        End If
        CarregarRubEntradas()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the HH cost heading.
    ''' </summary>
    Private Sub CodRubHH_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubHH.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubHH()
    End Sub

    ''' <summary>
    ''' A typed "." clears Tag, so leaving the box stores the whole text as the new Tag.
    ''' </summary>
    Private Sub CodRubHH_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodRubHH.KeyPress
        If e.KeyChar = "." Then CodRubHH.Tag = ""
    End Sub

    ''' <summary>
    ''' Empty text clears Tag, and text that no longer starts with Tag, compared case-sensitively,
    ''' replaces it. CarregarRubHH then runs on every exit.
    ''' </summary>
    Private Sub CodRubHH_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodRubHH.LostFocus
        If CodRubHH.Text = "" Then
            CodRubHH.Tag = ""
        ElseIf CodRubHH.Tag <> "" Then
            If CodRubHH.Text.StartsWith(CodRubHH.Tag) = False Then
                CodRubHH.Tag = CodRubHH.Text
            End If
        Else
            CodRubHH.Tag = CodRubHH.Text
        End If
        CarregarRubHH()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the other cost heading, like the KeyDown handlers above.
    ''' </summary>
    Private Sub CodRubOutros_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodRubOutros.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubOutros()
    End Sub

End Class
