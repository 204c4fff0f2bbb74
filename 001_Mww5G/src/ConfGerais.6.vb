' Fills the general settings form from the single row of the Options table and then loads the
' dependent lists and titles. One SELECT pulls every column, and each control receives the stored
' value or a fixed default when the column is NULL. Some flags also enable or disable their
' companion fields, and some codes are parked in control Tag properties before the CarregarRub…
' and CarregarHorarioTrabalho calls at the end run. The order matters: the title and format
' helpers at the bottom read checkbox states set inside the row block.
Imports Mvwcls
Imports GalteTra
Imports ObsaRen


Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only the first row of Options, so any extra rows are ignored. If no row exists, the
    ''' controls keep whatever values they already had, but every step after the Using block still
    ''' runs.
    ''' </summary>
    Public Sub CarregarConfGerais()
        ' Holds the SQL text sent to BDSelect; the column list must match every name read through
        ' .Item below, or that read fails.
        Dim Linhas As String

        Linhas = String.Empty

        '--------------------------------------------------------
        '* Configuração do Windows Manutenção - Options - ID=A1 *
        '--------------------------------------------------------

        Linhas = "SELECT FlgFilDoc, LocFilDoc, FlgFilImg, LocFilImg, LocFilPrg, FlgUltVer, FlgActDir, NamActDir, FlgAudLog, ChgAudLog, FlgTmpIdl, MinTmpIdl, " _
               + "NomCmlEmp, NroCtbEmp, EndEmpres, CodPstEmp, LclEmpres, CidEmpres, TelEmpres, FaxEmpres, Email_Emp, WebUrlEmp, PasEmpres, ObsEmpres, " _
               + "CodHorTrb, HorIniTrb, HorFimTrb, HorIniAlm, HorFimAlm, FlgRegPnt, FlgFimTrb, " _
               + "ObjClassA, ObjClassB, ObjClassC, CodTipClb, FlgOrdClb, FlgRegPro, PctDiaAlm, FlgDiaAlm, NroDiaAlm, PctDiaLrj, FlgDiaLrj, NroDiaLrj, FlgEmiClb, FlgDatEmi, FlgDatReg, FlgDatEnc, " _
               + "CriClb01, CriClb02, CriClb03, CriClb04, NroHorOt1, NroHorOt2, NroHorOt3, NroHorOt4, DscOrdClb, FlgSugFim, FlgRegFim, FunCnrSis, ConOrdClb, NroOrdClb, " _
               + "DatAltPed, NowPedMan, AprPedMan, FunAprPed, ClbPedMan, FunClbPed, VerTrfClb, ConPedMan, NroConPed, GraSatPed, ConNewPed, DscPedTrb, CodObjNiv, " _
               + "CriPts01, CriPts02, CriPts03, NroHorEme, NroHorUrg, NroHorNor, " _
               + "CodClasse, CodFamlia, CodSubFml, NroSeqArt, FlgCodArt, FlgExsCst, CstMesArt, RubEntrda, TipDocSda, CodDocSda, RubSaida_, " _
               + "ArtClassA, ArtClassB, ArtClassC, " _
               + "AprPedMat, ConPedMat, NroPedMat, ArzPedMat, EncPrepar, UltLclEnt, FlgVlrEnc, AprPedCmp, ConPedCmp, NroPedCmp, CodTipCst, CodTaxIva, CodMoeda_, " _
               + "NroAutSrv, NroSeqSrv, DocAutSrv, RubCombus, RubArtigo, RubMaobra, RubOutros " _
               + "FROM Options"

        ' The Using block disposes the DataSet when loading finishes, including when an exception
        ' is caught inside.
        Using DsTabela As DataSet = BDSelect(Linhas)

            ' Guards against a result with no table or no rows, so Rows(0) is never read from an
            ' empty result.
            If DsTabela.Tables.Count <> 0 AndAlso DsTabela.Tables(0).Rows.Count <> 0 Then

                ' Every assignment sits in a single Try. A bad cast on one column stops all the
                ' assignments after it, and those controls keep their previous values.
                Try
                    With DsTabela.Tables(0).Rows(0)

                        '* Definir as configurações *
                        CBLocDocumentos.Checked = If(Not .IsNull("FlgFilDoc"), .Item("FlgFilDoc"), True)
                        ' Enabled state follows the loaded checkbox value, so the path box and its
                        ' selector are active only when the flag is on. A NULL flag counts as
                        ' True.
                        LocDocumentos.Enabled = CBLocDocumentos.Checked
                        SelDocumentos.Enabled = CBLocDocumentos.Checked
                        LocDocumentos.Text = If(Not .IsNull("LocFilDoc"), .Item("LocFilDoc"), "")
                        CBLocImagens.Checked = If(Not .IsNull("FlgFilImg"), .Item("FlgFilImg"), True)
                        LocImagens.Enabled = CBLocImagens.Checked
                        SelImagens.Enabled = CBLocImagens.Checked
                        LocImagens.Text = If(Not .IsNull("LocFilImg"), .Item("LocFilImg"), "")
                        LocFichPrograma.Text = If(Not .IsNull("LocFilPrg"), .Item("LocFilPrg"), "")
                        CBUltVersao.Checked = If(Not .IsNull("FlgUltVer"), .Item("FlgUltVer"), False)
                        ' The domain field is editable only when this checkbox is loaded as
                        ' checked.
                        CBBloquearUtilizador.Checked = If(Not .IsNull("FlgActDir"), .Item("FlgActDir"), False)
                        Dominio.Enabled = CBBloquearUtilizador.Checked
                        Dominio.Text = If(Not .IsNull("NamActDir"), .Item("NamActDir"), "")
                        CBRegAlteracoes.Checked = If(Not .IsNull("FlgAudLog"), .Item("FlgAudLog"), False)
                        CBMotAlteracoes.Checked = If(Not .IsNull("ChgAudLog"), .Item("ChgAudLog"), False)
                        CBTempoInatividade.Checked = If(Not .IsNull("FlgTmpIdl"), .Item("FlgTmpIdl"), False)
                        MinTempoInatividade.Enabled = CBTempoInatividade.Checked
                        ' A NULL idle time leaves the box empty rather than zero.
                        MinTempoInatividade.Text = If(Not .IsNull("MinTmpIdl"), .Item("MinTmpIdl"), "")

                        NomComercial.Text = If(Not .IsNull("NomCmlEmp"), .Item("NomCmlEmp"), "")
                        NIF.Text = If(Not .IsNull("NroCtbEmp"), .Item("NroCtbEmp"), "")
                        Morada.Text = If(Not .IsNull("EndEmpres"), .Item("EndEmpres"), "")
                        CodPostal.Text = If(Not .IsNull("CodPstEmp"), .Item("CodPstEmp"), "")
                        Localidade.Text = If(Not .IsNull("LclEmpres"), .Item("LclEmpres"), "")
                        Cidade.Text = If(Not .IsNull("CidEmpres"), .Item("CidEmpres"), "")
                        Telefone.Text = If(Not .IsNull("TelEmpres"), .Item("TelEmpres"), "")
                        Fax.Text = If(Not .IsNull("FaxEmpres"), .Item("FaxEmpres"), "")
                        Mail.Text = If(Not .IsNull("Email_Emp"), .Item("Email_Emp"), "")
                        PaginaWeb.Text = If(Not .IsNull("WebUrlEmp"), .Item("WebUrlEmp"), "")
                        Pais.Text = If(Not .IsNull("PasEmpres"), .Item("PasEmpres"), "")
                        Observacoes.Text = If(Not .IsNull("ObsEmpres"), .Item("ObsEmpres"), "")

                        ' The work-schedule code goes into Tag rather than Text;
                        ' CarregarHorarioTrabalho runs after the row is read.
                        CodHorTrab.Tag = If(Not .IsNull("CodHorTrb"), .Item("CodHorTrb"), "")
                        ' Only the hour and minute of the stored value are used, added to today's
                        ' date and shown as HH:mm. For example, a stored 13:45 on any date gives
                        ' "13:45". A NULL gives "08:00", and the next three times fall back the
                        ' same way.
                        HoraInicio.Text = If(.IsNull("HorIniTrb"), Now.Date.AddHours(8), Now.Date.AddHours(CDate(.Item("HorIniTrb")).Hour).AddMinutes(CDate(.Item("HorIniTrb")).Minute)).ToString("HH:mm")
                        HoraFim.Text = If(.IsNull("HorFimTrb"), Now.Date.AddHours(8), Now.Date.AddHours(CDate(.Item("HorFimTrb")).Hour).AddMinutes(CDate(.Item("HorFimTrb")).Minute)).ToString("HH:mm")
                        HoraInicioAlmoco.Text = If(.IsNull("HorIniAlm"), Now.Date.AddHours(8), Now.Date.AddHours(CDate(.Item("HorIniAlm")).Hour).AddMinutes(CDate(.Item("HorIniAlm")).Minute)).ToString("HH:mm")
                        HoraFimAlmoco.Text = If(.IsNull("HorFimAlm"), Now.Date.AddHours(8), Now.Date.AddHours(CDate(.Item("HorFimAlm")).Hour).AddMinutes(CDate(.Item("HorFimAlm")).Minute)).ToString("HH:mm")

                        CBRegPonto.Checked = If(Not .IsNull("FlgRegPnt"), .Item("FlgRegPnt"), False)
                        CBRegAutoHH.Checked = If(Not .IsNull("FlgFimTrb"), .Item("FlgFimTrb"), False)

                        ' Stored class values pass through CInt. NULL defaults are 20, 30 and 50
                        ' for A, B and C.
                        ClasseObjA.Text = If(Not .IsNull("ObjClassA"), CInt(.Item("ObjClassA")), 20)
                        ClasseObjB.Text = If(Not .IsNull("ObjClassB"), CInt(.Item("ObjClassB")), 30)
                        ClasseObjC.Text = If(Not .IsNull("ObjClassC"), CInt(.Item("ObjClassC")), 50)
                        CBOTPrefixo.Checked = If(Not .IsNull("CodTipClb"), .Item("CodTipClb"), False)
                        CBOTBloquearCodOT.Checked = If(Not .IsNull("FlgOrdClb"), .Item("FlgOrdClb"), True)
                        CBOTRegProgramado.Checked = If(Not .IsNull("FlgRegPro"), .Item("FlgRegPro"), False)
                        OTAlarmeSistematicasAmarelo.Text = If(Not .IsNull("PctDiaAlm"), .Item("PctDiaAlm"), 30)
                        ' Index 1 is chosen only when the flag is non-NULL and true. NULL or false
                        ' selects index 0.
                        CBOTAlarmeSistematicasUNAmarelo.SelectedIndex = If(Not .IsNull("FlgDiaAlm") AndAlso CBool(.Item("FlgDiaAlm")), 1, 0)
                        OTAlarmeNaoSistematicasAmarelo.Text = If(Not .IsNull("NroDiaAlm"), .Item("NroDiaAlm"), 30)
                        OTAlarmeSistematicasLaranja.Text = If(Not .IsNull("PctDiaLrj"), .Item("PctDiaLrj"), 30)
                        CBOTAlarmeSistematicasUNLaranja.SelectedIndex = If(Not .IsNull("FlgDiaLrj") AndAlso CBool(.Item("FlgDiaLrj")), 1, 0)
                        OTAlarmeNaoSistematicasLaranja.Text = If(Not .IsNull("NroDiaLrj"), .Item("NroDiaLrj"), 30)
                        ' The stored number is used directly as the index only when it is 0 or 1.
                        ' Any other value, for example 2, and NULL both select index 0.
                        CBDataEmissao.SelectedIndex = If(Not .IsNull("FlgEmiClb") AndAlso (CInt(.Item("FlgEmiClb")) = 0 Or CInt(.Item("FlgEmiClb")) = 1), .Item("FlgEmiClb"), 0)
                        CBOTDataEmissao.Checked = If(Not .IsNull("FlgDatEmi"), .Item("FlgDatEmi"), True)
                        CBDataReg.SelectedIndex = If(Not .IsNull("FlgDatReg") AndAlso (CInt(.Item("FlgDatReg")) = 0 Or CInt(.Item("FlgDatReg")) = 1), .Item("FlgDatReg"), 0)
                        CBOTDataEncerramento.Checked = If(Not .IsNull("FlgDatEnc"), .Item("FlgDatEnc"), False)
                        ' The label uses the stored text unless it is NULL or empty. In those
                        ' cases it falls back to the localized string returned by LoadString.
                        LBOTCritico.Text = If(Not .IsNull("CriClb01") AndAlso .Item("CriClb01") <> "", .Item("CriClb01"), LoadString("F2523"))
                        ' A NULL hour count becomes 0 before conversion through ToDecimal. The
                        ' same pattern applies to the other three hour fields.
                        OTCritico.Text = CDbl(If(Not .IsNull("NroHorOt1"), .Item("NroHorOt1"), 0)).ToDecimal
                        LBOTPrioritario.Text = If(Not .IsNull("CriClb02") AndAlso .Item("CriClb02") <> "", .Item("CriClb02"), LoadString("F3085"))
                        OTPrioritario.Text = CDbl(If(Not .IsNull("NroHorOt2"), .Item("NroHorOt2"), 0)).ToDecimal
                        LBOTUrgente.Text = If(Not .IsNull("CriClb03") AndAlso .Item("CriClb03") <> "", .Item("CriClb03"), LoadString("F3086"))
                        OTUrgente.Text = CDbl(If(Not .IsNull("NroHorOt3"), .Item("NroHorOt3"), 0)).ToDecimal
                        LBOTNormal.Text = If(Not .IsNull("CriClb04") AndAlso .Item("CriClb04") <> "", .Item("CriClb04"), LoadString("F1653"))
                        OTNormal.Text = CDbl(If(Not .IsNull("NroHorOt4"), .Item("NroHorOt4"), 0)).ToDecimal
                        CBOTTitulo.Checked = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), False)
                        ' The OT title editor is enabled only when the title option is loaded as
                        ' checked.
                        RTBOTTitulo.Enabled = CBOTTitulo.Checked
                        CBOTRegFuncSug.Checked = If(Not .IsNull("FlgSugFim"), .Item("FlgSugFim"), True)
                        CBOTRegFunc.Checked = If(Not .IsNull("FlgRegFim"), .Item("FlgRegFim"), True)
                        CBOTFuncSist.Checked = If(Not .IsNull("FunCnrSis"), .Item("FunCnrSis"), True)
                        CBOTEncerrar.Checked = If(Not .IsNull("ConOrdClb"), .Item("ConOrdClb"), False)
                        ' NULL day counts default to 30 here and in the other "dias" fields below.
                        OTEncerrarDias.Text = If(Not .IsNull("NroOrdClb"), .Item("NroOrdClb"), 30)

                        CBPedidosManDataAlterada.Checked = If(Not .IsNull("DatAltPed"), .Item("DatAltPed"), True)
                        CBPedidosManDataActual.Checked = If(Not .IsNull("NowPedMan"), .Item("NowPedMan"), False)
                        ' Maps two flags onto a three-way choice. AprPedMan true gives index 0,
                        ' and it wins even if FunAprPed is also true. Otherwise FunAprPed true
                        ' gives 1, and anything else, including both NULL, gives 2.
                        If Not .IsNull("AprPedMan") AndAlso CBool(.Item("AprPedMan")) Then
                            CBPedidosManAprovar.SelectedIndex = 0
                        Else
                            If Not .IsNull("FunAprPed") AndAlso CBool(.Item("FunAprPed")) Then
                                CBPedidosManAprovar.SelectedIndex = 1
                            Else
                                CBPedidosManAprovar.SelectedIndex = 2
                            End If
                        End If

                        CBPedidosManSemOT.Checked = If(Not .IsNull("ClbPedMan"), .Item("ClbPedMan"), False)
                        CBPedidosManInfoOT.Checked = If(Not .IsNull("FunClbPed"), .Item("FunClbPed"), False)
                        CBPedidosManVerificarOT.Checked = If(Not .IsNull("VerTrfClb"), .Item("VerTrfClb"), False)
                        CBPedidosManConcluir.Checked = If(Not .IsNull("ConPedMan"), .Item("ConPedMan"), True)
                        PedidosManDiasConclusao.Text = If(Not .IsNull("NroConPed"), .Item("NroConPed"), 30)
                        CBPedidosManGrauSatisf.Checked = If(Not .IsNull("GraSatPed"), .Item("GraSatPed"), False)
                        CBPedidosManObrigaConcluir.Checked = If(Not .IsNull("ConNewPed"), .Item("ConNewPed"), False)
                        CBPedidosManTitulo.Checked = If(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), False)
                        RTBPedidosManTitulo.Enabled = CBPedidosManTitulo.Checked
                        CBPedidosManObjNivel.Checked = If(Not .IsNull("CodObjNiv"), .Item("CodObjNiv"), False)
                        LBPedidosManEmergencia.Text = If(Not .IsNull("CriPts01") AndAlso .Item("CriPts01") <> "", .Item("CriPts01"), LoadString("F1651"))
                        ' NULL default hours are 4, 12 and 24 for the three request criticality
                        ' levels.
                        Emergencia.Text = CDbl(If(Not .IsNull("NroHorEme"), .Item("NroHorEme"), 4)).ToDecimal
                        LBPedidosManUrgencia.Text = If(Not .IsNull("CriPts02") AndAlso .Item("CriPts02") <> "", .Item("CriPts02"), LoadString("F1652"))
                        Urgencia.Text = CDbl(If(Not .IsNull("NroHorUrg"), .Item("NroHorUrg"), 12)).ToDecimal
                        LBPedidosManNormal.Text = If(Not .IsNull("CriPts03") AndAlso .Item("CriPts03") <> "", .Item("CriPts03"), LoadString("F1653"))
                        Normal.Text = CDbl(If(Not .IsNull("NroHorNor"), .Item("NroHorNor"), 24)).ToDecimal

                        ' Starts at 5 and is replaced only by a numeric value from 1 to 5. A
                        ' stored 7, a non-numeric value or NULL leaves 5.
                        NClasse.Value = 5
                        If Not .IsNull("CodClasse") AndAlso IsNumeric(.Item("CodClasse")) AndAlso (CInt(.Item("CodClasse")) >= 1 And CInt(.Item("CodClasse")) <= 5) Then
                            NClasse.Value = CInt(.Item("CodClasse"))
                        End If

                        NFamilia.Value = 5
                        If Not .IsNull("CodFamlia") AndAlso IsNumeric(.Item("CodFamlia")) AndAlso (CInt(.Item("CodFamlia")) >= 1 And CInt(.Item("CodFamlia")) <= 5) Then
                            NFamilia.Value = CInt(.Item("CodFamlia"))
                        End If

                        NSubFamilia.Value = 5
                        If Not .IsNull("CodSubFml") AndAlso IsNumeric(.Item("CodSubFml")) AndAlso (CInt(.Item("CodSubFml")) >= 1 And CInt(.Item("CodSubFml")) <= 5) Then
                            NSubFamilia.Value = CInt(.Item("CodSubFml"))
                        End If
                        ' The article sequence length uses the same 1–5 range check but falls back
                        ' to 3 instead of 5.
                        NSeqCodArtigo.Value = 3
                        If Not .IsNull("NroSeqArt") AndAlso IsNumeric(.Item("NroSeqArt")) AndAlso (CInt(.Item("NroSeqArt")) >= 1 And CInt(.Item("NroSeqArt")) <= 5) Then
                            NSeqCodArtigo.Value = CInt(.Item("NroSeqArt"))
                        End If

                        CBRecodificarArtigo.Checked = If(Not .IsNull("FlgCodArt"), .Item("FlgCodArt"), False)
                        CBMateriaisCustoArtigo.Checked = If(Not .IsNull("FlgExsCst"), .Item("FlgExsCst"), False)
                        ' Keeps the value as loaded in Tag, separate from the Checked state the
                        ' user may change later.
                        CBMateriaisCustoArtigo.Tag = CBMateriaisCustoArtigo.Checked
                        CBMateriaisCustoMestreArtigos.Checked = If(Not .IsNull("CstMesArt"), .Item("CstMesArt"), False)
                        ' Stores the entries rubric code in Tag for the CarregarRubEntradas step
                        ' at the end of the method.
                        CodRubEntradas.Tag = If(Not .IsNull("RubEntrda"), .Item("RubEntrda"), "")
                        ' Exactly one of the three radio options is checked for each valid value.
                        ' This one is checked when TipDocSda is NULL or 0, the next only for 1,
                        ' and the last only for 2.
                        CMDocCustoSaidasUm.Checked = If(Not .IsNull("TipDocSda") AndAlso (.IsNull("TipDocSda") OrElse Not .Item("TipDocSda") = 0), False, True)
                        CMDocCustoSaidasUltimo.Checked = If(.IsNull("TipDocSda") OrElse Not .Item("TipDocSda") = 1, False, True)
                        CMDocCustoSaidasNenhum.Checked = If(.IsNull("TipDocSda") OrElse Not .Item("TipDocSda") = 2, False, True)
                        ' The cost document code is kept only when the first radio option is
                        ' selected; otherwise the field is set to an empty string.
                        CodIntDocCusto = If(CMDocCustoSaidasUm.Checked AndAlso Not .IsNull("CodDocSda"), .Item("CodDocSda"), "")
                        ' The cost document field is editable only when the first radio option is
                        ' selected.
                        CodDocCustoSaidas.Enabled = CMDocCustoSaidasUm.Checked
                        CodRubSaidas.Tag = If(Not .IsNull("RubSaida_"), .Item("RubSaida_"), "")

                        ClasseArtigoA.Text = If(Not .IsNull("ArtClassA"), .Item("ArtClassA"), 20)
                        ClasseArtigoB.Text = If(Not .IsNull("ArtClassB"), .Item("ArtClassB"), 30)
                        ClasseArtigoC.Text = If(Not .IsNull("ArtClassC"), .Item("ArtClassC"), 50)
                        CBPedidosMatAprovar.Checked = If(Not .IsNull("AprPedMat"), .Item("AprPedMat"), False)
                        CBPedidosMatConcluir.Checked = If(Not .IsNull("ConPedMat"), .Item("ConPedMat"), True)
                        PedidosMatDiasConclusao.Text = If(Not .IsNull("NroPedMat"), .Item("NroPedMat"), 30)
                        CBPedidosMatArmazem.Checked = If(Not .IsNull("ArzPedMat"), .Item("ArzPedMat"), False)
                        CBEncomendaPreparacao.Checked = If(Not .IsNull("EncPrepar"), .Item("EncPrepar"), True)
                        CBEncomendaLocalEntrega.Checked = If(Not .IsNull("UltLclEnt"), .Item("UltLclEnt"), True)
                        CBEncomendaCustos.Checked = If(Not .IsNull("FlgVlrEnc"), .Item("FlgVlrEnc"), False)
                        CBPedidosCmpAprovar.Checked = If(Not .IsNull("AprPedCmp"), .Item("AprPedCmp"), False)
                        CBPedidosCmpConcluir.Checked = If(Not .IsNull("ConPedCmp"), .Item("ConPedCmp"), True)
                        PedidosCmpDiasConclusao.Text = If(Not .IsNull("NroPedCmp"), .Item("NroPedCmp"), 30)
                        CBCusto.Checked = If(Not .IsNull("CodTipCst"), .Item("CodTipCst"), False)
                        ' VerificarRegOutros runs once CBCusto holds its loaded state, before the
                        ' remaining service fields are filled.
                        VerificarRegOutros()
                        TXIVA.Text = CDbl(If(Not .IsNull("CodTaxIva"), .Item("CodTaxIva"), 0)).ToDecimal
                        Moeda.Text = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                        CBRegONumAuto.Checked = If(Not .IsNull("NroAutSrv"), .Item("NroAutSrv"), True)
                        ' Accepts a sequence length from 1 to 7 and uses 2 otherwise. A
                        ' non-numeric stored value makes CInt throw, which lands in the Catch
                        ' below.
                        NSeqRegO.Value = If(Not .IsNull("NroSeqSrv") AndAlso (CInt(.Item("NroSeqSrv")) >= 1 And CInt(.Item("NroSeqSrv")) <= 7), CInt(.Item("NroSeqSrv")), 2)
                        ' FormatarRegOutros is called after NSeqRegO receives its value, so it
                        ' works from the loaded length.
                        FormatarRegOutros()
                        CBRegONumSeq.Checked = If(Not .IsNull("DocAutSrv"), .Item("DocAutSrv"), False)

                        ' These four rubric codes are parked in Tag and consumed by the matching
                        ' CarregarRub… calls at the end of the method.
                        CodRubAbastecimentos.Tag = If(Not .IsNull("RubCombus"), .Item("RubCombus"), "")
                        CodRubArtigos.Tag = If(Not .IsNull("RubArtigo"), .Item("RubArtigo"), "")
                        CodRubHH.Tag = If(Not .IsNull("RubMaobra"), .Item("RubMaobra"), "")
                        CodRubOutros.Tag = If(Not .IsNull("RubOutros"), .Item("RubOutros"), "")
                    End With
                Catch ex As Exception
                    ' Any exception while applying the row is shown in the Erro dialog with its
                    ' message. Loading then continues after the block.
                    Dim EscreverErro As New Erro With {.Produto = Principal.Produto}
                    EscreverErro.CodErro.Text = ex.Message
                    EscreverErro.ShowDialog()
                End Try

            End If

            '* Terminar as querys abertas *
            DsTabela.Clear()
        End Using

        ' The registration label comes from Propriedades, not from the Options row.
        Registo.Text = Propriedades.NomeEmpresa

        ' Runs after CodHorTrab.Tag has been set from the row, or left unchanged if no row was
        ' read.
        CarregarHorarioTrabalho()

        'Carrega títulos das OT
        If CBOTTitulo.Checked Then
            ' Titles are loaded only when the title option is checked. The changed flag is cleared
            ' afterwards, so the load itself does not count as an edit.
            CarregarOTTitulo()
        End If
        TituloOTAlterado = False

        ' Request titles and their changed flag are handled only for the product codes "AWW",
        ' "IWW" and "MWW". For any other product, TituloPedidoAlterado is left as it was.
        If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
            'Carrega títulos dos Pedidos de Manutenção
            If CBPedidosManTitulo.Checked Then
                CarregarPedidosManTitulo()
            End If
            TituloPedidoAlterado = False
        End If

        '* Carrega o formato do código artigo *
        FormatarCodArtigo()

        '* Carrega a opção de pontos automáticos no código artigo *
        CBPontosArtigo.Checked = Propriedades.PontosAutoCodArtigo

        '* Carrega os Documentos de Entradas de Materiais *
        CarregarRubEntradas()
        '* Carrega as Rubricas de Insentivos que preveem Trabalho Complementar *
        CarregarCodGastos()

        '* Carrega os Documentos de Saidas de Materiais *
        CarregarRubSaidas()
        '* Carrega as Rubricas de Serviços *
        CarregarRubAbastecimentos()
        ' Each rubric loader runs after its Tag code was set above. The order among these loaders
        ' carries no dependency visible in this method.
        CarregarRubArtigos()
        CarregarRubHH()
        CarregarRubOutros()
    End Sub

End Class
