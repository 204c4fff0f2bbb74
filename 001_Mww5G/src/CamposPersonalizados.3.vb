' Loads the captions of a custom-fields settings form from localized strings when it opens, then
' links its check boxes through CheckedChanged rules. The Load handler sets texts through
' Funcoes.LoadString and refills the CBOTCampoObg and CBPedManCampoObg lists. It then calls
' SeleccionarTabulador and CarregarCamposPersonalizados, and last disables OK when
' Funcoes.VerificarAcesso denies "WIZ001" to Principal.Utilizador. The handlers keep each pair of
' value-grouping boxes mutually exclusive and keep the approve-state boxes nested, so that
' mandatory implies visible and visible implies enabled. Setting Checked from code raises
' CheckedChanged again, so these handlers call one another, and each rule stops the chain after
' one step.
Partial Public Class CamposPersonalizados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All captions are set before any list is filled or saved values are loaded, so the form shows
    ''' its final texts from the start. Where the wording depends on the product, a single If picks
    ''' between two keys, as it does for LBCodObjecto.
    ''' </summary>
    Private Sub CamposPersonalizados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funcoes

            ' The window title and the heading label share one key, so they always show the same
            ' text.
            Text = .LoadString("F5240")

            LBCamposPersonalizados.Text = .LoadString("F5240")

            LBMWW.Text = .LoadString("F0020")
            ' The WEB tab label reuses the desktop label's string with " WEB" appended, so a
            ' change to that one key renames both tabs.
            LBMWWWEB.Text = .LoadString("F0020") + " WEB"
            LBMWWParque.Text = .LoadString("F0574")
            ' When Principal.Produto is "AWW" or "AWWE", the label uses key F1523. Any other
            ' product value, an empty one included, falls back to F1059.
            LBCodObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1523", "F1059"))
            ' Both code fields share one base string and differ only by the " 01" or " 02" suffix,
            ' a pattern that repeats for every numbered code pair below.
            LBCodObj1.Text = .LoadString("F0711") + " 01"
            LBCodObj2.Text = .LoadString("F0711") + " 02"
            LBCriticidadeObjeto.Text = .LoadString("F2521")
            LBCalibracaoObjeto.Text = .LoadString("F0622")

            LBMWWTrabalhos.Text = .LoadString("F0575")
            LBCodOT.Text = .LoadString("F2634")
            LBCodOT1.Text = .LoadString("F0711") + " 01"
            LBCodOT2.Text = .LoadString("F0711") + " 02"
            CBCodOT1.Text = .LoadString("F3957")
            CBAgrOT1.Text = .LoadString("F3960")
            CBCodOT2.Text = .LoadString("F3957")
            CBAgrOT2.Text = .LoadString("F3960")
            LBOTCampoObg.Text = .LoadString("F3247")
            LBOTCampoObgDestino.Text = .LoadString("F1704")
            CBOTEspecialidadeObg.Text = .LoadString("F0273")
            CBOTResponsavelObg.Text = .LoadString("F0908")
            CBOTOrgao.Text = .LoadString("F1639")
            CBOTSintoma.Text = .LoadString("F4205")
            CBOTCausa.Text = .LoadString("F4206")
            CBOTTarefas.Text = .LoadString("F0937")
            CBOTRegMaoObra.Text = .LoadString("F0723")
            CBOTRepro.Text = .LoadString("F4412")
            LBOTGrauUrgencia.Text = .LoadString("F0928")

            LBMWWPedMan.Text = .LoadString("F1659")
            LBCodPTS.Text = .LoadString("F5229")
            LBCodPedMan01.Text = .LoadString("F0711") + " 01"
            CBCodPedMan01Obg.Text = .LoadString("F3957")
            CBCodPedMan01AgrVlr.Text = .LoadString("F3960")
            ' The "selected values" variant is built from the plain grouping caption plus a second
            ' string, so the two boxes read as related options. The CheckedChanged handlers below
            ' make them exclusive.
            CBCodPedMan01AgrVlrSel.Text = .LoadString("F3960") + " - " + .LoadString("F5311")
            LBCodPedMan02.Text = .LoadString("F0711") + " 02"
            CBCodPedMan02Obg.Text = .LoadString("F3957")
            CBCodPedMan02AgrVlr.Text = .LoadString("F3960")
            CBCodPedMan02AgrVlrSel.Text = .LoadString("F3960") + " - " + .LoadString("F5311")
            LBPedManCampoObg.Text = .LoadString("F3247")
            LBPedManCampoObgDestino.Text = .LoadString("F1704")
            CBPedManSolictObrigatorio.Text = .LoadString("F0273") & " / " & .LoadString("F0013")
            LBPedManGrauUrgencia.Text = .LoadString("F0928")

            LBMWWEncomendas.Text = .LoadString("F2658")
            LBCodEnc.Text = .LoadString("F3959")
            LBCodEnc1.Text = .LoadString("F0711") + " 01"
            CBCodEnc1.Text = .LoadString("F3957")
            CBVlrEnc1.Text = .LoadString("F3960")
            LBCodEnc2.Text = .LoadString("F0711") + " 02"
            CBCodEnc2.Text = .LoadString("F3957")
            CBVlrEnc2.Text = .LoadString("F3960")

            LBMWWReqCmp.Text = .LoadString("F3273")
            LBPedidosCmpObg.Text = .LoadString("F3247")
            CBPedidosCmpObservacoes.Text = .LoadString("F0134") & " - " & .LoadString("F0674")

            LBMWWWEBTrabalhos.Text = .LoadString("F0432")

            LBMWWWEBOTEstados.Text = .LoadString("F5241")
            CBMWWWEBEstadoExecutar.Text = .LoadString("F0003")
            LBMWWWEBEstadoExecutarAss.Text = .LoadString("F5242")
            CBMWWWEBEstadoExecutarVis.Text = .LoadString("F5243")
            CBMWWWEBEstadoExecutarObg.Text = .LoadString("F5244")
            CBMWWWEBEstadoAprovar.Text = .LoadString("F1697")
            LBMWWWEBEstadoAprovarAss.Text = .LoadString("F5242")
            CBMWWWEBEstadoAprovarVis.Text = .LoadString("F5243")
            CBMWWWEBEstadoAprovarObg.Text = .LoadString("F5244")
            LBMWWWEBOT.Text = .LoadString("F0973")
            CBMWWWEBOTVerTarefas.Text = .LoadString("F5245")
            LBMWWWEBOTResponsavel.Text = .LoadString("F0908")
            CBMWWWEBOTResponsavelVis.Text = .LoadString("F5243")
            LBMWWWEBOTDocumentos.Text = .LoadString("F0224")
            CBMWWWEBOTDocumentosVis.Text = .LoadString("F5243")
            LBMWWWEBOTSistema.Text = .LoadString("F0528")
            CBMWWWEBOTSistemaVis.Text = .LoadString("F5243")
            LBMWWWEBOTObjecto.Text = .LoadString("F0051")
            CBMWWWEBOTObjectoVis.Text = .LoadString("F5243")

            LBMWWWEBOTPlaneado.Text = .LoadString("F0303")
            CBMWWWEBOTPlaneadoVis.Text = .LoadString("F5243")

            LBMWWWEBOTPedMan.Text = .LoadString("F5246")
            CBMWWWEBOTPedManVis.Text = .LoadString("F5243")
            CBMWWWEBOTPedManObg.Text = .LoadString("F5244")
            LBMWWWEBOTOrgao.Text = .LoadString("F1639")
            CBMWWWEBOTOrgaoVis.Text = .LoadString("F5243")
            LBMWWWEBOTSintoma.Text = .LoadString("F1632")
            CBMWWWEBOTSintomaVis.Text = .LoadString("F5243")
            LBMWWWEBOTCausa.Text = .LoadString("F1624")
            CBMWWWEBOTCausaVis.Text = .LoadString("F5243")
            LBMWWWEBOTRealizado.Text = .LoadString("F0996")
            CBMWWWEBOTRealizadoVis.Text = .LoadString("F5243")
            LBMWWWEBOTMaoObra.Text = .LoadString("F0044")
            CBMWWWEBOTMaoObraVis.Text = .LoadString("F5243")
            LBMWWWEBOTArtigos.Text = .LoadString("F0431")
            CBMWWWEBOTArtigosVis.Text = .LoadString("F5243")
            LBMWWWEBOTOutros.Text = .LoadString("F0674")
            CBMWWWEBOTOutrosVis.Text = .LoadString("F5243")
            LBMWWWEBOTCod01.Text = .LoadString("F0711") + " 01"
            CBMWWWEBOTCod01Vis.Text = .LoadString("F5243")
            LBMWWWEBOTCod02.Text = .LoadString("F0711") + " 02"
            CBMWWWEBOTCod02Vis.Text = .LoadString("F5243")
            LBMWWWEBOTGrauUrgencia.Text = .LoadString("F0928")
            CBMWWWEBOTGrauUrgenciaVis.Text = .LoadString("F5243")

            LBMWWWEBRegHH.Text = .LoadString("F0723")
            CBMWWWEBRegHH.Text = .LoadString("F5247")

            LBMWWWEBPedMan.Text = .LoadString("F1659")
            CBMWWWEBPedManFMEA.Text = .LoadString("F5248")
            LBMWWWEBPedManGrauUrgencia.Text = .LoadString("F0928")
            CBMWWWEBPedManGrauUrgenciaVis.Text = .LoadString("F5243")
            LBMWWWEBPedManOrcamento.Text = .LoadString("F2216")
            CBMWWWEBPedManOrcamentoVis.Text = .LoadString("F5243")
            LBMWWWEBPedManDescricao.Text = .LoadString("F0137")
            CBMWWWEBPedManDescricaoVis.Text = .LoadString("F5243")
            CBMWWWEBPedManDescricaoObg.Text = .LoadString("F5244")
            LBMWWWEBPedManSolicitante.Text = .LoadString("F0273") & " / " & .LoadString("F0013")
            CBMWWWEBPedManSolicitanteVis.Text = .LoadString("F5243")
            LBMWWWEBPedManObjecto.Text = .LoadString("F0051")
            CBMWWWEBPedManObjectoVis.Text = .LoadString("F5243")
            LBMWWWEBPedManSistema.Text = .LoadString("F0528")
            CBMWWWEBPedManSistemaVis.Text = .LoadString("F5243")
            LBMWWWEBPedManInterventor.Text = .LoadString("F0755")
            CBMWWWEBPedManInterventorVis.Text = .LoadString("F5243")
            CBMWWWEBPedManInterventorObg.Text = .LoadString("F5244")
            LBMWWWEBPedManRegisto.Text = .LoadString("F0112")
            CBMWWWEBPedManRegistoVis.Text = .LoadString("F5243")
            LBMWWWEBPedManOrgao.Text = .LoadString("F1639")
            CBMWWWEBPedManOrgaoVis.Text = .LoadString("F5243")
            CBMWWWEBPedManOrgaoObg.Text = .LoadString("F5244")
            LBMWWWEBPedManSintoma.Text = .LoadString("F1632")
            CBMWWWEBPedManSintomaVis.Text = .LoadString("F5243")
            CBMWWWEBPedManSintomaObg.Text = .LoadString("F5244")
            LBMWWWEBPedManCausa.Text = .LoadString("F1624")
            CBMWWWEBPedManCausaVis.Text = .LoadString("F5243")
            CBMWWWEBPedManCausaObg.Text = .LoadString("F5244")
            LBMWWWEBPedManDocumentos.Text = .LoadString("F0224")
            CBMWWWEBPedManDocumentosVis.Text = .LoadString("F5243")
            LBMWWWEBPedManCod01.Text = .LoadString("F0711") + " 01"
            CBMWWWEBPedManCod01Vis.Text = .LoadString("F5243")
            LBMWWWEBPedManCod02.Text = .LoadString("F0711") + " 02"
            CBMWWWEBPedManCod02Vis.Text = .LoadString("F5243")

            LBMWWWEBMateriais.Text = .LoadString("F0576")
            CBMWWWEBMateriaisReqSaida.Text = .LoadString("F5317")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With

        With CBOTCampoObg.Items
            .Clear()
            .Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Add(Funcoes.LoadString("F0528"))
            .Add(Funcoes.LoadString("F0105"))
        End With

        ' This uses the same three entries, in the same order, as CBOTCampoObg, so both lists
        ' offer identical positions.
        With CBPedManCampoObg.Items
            .Clear()
            .Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Add(Funcoes.LoadString("F0528"))
            .Add(Funcoes.LoadString("F0105"))
        End With

        ' The starting tab is chosen after all texts and list entries exist and before the stored
        ' settings are loaded.
        SeleccionarTabulador("MWWParque")

        '//Actualizar Campos Predefinidos
        CarregarCamposPersonalizados()

        ' The check runs after the settings are loaded, so a user without the right still sees the
        ' current values. Only OK is disabled, which leaves Cancelar available to close the form.
        If Not Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ001", False) Then OK.Enabled = False

    End Sub

    ''' <summary>
    ''' Checking grouping clears grouping-with-selection. The CheckedChanged that this raises on the
    ''' other box finds it unchecked and does nothing, so the pair never loops. Both boxes may still
    ''' be unchecked together.
    ''' </summary>
    Private Sub CBCodPedMan01AgrVlr_CheckedChanged(sender As Object, e As EventArgs) Handles CBCodPedMan01AgrVlr.CheckedChanged
        If CBCodPedMan01AgrVlr.Checked Then
            CBCodPedMan01AgrVlrSel.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the handler above for the same pair in the opposite direction.
    ''' </summary>
    Private Sub CBCodPedMan01AgrVlrSel_CheckedChanged(sender As Object, e As EventArgs) Handles CBCodPedMan01AgrVlrSel.CheckedChanged
        If CBCodPedMan01AgrVlrSel.Checked Then
            CBCodPedMan01AgrVlr.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' This applies the same exclusivity rule to the second request code, independently of the
    ''' first pair.
    ''' </summary>
    Private Sub CBCodPedMan02AgrVlr_CheckedChanged(sender As Object, e As EventArgs) Handles CBCodPedMan02AgrVlr.CheckedChanged
        If CBCodPedMan02AgrVlr.Checked Then
            CBCodPedMan02AgrVlrSel.Checked = False
        End If
    End Sub

    Private Sub CBCodPedMan02AgrVlrSel_CheckedChanged(sender As Object, e As EventArgs) Handles CBCodPedMan02AgrVlrSel.CheckedChanged
        If CBCodPedMan02AgrVlrSel.Checked Then
            CBCodPedMan02AgrVlr.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Unchecking the approve state also clears its visible and mandatory boxes. VerificarOTEstados
    ''' runs on every change, checked or not, and runs after the clearing, so it sees the final
    ''' state of all three boxes.
    ''' </summary>
    Private Sub CBMWWWEBEstadoAprovar_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBEstadoAprovar.CheckedChanged
        If Not CBMWWWEBEstadoAprovar.Checked Then
            CBMWWWEBEstadoAprovarVis.Checked = False
            CBMWWWEBEstadoAprovarObg.Checked = False
        End If
        VerificarOTEstados()
    End Sub

    ''' <summary>
    ''' Mandatory forces the state on and visible. If the approve box was off, turning it on raises
    ''' its handler, which clears nothing because it is now checked and then calls
    ''' VerificarOTEstados. Setting visible then raises the visible handler, which finds approve
    ''' already checked.
    ''' </summary>
    Private Sub CBMWWWEBEstadoAprovarObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBEstadoAprovarObg.CheckedChanged
        If CBMWWWEBEstadoAprovarObg.Checked Then
            CBMWWWEBEstadoAprovar.Checked = True
            CBMWWWEBEstadoAprovarVis.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' This enforces the middle level of the nesting, where visible requires approve and losing
    ''' visible drops mandatory. For example, if all three are checked and visible is unchecked,
    ''' mandatory becomes false while approve stays checked. Unchecking approve instead clears both
    ''' of the others through the handler above.
    ''' </summary>
    Private Sub CBMWWWEBEstadoAprovarVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBEstadoAprovarVis.CheckedChanged
        If CBMWWWEBEstadoAprovarVis.Checked Then
            CBMWWWEBEstadoAprovar.Checked = True
        Else
            CBMWWWEBEstadoAprovarObg.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' This has the same clearing rule as the approve state: turning execute off resets its visible
    ''' and mandatory boxes before VerificarOTEstados runs.
    ''' </summary>
    Private Sub CBMWWWEBEstadoExecutar_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBEstadoExecutar.CheckedChanged
        If Not CBMWWWEBEstadoExecutar.Checked Then
            CBMWWWEBEstadoExecutarVis.Checked = False
            CBMWWWEBEstadoExecutarObg.Checked = False
        End If
        VerificarOTEstados()
    End Sub

End Class
