' Switches the main form between six modules by reconfiguring one shared set of controls.
' ActualizarModulo reads the form-level Modulo string. For that module it repaints the six side
' buttons, sets which toolbar items, Ferramentas submenu entries and context-menu entries are
' visible or enabled, writes captions through LoadString, and shows one content panel. Other form
' state picks a variant inside a branch, so it must already be set before the call: Produto,
' ModoVisualizacaoObjectos, ModoVisualizacaoObjectosTV, ModoVisualizacao, TipoMaterial, TipoCusto
' and OTModoAgrupar. Every call ends with LimparFiltro and by putting focus on TVPrincipal.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All modules share the same toolbar, menus and labels. Each branch therefore assigns most
    ''' items explicitly. Anything a branch leaves unassigned keeps whatever value the previous call
    ''' set, which may belong to another module. A control added to the toolbar or menus must be set
    ''' in every branch, or its state will carry over from the last module shown.
    ''' </summary>
    Public Sub ActualizarModulo()

        ' Each Case is an exact string comparison against Modulo. A value that matches no Case
        ' changes nothing in this Select. Only the filter reset and focus steps after End Select
        ' then run.
        Select Case Modulo

            Case "Dashboard"

                ' The active module's button gets colour (248, 34, 60) and its ...Sel image. The
                ' other five get (57, 68, 76) and their plain image. Every branch assigns all six
                ' buttons, so whichever button was highlighted before is reset whatever module was
                ' active.
                PBDashboard.BackColor = Color.FromArgb(248, 34, 60)
                PBDashboard.Image = My.Resources.Resources.DashboardSel
                PBParque.BackColor = Color.FromArgb(57, 68, 76)
                PBParque.Image = My.Resources.Resources.Parque
                PBTrabalhos.BackColor = Color.FromArgb(57, 68, 76)
                PBTrabalhos.Image = My.Resources.Resources.Trabalhos
                PBMateriais.BackColor = Color.FromArgb(57, 68, 76)
                PBMateriais.Image = My.Resources.Resources.Materiais
                PBEncomendas.BackColor = Color.FromArgb(57, 68, 76)
                PBEncomendas.Image = My.Resources.Resources.Encomendas
                PBCustos.BackColor = Color.FromArgb(57, 68, 76)
                PBCustos.Image = My.Resources.Resources.Custos

                ' The Dashboard hides the record commands (new, print, open, repeat, delete) and
                ' their separators. BFRepetir.Enabled is not touched here, so it keeps the value
                ' left by the previous module while hidden.
                BFNovo.Visible = False
                BFSep1.Visible = False
                BFImprimir.Visible = False
                BFSep2.Visible = False
                BFAbrir.Visible = False
                BFRepetir.Visible = False
                BFExcluir.Visible = False
                BFSep3.Visible = False
                ' Among the top-level toolbar items, only BFIndicadores, BFRelTrabalhos and BFSep4
                ' are shown for the Dashboard. No other branch shows these three.
                BFIndicadores.Visible = True
                BFRelTrabalhos.Visible = True
                BFSep4.Visible = True
                BFVer.Visible = False
                BFRegistos.Visible = False
                BFAnalises.Visible = False
                BFObjectos.Visible = False
                BFPedidosMan.Visible = False
                BFCalendarioOTS.Visible = False
                BFProjectos.Visible = False
                BFTrabalhos.Visible = False
                BFDocumentos.Visible = False
                BFObjAplicados.Visible = False
                BFSubstitutos.Visible = False
                BFPedidosMat.Visible = False
                BFEntradas.Visible = False
                BFSaidas.Visible = False
                BFMateriais.Visible = False
                BFPedidosCmp.Visible = False
                BFEncomendas.Visible = False
                BFOrcCustos.Visible = False
                BFSep5.Visible = False
                BFContratos.Visible = False
                BFSep6.Visible = False

                ' On the Dashboard the Ferramentas menu appears only for Produto "AWW", "IWW" or
                ' "MWW". The Parque branch below tests a different pair, "AWW" or "AWWE".
                If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                    BFFerramentas.Visible = True
                    BFSep7.Visible = True
                    ' Every Ferramentas entry and separator is hidden here except
                    ' BFFerramentasParamAutoMenuItem. The menu therefore opens with that single
                    ' item.
                    BFFerramentasRegistosMenuItem.Visible = False
                    BFFerramentasSep1.Visible = False
                    BFFerramentasAnaliseABCObjectosMenuItem.Visible = False
                    BFFerramentasSep2.Visible = False
                    BFFerramentasArvObjMenuItem.Visible = False
                    BFFerramentasSep3.Visible = False
                    BFFerramentasPlanoTrabMenuItem.Visible = False
                    BFFerramentasSep4.Visible = False
                    BFFerramentasHistOTMenuItem.Visible = False
                    BFFerramentasSep5.Visible = False
                    BFFerramentasObjMultiMenuItem.Visible = False
                    BFFerramentasSep6.Visible = False
                    BFFerramentasOTMultiMenuItem.Visible = False
                    BFFerramentasSep7.Visible = False
                    BFFerramentasMFalhaMenuItem.Visible = False
                    BFFerramentasSep8.Visible = False
                    BFFerramentasCargaTrabMenuItem.Visible = False
                    BFFerramentasSep9.Visible = False
                    BFFerramentasInventariosMenuItem.Visible = False
                    BFFerramentasSep10.Visible = False
                    BFFerramentasPedidosCmpMenuItem.Visible = False
                    BFFerramentasSep11.Visible = False
                    BFFerramentasTransferenciasMenuItem.Visible = False
                    BFFerramentasSep12.Visible = False
                    BFFerramentasDevolucoesMenuItem.Visible = False
                    BFFerramentasSep13.Visible = False
                    BFFerramentasReporStockMenuItem.Visible = False
                    BFFerramentasSep14.Visible = False
                    BFFerramentasAnaliseABCArtigosMenuItem.Visible = False
                    BFFerramentasSep15.Visible = False
                    BFFerramentasValStockMenuItem.Visible = False
                    BFFerramentasSep16.Visible = False
                    BFFerramentasArquivarDocCustoMenuItem.Visible = False
                    BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                    BFFerramentasSep17.Visible = False
                    BFFerramentasContratosMenuItem.Visible = False
                    BFFerramentasSep18.Visible = False
                    BFFerramentasGuiasTransporteMenuItem.Visible = False
                    BFFerramentasSep19.Visible = False
                    ' No other branch in this method makes BFFerramentasParamAutoMenuItem visible.
                    BFFerramentasParamAutoMenuItem.Visible = True
                Else
                    ' For other products only the top-level menu and its separator are hidden. The
                    ' submenu items keep the state the last module gave them, which has no visible
                    ' effect while their parent is hidden.
                    BFFerramentas.Visible = False
                    BFSep7.Visible = False
                End If

                ' The tree caption is a single fixed string here, not the "prefix - view" form
                ' used by Parque, Materiais and Custos. LBTVView is hidden and the list caption is
                ' cleared, since LVPanel is hidden on the next lines.
                LBTVPrincipal.Text = LoadString("F4087")
                LBTVView.Visible = False
                LBLVPrincipal.Text = ""
                LVPanel.Visible = False
                LBLVConjunto.Visible = True
                LBLVLimpar.Visible = False
                ' Column index 4 of TBLLVPrincipal gets width 0 here and 30 in every other branch.
                ' This matches LBLVLimpar, which is hidden here and shown elsewhere. The index is
                ' positional, so reordering the designer's columns would change which column
                ' collapses.
                TBLLVPrincipal.ColumnStyles(4).Width = 0
                ' LBLVActualizar's tooltip uses key F4177 only on the Dashboard. All other
                ' branches use F3158.
                ToolTip.SetToolTip(LBLVActualizar, LoadString("F4177"))
                ' DoEvents processes pending window messages, so the changes made so far repaint
                ' before the panels switch. It can also run queued event handlers, such as a
                ' button click, in the middle of this method. Such a handler may see a form that
                ' is only partly configured.
                Application.DoEvents()

                ' Each branch leaves one content panel visible. The Dashboard shows the
                ' placeholder PnlVazio, the same panel used for Materiais/MestreArtigos and for
                ' Custos.
                PnlParque.Visible = False
                PnlTrabalhos.Visible = False
                PnlMateriaisArmazem.Visible = False
                PnlEncomendas.Visible = False
                PnlVazio.Visible = True

            ' Parque shows the full record toolbar plus view, records, analysis and object
            ' commands. Its captions, list context menu and TBLParque layout depend on the product
            ' and the two object view modes.
            Case "Parque"

                PBDashboard.BackColor = Color.FromArgb(57, 68, 76)
                PBDashboard.Image = My.Resources.Resources.Dashboard
                PBParque.BackColor = Color.FromArgb(248, 34, 60)
                PBParque.Image = My.Resources.Resources.ParqueSel
                PBTrabalhos.BackColor = Color.FromArgb(57, 68, 76)
                PBTrabalhos.Image = My.Resources.Resources.Trabalhos
                PBMateriais.BackColor = Color.FromArgb(57, 68, 76)
                PBMateriais.Image = My.Resources.Resources.Materiais
                PBEncomendas.BackColor = Color.FromArgb(57, 68, 76)
                PBEncomendas.Image = My.Resources.Resources.Encomendas
                PBCustos.BackColor = Color.FromArgb(57, 68, 76)
                PBCustos.Image = My.Resources.Resources.Custos

                ' BFRepetir.Enabled is set to True explicitly. This undoes the False that the
                ' Materiais/Armazem or Custos/Documento branch may have left on the same shared
                ' button.
                BFNovo.Visible = True
                BFSep1.Visible = True
                BFImprimir.Visible = True
                BFSep2.Visible = True
                BFAbrir.Visible = True
                BFRepetir.Visible = True
                BFRepetir.Enabled = True
                BFExcluir.Visible = True
                BFSep3.Visible = True
                BFIndicadores.Visible = False
                BFRelTrabalhos.Visible = False
                BFSep4.Visible = False
                ' Within BFVer, the Parque, Viatura, EM and object entries are shown and
                ' BFVerAgruparOT is hidden. Trabalhos shows the opposite selection.
                BFVer.Visible = True
                BFVerParqueMenuItem.Visible = True
                BFVerViaturaMenuItem.Visible = True
                BFVerEMMenuItem.Visible = True
                BFVerSep1.Visible = True
                BFVerObjecto.Visible = True
                BFVerSep2.Visible = False
                BFVerAgruparOT.Visible = False
                BFRegistos.Visible = True
                BFAnalises.Visible = True
                BFObjectos.Visible = True
                BFPedidosMan.Visible = False
                BFCalendarioOTS.Visible = False
                BFProjectos.Visible = False
                BFTrabalhos.Visible = False
                BFDocumentos.Visible = False
                BFObjAplicados.Visible = False
                BFSubstitutos.Visible = False
                BFPedidosMat.Visible = False
                BFEntradas.Visible = False
                BFSaidas.Visible = False
                BFMateriais.Visible = False
                BFPedidosCmp.Visible = False
                BFEncomendas.Visible = False
                BFOrcCustos.Visible = False
                BFSep5.Visible = True
                BFContratos.Visible = False
                BFSep6.Visible = False
                ' In Ferramentas, Parque shows the first five entries with their separators:
                ' records, ABC of objects, object tree, work plan and OT history. Near the end it
                ' also shows Sep17 and the transport guides entry.
                BFFerramentas.Visible = True
                BFSep7.Visible = True
                BFFerramentasRegistosMenuItem.Visible = True
                BFFerramentasSep1.Visible = True
                BFFerramentasAnaliseABCObjectosMenuItem.Visible = True
                BFFerramentasSep2.Visible = True
                BFFerramentasArvObjMenuItem.Visible = True
                BFFerramentasSep3.Visible = True
                BFFerramentasPlanoTrabMenuItem.Visible = True
                BFFerramentasSep4.Visible = True
                BFFerramentasHistOTMenuItem.Visible = True

                ' BFFerramentasObjMultiMenuItem and its separator follow the list/tree mode: shown
                ' for "Lista", hidden for "Arvore". Any other value leaves both as an earlier call
                ' set them.
                If ModoVisualizacaoObjectos = "Lista" Then
                    BFFerramentasObjMultiMenuItem.Visible = True
                    BFFerramentasSep5.Visible = True
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    BFFerramentasSep5.Visible = False
                    BFFerramentasObjMultiMenuItem.Visible = False
                End If

                ' From Sep6 down to ParamAuto, every entry is hidden except Sep17 and the
                ' transport guides entry.
                BFFerramentasSep6.Visible = False
                BFFerramentasOTMultiMenuItem.Visible = False
                BFFerramentasSep7.Visible = False
                BFFerramentasMFalhaMenuItem.Visible = False
                BFFerramentasSep8.Visible = False
                BFFerramentasCargaTrabMenuItem.Visible = False
                BFFerramentasSep9.Visible = False
                BFFerramentasInventariosMenuItem.Visible = False
                BFFerramentasSep10.Visible = False
                BFFerramentasPedidosCmpMenuItem.Visible = False
                BFFerramentasSep11.Visible = False
                BFFerramentasTransferenciasMenuItem.Visible = False
                BFFerramentasSep12.Visible = False
                BFFerramentasDevolucoesMenuItem.Visible = False
                BFFerramentasSep13.Visible = False
                BFFerramentasReporStockMenuItem.Visible = False
                BFFerramentasSep14.Visible = False
                BFFerramentasAnaliseABCArtigosMenuItem.Visible = False
                BFFerramentasSep15.Visible = False
                BFFerramentasValStockMenuItem.Visible = False
                BFFerramentasSep16.Visible = False
                BFFerramentasArquivarDocCustoMenuItem.Visible = False
                BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                BFFerramentasSep17.Visible = True
                BFFerramentasContratosMenuItem.Visible = False
                BFFerramentasSep18.Visible = False
                BFFerramentasGuiasTransporteMenuItem.Visible = True
                BFFerramentasSep19.Visible = False
                BFFerramentasParamAutoMenuItem.Visible = False

                ' Only Parque gives LBTVView a real tooltip (F3081). Materiais and Custos show
                ' LBTVView with an empty tooltip, and the other modules hide it.
                LBTVView.Visible = True
                ToolTip.SetToolTip(LBTVView, LoadString("F3081"))

                ' The tree caption is built as prefix & " - " & view name. The prefix key is F1726
                ' for AWW/AWWE and F0574 otherwise. The view key comes from
                ' ModoVisualizacaoObjectosTV. For example, Produto "AWW" with view "Sistemas"
                ' gives LoadString("F1726") & " - " & LoadString("F0236"). An unlisted view leaves
                ' the previous module's caption in place.
                If Produto = "AWW" Or Produto = "AWWE" Then
                    If ModoVisualizacaoObjectosTV = "CenCusto" Then
                        LBTVPrincipal.Text = LoadString("F1726") & " - " & LoadString("F0220")
                    ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                        LBTVPrincipal.Text = LoadString("F1726") & " - " & LoadString("F0221")
                    ElseIf ModoVisualizacaoObjectosTV = "Sistemas" Then
                        LBTVPrincipal.Text = LoadString("F1726") & " - " & LoadString("F0236")
                    ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                        LBTVPrincipal.Text = LoadString("F1726") & " - " & LoadString("F4089")
                    End If
                    ' For AWW/AWWE the list caption depends only on list/tree mode. It reuses
                    ' F1522 and F2865, the same keys the other products use when ModoVisualizacao
                    ' is "Viatura".
                    If ModoVisualizacaoObjectos = "Lista" Then
                        LBLVPrincipal.Text = LoadString("F1522")
                    ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                        LBLVPrincipal.Text = LoadString("F2865")
                    End If
                Else
                    ' Same four view names and keys as above, with the F0574 prefix instead of
                    ' F1726.
                    If ModoVisualizacaoObjectosTV = "CenCusto" Then
                        LBTVPrincipal.Text = LoadString("F0574") & " - " & LoadString("F0220")
                    ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                        LBTVPrincipal.Text = LoadString("F0574") & " - " & LoadString("F0221")
                    ElseIf ModoVisualizacaoObjectosTV = "Sistemas" Then
                        LBTVPrincipal.Text = LoadString("F0574") & " - " & LoadString("F0236")
                    ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                        LBTVPrincipal.Text = LoadString("F0574") & " - " & LoadString("F4089")
                    End If
                    ' For other products the list caption depends on both ModoVisualizacaoObjectos
                    ' and ModoVisualizacao. The single-line Ifs are independent, so at most one
                    ' matches. For example, "Lista" with "Parque" gives F1084, and "Arvore" with
                    ' "Parque" gives F2864. A ModoVisualizacao outside DMM, Parque and Viatura
                    ' leaves LBLVPrincipal unchanged.
                    If ModoVisualizacaoObjectos = "Lista" Then
                        If ModoVisualizacao = "DMM" Then LBLVPrincipal.Text = LoadString("F4085")
                        If ModoVisualizacao = "Parque" Then LBLVPrincipal.Text = LoadString("F1084")
                        If ModoVisualizacao = "Viatura" Then LBLVPrincipal.Text = LoadString("F1522")
                    ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                        If ModoVisualizacao = "DMM" Then LBLVPrincipal.Text = LoadString("F4086")
                        If ModoVisualizacao = "Parque" Then LBLVPrincipal.Text = LoadString("F2864")
                        If ModoVisualizacao = "Viatura" Then LBLVPrincipal.Text = LoadString("F2865")
                    End If
                End If

                ' These lines reverse the Dashboard's list-area settings: the list panel and
                ' LBLVLimpar are shown again and column 4 goes back to width 30.
                LVPanel.Visible = True
                LBLVConjunto.Visible = True
                LBLVLimpar.Visible = True
                TBLLVPrincipal.ColumnStyles(4).Width = 30
                ToolTip.SetToolTip(LBLVActualizar, LoadString("F3158"))
                Application.DoEvents()

                ' The expand and collapse entries of the Parque list context menu, with their
                ' separator, are shown only in "Arvore" mode. In "Lista" mode they are hidden.
                If ModoVisualizacaoObjectos = "Lista" Then
                    CMLVParqueExpandirMenuItem.Visible = False
                    CMLVParqueFecharMenuItem.Visible = False
                    CMLVParqueSep3.Visible = False
                ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                    CMLVParqueExpandirMenuItem.Visible = True
                    CMLVParqueFecharMenuItem.Visible = True
                    CMLVParqueSep3.Visible = True
                End If

                ' Each module shows at most its own Arvore entry in the TVPrincipal context menu.
                ' Parque is the only module that also shows Tempos, and one of two that show
                ' Parametros (the other is Trabalhos).
                CMTVPrincipalArvoreParque.Visible = True
                CMTVPrincipalArvoreMateriais.Visible = False
                CMTVPrincipalArvoreCustos.Visible = False
                CMTVPrincipalSep4.Visible = True
                CMTVPrincipalTempos.Visible = True
                CMTVPrincipalSep5.Visible = True
                CMTVPrincipalParametros.Visible = True
                CMTVPrincipalSep6.Visible = True

                ' PnlParque is the visible content panel for this module. The other four panels
                ' are hidden so that only one content panel shows.
                PnlParque.Visible = True
                PnlTrabalhos.Visible = False
                PnlMateriaisArmazem.Visible = False
                PnlEncomendas.Visible = False
                PnlVazio.Visible = False

                ' TBLParque has three columns, and the tree view mode decides which one is
                ' collapsed. The collapsed column becomes Absolute with width 0. The other two are
                ' Percent columns of 50 each, and they share whatever width the Absolute columns
                ' leave, so each gets half. An unlisted mode leaves the previous layout in place.
                Select Case ModoVisualizacaoObjectosTV

                    ' "Sistemas" collapses column 1 and splits the width equally between columns 0
                    ' and 2.
                    Case "Sistemas"

                        With TBLParque
                            .ColumnStyles(0).SizeType = SizeType.Percent
                            .ColumnStyles(0).Width = 50
                            .ColumnStyles(1).SizeType = SizeType.Absolute
                            .ColumnStyles(1).Width = 0
                            .ColumnStyles(2).SizeType = SizeType.Percent
                            .ColumnStyles(2).Width = 50
                        End With

                    ' "CenCusto" and "Clientes" produce the same layout: column 0 collapsed,
                    ' columns 1 and 2 equal halves.
                    Case "CenCusto"

                        With TBLParque
                            .ColumnStyles(0).SizeType = SizeType.Absolute
                            .ColumnStyles(0).Width = 0
                            .ColumnStyles(1).SizeType = SizeType.Percent
                            .ColumnStyles(1).Width = 50
                            .ColumnStyles(2).SizeType = SizeType.Percent
                            .ColumnStyles(2).Width = 50
                        End With

                    Case "Clientes"

                        With TBLParque
                            .ColumnStyles(0).SizeType = SizeType.Absolute
                            .ColumnStyles(0).Width = 0
                            .ColumnStyles(1).SizeType = SizeType.Percent
                            .ColumnStyles(1).Width = 50
                            .ColumnStyles(2).SizeType = SizeType.Percent
                            .ColumnStyles(2).Width = 50
                        End With

                    ' "Localizacoes" collapses column 2, so columns 0 and 1 each take half the
                    ' width.
                    Case "Localizacoes"

                        With TBLParque
                            .ColumnStyles(0).SizeType = SizeType.Percent
                            .ColumnStyles(0).Width = 50
                            .ColumnStyles(1).SizeType = SizeType.Percent
                            .ColumnStyles(1).Width = 50
                            .ColumnStyles(2).SizeType = SizeType.Absolute
                            .ColumnStyles(2).Width = 0
                        End With

                End Select

            ' Trabalhos shows the record toolbar, the OT grouping view and the work-order
            ' commands. It then applies the stored grouping mode before showing PnlTrabalhos.
            Case "Trabalhos"

                PBDashboard.BackColor = Color.FromArgb(57, 68, 76)
                PBDashboard.Image = My.Resources.Resources.Dashboard
                PBParque.BackColor = Color.FromArgb(57, 68, 76)
                PBParque.Image = My.Resources.Resources.Parque
                PBTrabalhos.BackColor = Color.FromArgb(248, 34, 60)
                PBTrabalhos.Image = My.Resources.Resources.TrabalhosSel
                PBMateriais.BackColor = Color.FromArgb(57, 68, 76)
                PBMateriais.Image = My.Resources.Resources.Materiais
                PBEncomendas.BackColor = Color.FromArgb(57, 68, 76)
                PBEncomendas.Image = My.Resources.Resources.Encomendas
                PBCustos.BackColor = Color.FromArgb(57, 68, 76)
                PBCustos.Image = My.Resources.Resources.Custos

                BFNovo.Visible = True
                BFSep1.Visible = True
                BFImprimir.Visible = True
                BFSep2.Visible = True
                BFAbrir.Visible = True
                BFRepetir.Visible = True
                BFRepetir.Enabled = True
                BFExcluir.Visible = True
                BFSep3.Visible = True
                BFIndicadores.Visible = False
                BFRelTrabalhos.Visible = False
                BFSep4.Visible = False
                ' Inside BFVer, only BFVerAgruparOT remains visible. The object and view entries
                ' that Parque shows are hidden.
                BFVer.Visible = True
                BFVerParqueMenuItem.Visible = False
                BFVerViaturaMenuItem.Visible = False
                BFVerEMMenuItem.Visible = False
                BFVerSep1.Visible = False
                BFVerObjecto.Visible = False
                BFVerSep2.Visible = False
                BFVerAgruparOT.Visible = True
                BFRegistos.Visible = False
                BFAnalises.Visible = False
                BFObjectos.Visible = False
                BFPedidosMan.Visible = True
                BFCalendarioOTS.Visible = True
                BFProjectos.Visible = True
                BFTrabalhos.Visible = True
                ' The status-change entries (Reprogramar, Emitir, Terminar, Encerrar, Reverter)
                ' and their separator are hidden every time Trabalhos is entered. No branch of
                ' this method shows them again.
                BFTrabalhosSep1.Visible = False
                BFTrabalhosReprogramarMenuItem.Visible = False
                BFTrabalhosEmitirMenuItem.Visible = False
                BFTrabalhosTerminarMenuItem.Visible = False
                BFTrabalhosEncerrarMenuItem.Visible = False
                BFTrabalhosReverterMenuItem.Visible = False
                BFDocumentos.Visible = False
                BFObjAplicados.Visible = False
                BFSubstitutos.Visible = False
                BFPedidosMat.Visible = False
                BFEntradas.Visible = False
                BFSaidas.Visible = False
                BFMateriais.Visible = False
                BFPedidosCmp.Visible = False
                BFEncomendas.Visible = False
                BFOrcCustos.Visible = False
                BFSep5.Visible = True
                BFContratos.Visible = False
                BFSep6.Visible = False
                ' Ferramentas for Trabalhos shows records, OT multi, MFalha, CargaTrab, contracts
                ' and transport guides, each with its separator. The one exception is Sep9 after
                ' CargaTrab, which is hidden.
                BFFerramentas.Visible = True
                BFSep7.Visible = True
                BFFerramentasRegistosMenuItem.Visible = True
                BFFerramentasSep1.Visible = True
                BFFerramentasAnaliseABCObjectosMenuItem.Visible = False
                BFFerramentasSep2.Visible = False
                BFFerramentasArvObjMenuItem.Visible = False
                BFFerramentasSep3.Visible = False
                BFFerramentasPlanoTrabMenuItem.Visible = False
                BFFerramentasSep4.Visible = False
                BFFerramentasHistOTMenuItem.Visible = False
                BFFerramentasSep5.Visible = False
                BFFerramentasObjMultiMenuItem.Visible = False
                BFFerramentasSep6.Visible = False
                ' Trabalhos is the only branch that shows the OT multi, MFalha and CargaTrab
                ' entries.
                BFFerramentasOTMultiMenuItem.Visible = True
                BFFerramentasSep7.Visible = True
                BFFerramentasMFalhaMenuItem.Visible = True
                BFFerramentasSep8.Visible = True
                BFFerramentasCargaTrabMenuItem.Visible = True
                BFFerramentasSep9.Visible = False
                BFFerramentasInventariosMenuItem.Visible = False
                BFFerramentasSep10.Visible = False
                BFFerramentasPedidosCmpMenuItem.Visible = False
                BFFerramentasSep11.Visible = False
                BFFerramentasTransferenciasMenuItem.Visible = False
                BFFerramentasSep12.Visible = False
                BFFerramentasDevolucoesMenuItem.Visible = False
                BFFerramentasSep13.Visible = False
                BFFerramentasReporStockMenuItem.Visible = False
                BFFerramentasSep14.Visible = False
                BFFerramentasAnaliseABCArtigosMenuItem.Visible = False
                BFFerramentasSep15.Visible = False
                BFFerramentasValStockMenuItem.Visible = False
                BFFerramentasSep16.Visible = False
                BFFerramentasArquivarDocCustoMenuItem.Visible = False
                BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                BFFerramentasSep17.Visible = True
                ' Trabalhos is the only branch that shows BFFerramentasContratosMenuItem and
                ' Sep18. Custos has a separate top-level BFContratos button instead.
                BFFerramentasContratosMenuItem.Visible = True
                BFFerramentasSep18.Visible = True
                BFFerramentasGuiasTransporteMenuItem.Visible = True
                BFFerramentasSep19.Visible = False
                BFFerramentasParamAutoMenuItem.Visible = False
                ' Fixed captions are used here with no view variant, so LBTVView is hidden as it
                ' is on the Dashboard and in Encomendas.
                LBTVPrincipal.Text = LoadString("F0575")
                LBTVView.Visible = False
                LBLVPrincipal.Text = LoadString("F1085")
                LVPanel.Visible = True
                LBLVConjunto.Visible = True
                LBLVLimpar.Visible = True
                TBLLVPrincipal.ColumnStyles(4).Width = 30
                ToolTip.SetToolTip(LBLVActualizar, LoadString("F3158"))
                Application.DoEvents()

                ' The same status-change actions are hidden in the list context menu, matching the
                ' BFTrabalhos submenu above.
                CMLVTrabalhosSep7.Visible = False
                CMLVTrabalhosReprogramarMenuItem.Visible = False
                CMLVTrabalhosEmitirMenuItem.Visible = False
                CMLVTrabalhosTerminarMenuItem.Visible = False
                CMLVTrabalhosEncerrarMenuItem.Visible = False
                CMLVTrabalhosReverterMenuItem.Visible = False
                ' Only Parametros and its separator stay visible in the TVPrincipal context menu
                ' for Trabalhos.
                CMTVPrincipalArvoreParque.Visible = False
                CMTVPrincipalArvoreMateriais.Visible = False
                CMTVPrincipalArvoreCustos.Visible = False
                CMTVPrincipalSep4.Visible = False
                CMTVPrincipalTempos.Visible = False
                CMTVPrincipalSep5.Visible = False
                CMTVPrincipalParametros.Visible = True
                CMTVPrincipalSep6.Visible = True

                ' ActualizarAgrupamentoOT receives the stored OTModoAgrupar. It runs after the
                ' menus are set but before PnlTrabalhos is made visible, so at that point the
                ' previous module's panel is still showing.
                ActualizarAgrupamentoOT(OTModoAgrupar)

                PnlParque.Visible = False
                PnlTrabalhos.Visible = True
                PnlMateriaisArmazem.Visible = False
                PnlEncomendas.Visible = False
                PnlVazio.Visible = False

            ' Materiais has two sub-modes chosen by TipoMaterial: "Armazem" and "MestreArtigos".
            ' Toolbar buttons, menu entries, captions, context items and the content panel all
            ' differ between them. Items common to both are set first, and the rest inside the
            ' TipoMaterial blocks.
            Case "Materiais"

                PBDashboard.BackColor = Color.FromArgb(57, 68, 76)
                PBDashboard.Image = My.Resources.Resources.Dashboard
                PBParque.BackColor = Color.FromArgb(57, 68, 76)
                PBParque.Image = My.Resources.Resources.Parque
                PBTrabalhos.BackColor = Color.FromArgb(57, 68, 76)
                PBTrabalhos.Image = My.Resources.Resources.Trabalhos
                PBMateriais.BackColor = Color.FromArgb(248, 34, 60)
                PBMateriais.Image = My.Resources.Resources.MateriaisSel
                PBEncomendas.BackColor = Color.FromArgb(57, 68, 76)
                PBEncomendas.Image = My.Resources.Resources.Encomendas
                PBCustos.BackColor = Color.FromArgb(57, 68, 76)
                PBCustos.Image = My.Resources.Resources.Custos

                BFNovo.Visible = True
                BFSep1.Visible = True
                BFImprimir.Visible = True
                BFSep2.Visible = True
                BFAbrir.Visible = True
                ' BFRepetir is made visible here, but its Enabled state, and the BFDocumentos
                ' through BFMateriais buttons, are set in the TipoMaterial block below.
                BFRepetir.Visible = True
                BFExcluir.Visible = True
                BFSep3.Visible = True
                BFIndicadores.Visible = False
                BFRelTrabalhos.Visible = False
                BFSep4.Visible = False
                BFVer.Visible = False
                BFRegistos.Visible = False
                BFAnalises.Visible = False
                BFObjectos.Visible = False
                BFPedidosMan.Visible = False
                BFCalendarioOTS.Visible = False
                BFProjectos.Visible = False
                BFTrabalhos.Visible = False
                BFPedidosCmp.Visible = False
                BFEncomendas.Visible = False
                BFOrcCustos.Visible = False
                BFSep5.Visible = True
                BFContratos.Visible = False
                BFSep6.Visible = False
                BFFerramentas.Visible = True
                BFSep7.Visible = True
                BFFerramentasRegistosMenuItem.Visible = True

                ' Sep1 after the records entry is shown for "Armazem" and hidden for
                ' "MestreArtigos". Any other TipoMaterial leaves it unchanged.
                If TipoMaterial = "Armazem" Then
                    BFFerramentasSep1.Visible = True
                ElseIf TipoMaterial = "MestreArtigos" Then
                    BFFerramentasSep1.Visible = False
                End If

                BFFerramentasAnaliseABCObjectosMenuItem.Visible = False
                BFFerramentasSep2.Visible = False
                BFFerramentasArvObjMenuItem.Visible = False
                BFFerramentasSep3.Visible = False
                BFFerramentasPlanoTrabMenuItem.Visible = False
                BFFerramentasSep4.Visible = False
                BFFerramentasHistOTMenuItem.Visible = False
                BFFerramentasSep5.Visible = False
                BFFerramentasObjMultiMenuItem.Visible = False
                BFFerramentasSep6.Visible = False
                BFFerramentasOTMultiMenuItem.Visible = False
                BFFerramentasSep7.Visible = False
                BFFerramentasMFalhaMenuItem.Visible = False
                BFFerramentasSep8.Visible = False
                BFFerramentasCargaTrabMenuItem.Visible = False
                BFFerramentasSep9.Visible = False
                ' The warehouse tools from Inventarios through Sep16 are not in this list. They
                ' are set in the TipoMaterial block below, so with an unlisted TipoMaterial they
                ' keep their previous state.
                BFFerramentasArquivarDocCustoMenuItem.Visible = False
                BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                BFFerramentasSep17.Visible = True
                BFFerramentasContratosMenuItem.Visible = False
                BFFerramentasSep18.Visible = False
                BFFerramentasGuiasTransporteMenuItem.Visible = True
                BFFerramentasSep19.Visible = False
                BFFerramentasParamAutoMenuItem.Visible = False

                ' "Armazem" shows the stock workflow: material requests, entries, exits, the full
                ' BFMateriais submenu and the warehouse Ferramentas entries from Inventarios to
                ' ValStock. BFRepetir stays visible but disabled. Documents, applied objects and
                ' substitutes appear only as BFMateriais submenu entries, not as top-level
                ' buttons.
                If TipoMaterial = "Armazem" Then
                    BFRepetir.Enabled = False
                    BFDocumentos.Visible = False
                    BFObjAplicados.Visible = False
                    BFSubstitutos.Visible = False
                    BFPedidosMat.Visible = True
                    BFEntradas.Visible = True
                    BFSaidas.Visible = True
                    BFMateriais.Visible = True
                    BFMateriaisDocumentosMenuItem.Visible = True
                    BFMateriaisObjAplicadosMenuItem.Visible = True
                    BFMateriaisSubstitutosMenuItem.Visible = True
                    BFMateriaisSep1.Visible = True
                    BFMateriaisFornecedoresMenuItem.Visible = True
                    BFMateriaisStockArmazensMenuItem.Visible = True
                    BFMateriaisEstatisticasMenuItem.Visible = True
                    BFMateriaisMovimentosMenuItem.Visible = True
                    BFMateriaisLotesMenuItem.Visible = True
                    BFFerramentasInventariosMenuItem.Visible = True
                    BFFerramentasSep10.Visible = True
                    BFFerramentasPedidosCmpMenuItem.Visible = True
                    BFFerramentasSep11.Visible = True
                    BFFerramentasTransferenciasMenuItem.Visible = True
                    BFFerramentasSep12.Visible = True
                    BFFerramentasDevolucoesMenuItem.Visible = True
                    BFFerramentasSep13.Visible = True
                    BFFerramentasReporStockMenuItem.Visible = True
                    BFFerramentasSep14.Visible = True
                    BFFerramentasAnaliseABCArtigosMenuItem.Visible = True
                    BFFerramentasSep15.Visible = True
                    BFFerramentasValStockMenuItem.Visible = True
                    BFFerramentasSep16.Visible = False
                ElseIf TipoMaterial = "MestreArtigos" Then
                    BFRepetir.Enabled = True
                    BFDocumentos.Visible = True
                    BFObjAplicados.Visible = True
                    BFSubstitutos.Visible = True
                    BFPedidosMat.Visible = False
                    BFEntradas.Visible = False
                    BFSaidas.Visible = False
                    BFMateriais.Visible = True
                    BFMateriaisDocumentosMenuItem.Visible = False
                    BFMateriaisObjAplicadosMenuItem.Visible = False
                    BFMateriaisSubstitutosMenuItem.Visible = False
                    BFMateriaisSep1.Visible = False
                    BFMateriaisFornecedoresMenuItem.Visible = True
                    BFMateriaisStockArmazensMenuItem.Visible = True
                    BFMateriaisEstatisticasMenuItem.Visible = False
                    BFMateriaisMovimentosMenuItem.Visible = False
                    BFMateriaisLotesMenuItem.Visible = False
                    BFFerramentasInventariosMenuItem.Visible = False
                    BFFerramentasSep10.Visible = False
                    BFFerramentasPedidosCmpMenuItem.Visible = False
                    BFFerramentasSep11.Visible = False
                    BFFerramentasTransferenciasMenuItem.Visible = False
                    BFFerramentasSep12.Visible = False
                    BFFerramentasDevolucoesMenuItem.Visible = False
                    BFFerramentasSep13.Visible = False
                    BFFerramentasReporStockMenuItem.Visible = False
                    BFFerramentasSep14.Visible = False
                    BFFerramentasAnaliseABCArtigosMenuItem.Visible = False
                    BFFerramentasSep15.Visible = False
                    BFFerramentasValStockMenuItem.Visible = False
                    BFFerramentasSep16.Visible = False
                End If

                ' LBTVView is shown with an empty tooltip, which replaces the tooltip Parque may
                ' have set on the same label.
                LBTVView.Visible = True
                ToolTip.SetToolTip(LBTVView, "")

                ' The caption is F0576 & " - " & a sub-mode key: F1943 for "Armazem" and F1949 for
                ' "MestreArtigos".
                If TipoMaterial = "Armazem" Then
                    LBTVPrincipal.Text = LoadString("F0576") & " - " & LoadString("F1943")
                ElseIf TipoMaterial = "MestreArtigos" Then
                    LBTVPrincipal.Text = LoadString("F0576") & " - " & LoadString("F1949")
                End If

                LBLVPrincipal.Text = LoadString("F1086")
                LVPanel.Visible = True
                LBLVConjunto.Visible = True
                LBLVLimpar.Visible = True
                TBLLVPrincipal.ColumnStyles(4).Width = 30
                ToolTip.SetToolTip(LBLVActualizar, LoadString("F3158"))
                Application.DoEvents()

                ' The list context menu mirrors the toolbar. Repeat is disabled and the stock
                ' entries are shown for "Armazem". For "MestreArtigos" only Fornecedores and
                ' StockArmazens remain. CMLVMateriaisSep6 is shown in both sub-modes.
                If TipoMaterial = "Armazem" Then
                    CMLVMateriaisRepetirMenuItem.Enabled = False
                    CMLVMateriaisPedidosMatMenuItem.Visible = True
                    CMLVMateriaisEntradasMenuItem.Visible = True
                    CMLVMateriaisSaidasMenuItem.Visible = True
                    CMLVMateriaisSep5.Visible = True
                    CMLVMateriaisSep6.Visible = True
                    CMLVMateriaisFornecedoresMenuItem.Visible = True
                    CMLVMateriaisStockArmazensMenuItem.Visible = True
                    CMLVMateriaisEstatisticasMenuItem.Visible = True
                    CMLVMateriaisMovimentosMenuItem.Visible = True
                    CMLVMateriaisLotesMenuItem.Visible = True
                ElseIf TipoMaterial = "MestreArtigos" Then
                    CMLVMateriaisRepetirMenuItem.Enabled = True
                    CMLVMateriaisPedidosMatMenuItem.Visible = False
                    CMLVMateriaisEntradasMenuItem.Visible = False
                    CMLVMateriaisSaidasMenuItem.Visible = False
                    CMLVMateriaisSep5.Visible = False
                    CMLVMateriaisSep6.Visible = True
                    CMLVMateriaisFornecedoresMenuItem.Visible = True
                    CMLVMateriaisStockArmazensMenuItem.Visible = True
                    CMLVMateriaisEstatisticasMenuItem.Visible = False
                    CMLVMateriaisMovimentosMenuItem.Visible = False
                    CMLVMateriaisLotesMenuItem.Visible = False
                End If

                ' In the TVPrincipal context menu only ArvoreMateriais and Sep4 are visible for
                ' Materiais.
                CMTVPrincipalArvoreParque.Visible = False
                CMTVPrincipalArvoreMateriais.Visible = True
                CMTVPrincipalArvoreCustos.Visible = False
                CMTVPrincipalSep4.Visible = True
                CMTVPrincipalTempos.Visible = False
                CMTVPrincipalSep5.Visible = False
                CMTVPrincipalParametros.Visible = False
                CMTVPrincipalSep6.Visible = False

                ' "Armazem" has its own panel, PnlMateriaisArmazem. "MestreArtigos" shows the
                ' placeholder PnlVazio. An unlisted TipoMaterial sets no panel, so the previous
                ' module's panel stays visible.
                If TipoMaterial = "Armazem" Then
                    PnlParque.Visible = False
                    PnlTrabalhos.Visible = False
                    PnlMateriaisArmazem.Visible = True
                    PnlEncomendas.Visible = False
                    PnlVazio.Visible = False
                ElseIf TipoMaterial = "MestreArtigos" Then
                    PnlParque.Visible = False
                    PnlTrabalhos.Visible = False
                    PnlMateriaisArmazem.Visible = False
                    PnlEncomendas.Visible = False
                    PnlVazio.Visible = True
                End If

            ' Encomendas shows the record toolbar with the purchase request and order buttons,
            ' fixed captions, and PnlEncomendas.
            Case "Encomendas"

                PBDashboard.BackColor = Color.FromArgb(57, 68, 76)
                PBDashboard.Image = My.Resources.Resources.Dashboard
                PBParque.BackColor = Color.FromArgb(57, 68, 76)
                PBParque.Image = My.Resources.Resources.Parque
                PBTrabalhos.BackColor = Color.FromArgb(57, 68, 76)
                PBTrabalhos.Image = My.Resources.Resources.Trabalhos
                PBMateriais.BackColor = Color.FromArgb(57, 68, 76)
                PBMateriais.Image = My.Resources.Resources.Materiais
                PBEncomendas.BackColor = Color.FromArgb(248, 34, 60)
                PBEncomendas.Image = My.Resources.Resources.EncomendasSel
                PBCustos.BackColor = Color.FromArgb(57, 68, 76)
                PBCustos.Image = My.Resources.Resources.Custos

                BFNovo.Visible = True
                BFSep1.Visible = True
                BFImprimir.Visible = True
                BFSep2.Visible = True
                BFAbrir.Visible = True
                BFRepetir.Visible = True
                BFRepetir.Enabled = True
                BFExcluir.Visible = True
                BFSep3.Visible = True
                BFIndicadores.Visible = False
                BFRelTrabalhos.Visible = False
                BFSep4.Visible = False
                BFVer.Visible = False
                BFRegistos.Visible = False
                BFAnalises.Visible = False
                BFObjectos.Visible = False
                BFPedidosMan.Visible = False
                BFCalendarioOTS.Visible = False
                BFProjectos.Visible = False
                BFTrabalhos.Visible = False
                BFDocumentos.Visible = False
                BFObjAplicados.Visible = False
                BFSubstitutos.Visible = False
                BFPedidosMat.Visible = False
                BFEntradas.Visible = False
                BFSaidas.Visible = False
                BFMateriais.Visible = False
                ' BFPedidosCmp and BFEncomendas are shown only in this module.
                BFPedidosCmp.Visible = True
                BFEncomendas.Visible = True
                ' The order status entries (Emitir, Reverter, Anular) are hidden on each entry
                ' into Encomendas. No branch of this method shows them.
                BFEncomendasEmitirMenuItem.Visible = False
                BFEncomendasReverterMenuItem.Visible = False
                BFEncomendasAnularMenuItem.Visible = False
                BFOrcCustos.Visible = False
                BFSep5.Visible = True
                BFContratos.Visible = False
                BFSep6.Visible = False
                BFFerramentas.Visible = True
                BFSep7.Visible = True
                ' Ferramentas for Encomendas holds only the records entry, Sep17 and transport
                ' guides. Sep1 is hidden, so the records entry is followed directly by Sep17.
                BFFerramentasRegistosMenuItem.Visible = True
                BFFerramentasSep1.Visible = False
                BFFerramentasAnaliseABCObjectosMenuItem.Visible = False
                BFFerramentasSep2.Visible = False
                BFFerramentasArvObjMenuItem.Visible = False
                BFFerramentasSep3.Visible = False
                BFFerramentasPlanoTrabMenuItem.Visible = False
                BFFerramentasSep4.Visible = False
                BFFerramentasHistOTMenuItem.Visible = False
                BFFerramentasSep5.Visible = False
                BFFerramentasObjMultiMenuItem.Visible = False
                BFFerramentasSep6.Visible = False
                BFFerramentasOTMultiMenuItem.Visible = False
                BFFerramentasSep7.Visible = False
                BFFerramentasMFalhaMenuItem.Visible = False
                BFFerramentasSep8.Visible = False
                BFFerramentasCargaTrabMenuItem.Visible = False
                BFFerramentasSep9.Visible = False
                BFFerramentasInventariosMenuItem.Visible = False
                BFFerramentasSep10.Visible = False
                BFFerramentasPedidosCmpMenuItem.Visible = False
                BFFerramentasSep11.Visible = False
                BFFerramentasTransferenciasMenuItem.Visible = False
                BFFerramentasSep12.Visible = False
                BFFerramentasDevolucoesMenuItem.Visible = False
                BFFerramentasSep13.Visible = False
                BFFerramentasReporStockMenuItem.Visible = False
                BFFerramentasSep14.Visible = False
                BFFerramentasAnaliseABCArtigosMenuItem.Visible = False
                BFFerramentasSep15.Visible = False
                BFFerramentasValStockMenuItem.Visible = False
                BFFerramentasSep16.Visible = False
                BFFerramentasArquivarDocCustoMenuItem.Visible = False
                BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                BFFerramentasSep17.Visible = True
                BFFerramentasContratosMenuItem.Visible = False
                BFFerramentasSep18.Visible = False
                BFFerramentasGuiasTransporteMenuItem.Visible = True
                BFFerramentasSep19.Visible = False
                BFFerramentasParamAutoMenuItem.Visible = False
                LBTVPrincipal.Text = LoadString("F2658")
                LBTVView.Visible = False
                LBLVPrincipal.Text = LoadString("F2687")
                LVPanel.Visible = True
                LBLVConjunto.Visible = True
                LBLVLimpar.Visible = True
                TBLLVPrincipal.ColumnStyles(4).Width = 30
                ToolTip.SetToolTip(LBLVActualizar, LoadString("F3158"))
                Application.DoEvents()

                ' The list context menu hides the same three order status actions and their
                ' separator, matching the BFEncomendas submenu.
                CMLVEncomendasSep5.Visible = False
                CMLVEncomendasEmitirMenuItem.Visible = False
                CMLVEncomendasReverterMenuItem.Visible = False
                CMLVEncomendasAnularMenuItem.Visible = False
                ' Every TVPrincipal context entry from ArvoreParque to Sep6 is hidden for
                ' Encomendas.
                CMTVPrincipalArvoreParque.Visible = False
                CMTVPrincipalArvoreMateriais.Visible = False
                CMTVPrincipalArvoreCustos.Visible = False
                CMTVPrincipalSep4.Visible = False
                CMTVPrincipalTempos.Visible = False
                CMTVPrincipalSep5.Visible = False
                CMTVPrincipalParametros.Visible = False
                CMTVPrincipalSep6.Visible = False

                PnlParque.Visible = False
                PnlTrabalhos.Visible = False
                PnlMateriaisArmazem.Visible = False
                PnlEncomendas.Visible = True
                PnlVazio.Visible = False

            ' Custos has two sub-modes chosen by TipoCusto: "Documento" and "Item". They differ in
            ' Sep1, the repeat command, the archive entry and the captions. The content panel is
            ' PnlVazio in both.
            Case "Custos"

                PBDashboard.BackColor = Color.FromArgb(57, 68, 76)
                PBDashboard.Image = My.Resources.Resources.Dashboard
                PBParque.BackColor = Color.FromArgb(57, 68, 76)
                PBParque.Image = My.Resources.Resources.Parque
                PBTrabalhos.BackColor = Color.FromArgb(57, 68, 76)
                PBTrabalhos.Image = My.Resources.Resources.Trabalhos
                PBMateriais.BackColor = Color.FromArgb(57, 68, 76)
                PBMateriais.Image = My.Resources.Resources.Materiais
                PBEncomendas.BackColor = Color.FromArgb(57, 68, 76)
                PBEncomendas.Image = My.Resources.Resources.Encomendas
                PBCustos.BackColor = Color.FromArgb(248, 34, 60)
                PBCustos.Image = My.Resources.Resources.CustosSel

                BFNovo.Visible = True
                BFSep1.Visible = True
                BFImprimir.Visible = True
                BFSep2.Visible = True
                BFAbrir.Visible = True
                BFRepetir.Visible = True
                BFExcluir.Visible = True
                BFSep3.Visible = True
                BFIndicadores.Visible = False
                BFRelTrabalhos.Visible = False
                BFSep4.Visible = False
                BFVer.Visible = False
                BFRegistos.Visible = False
                BFAnalises.Visible = False
                BFObjectos.Visible = False
                BFPedidosMan.Visible = False
                BFCalendarioOTS.Visible = False
                BFProjectos.Visible = False
                BFTrabalhos.Visible = False
                BFDocumentos.Visible = False
                BFObjAplicados.Visible = False
                BFSubstitutos.Visible = False
                BFPedidosMat.Visible = False
                BFEntradas.Visible = False
                BFSaidas.Visible = False
                BFMateriais.Visible = False
                BFPedidosCmp.Visible = False
                BFEncomendas.Visible = False
                ' BFOrcCustos, BFContratos and BFSep6 are shown only in this module.
                BFOrcCustos.Visible = True
                BFSep5.Visible = True
                BFContratos.Visible = True
                BFSep6.Visible = True
                BFFerramentas.Visible = True
                BFSep7.Visible = True
                BFFerramentasRegistosMenuItem.Visible = True

                ' Sep1 after the records entry is shown for "Documento" and hidden for "Item". Any
                ' other TipoCusto leaves it unchanged.
                If TipoCusto = "Documento" Then
                    BFFerramentasSep1.Visible = True
                ElseIf TipoCusto = "Item" Then
                    BFFerramentasSep1.Visible = False
                End If

                BFFerramentasAnaliseABCObjectosMenuItem.Visible = False
                BFFerramentasSep2.Visible = False
                BFFerramentasArvObjMenuItem.Visible = False
                BFFerramentasSep3.Visible = False
                BFFerramentasPlanoTrabMenuItem.Visible = False
                BFFerramentasSep4.Visible = False
                BFFerramentasHistOTMenuItem.Visible = False
                BFFerramentasSep5.Visible = False
                BFFerramentasObjMultiMenuItem.Visible = False
                BFFerramentasSep6.Visible = False
                BFFerramentasOTMultiMenuItem.Visible = False
                BFFerramentasSep7.Visible = False
                BFFerramentasMFalhaMenuItem.Visible = False
                BFFerramentasSep8.Visible = False
                BFFerramentasCargaTrabMenuItem.Visible = False
                BFFerramentasSep9.Visible = False
                BFFerramentasInventariosMenuItem.Visible = False
                BFFerramentasSep10.Visible = False
                BFFerramentasPedidosCmpMenuItem.Visible = False
                BFFerramentasSep11.Visible = False
                BFFerramentasTransferenciasMenuItem.Visible = False
                BFFerramentasSep12.Visible = False
                BFFerramentasDevolucoesMenuItem.Visible = False
                BFFerramentasSep13.Visible = False
                BFFerramentasReporStockMenuItem.Visible = False
                BFFerramentasSep14.Visible = False
                BFFerramentasAnaliseABCArtigosMenuItem.Visible = False
                BFFerramentasSep15.Visible = False
                BFFerramentasValStockMenuItem.Visible = False
                BFFerramentasSep16.Visible = False
                ' The archive and unarchive entries are left out of this list. They are set in the
                ' TipoCusto block below.
                BFFerramentasSep17.Visible = True
                BFFerramentasContratosMenuItem.Visible = False
                BFFerramentasSep18.Visible = False
                BFFerramentasGuiasTransporteMenuItem.Visible = True
                BFFerramentasSep19.Visible = False
                BFFerramentasParamAutoMenuItem.Visible = False

                ' "Documento" disables BFRepetir and shows the archive entry. "Item" enables
                ' BFRepetir and hides the archive entry. The unarchive entry is hidden in both,
                ' and no branch of this method shows it.
                If TipoCusto = "Documento" Then
                    BFRepetir.Enabled = False
                    BFFerramentasArquivarDocCustoMenuItem.Visible = True
                    BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                ElseIf TipoCusto = "Item" Then
                    BFRepetir.Enabled = True
                    BFFerramentasArquivarDocCustoMenuItem.Visible = False
                    BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                End If

                ' LBTVView is visible with an empty tooltip, as in Materiais.
                LBTVView.Visible = True
                ToolTip.SetToolTip(LBTVView, "")

                ' Both captions depend on TipoCusto. For example, "Item" gives a tree caption of
                ' LoadString("F0577") & " - " & LoadString("F0101") and a list caption of F1088.
                ' An unlisted value leaves both labels as the previous module set them.
                If TipoCusto = "Documento" Then
                    LBTVPrincipal.Text = LoadString("F0577") & " - " & LoadString("F0421")
                    LBLVPrincipal.Text = LoadString("F1087")
                ElseIf TipoCusto = "Item" Then
                    LBTVPrincipal.Text = LoadString("F0577") & " - " & LoadString("F0101")
                    LBLVPrincipal.Text = LoadString("F1088")
                End If

                LVPanel.Visible = True
                LBLVConjunto.Visible = True
                LBLVLimpar.Visible = True
                TBLLVPrincipal.ColumnStyles(4).Width = 30
                ToolTip.SetToolTip(LBLVActualizar, LoadString("F3158"))
                Application.DoEvents()

                ' The list context repeat entry follows BFRepetir.Enabled: disabled for
                ' "Documento", enabled for "Item".
                If TipoCusto = "Documento" Then
                    CMLVCustosRepetirMenuItem.Enabled = False
                ElseIf TipoCusto = "Item" Then
                    CMLVCustosRepetirMenuItem.Enabled = True
                End If

                ' Only ArvoreCustos and Sep4 are visible in the TVPrincipal context menu for
                ' Custos.
                CMTVPrincipalArvoreParque.Visible = False
                CMTVPrincipalArvoreMateriais.Visible = False
                CMTVPrincipalArvoreCustos.Visible = True
                CMTVPrincipalSep4.Visible = True
                CMTVPrincipalTempos.Visible = False
                CMTVPrincipalSep5.Visible = False
                CMTVPrincipalParametros.Visible = False
                CMTVPrincipalSep6.Visible = False

                ' Custos has no dedicated content panel and shows the placeholder PnlVazio for
                ' either TipoCusto.
                PnlParque.Visible = False
                PnlTrabalhos.Visible = False
                PnlMateriaisArmazem.Visible = False
                PnlEncomendas.Visible = False
                PnlVazio.Visible = True

        End Select

        ' The filter reset runs after every call, including one where Modulo matched no Case. It
        ' runs after the new module's controls and panel are configured.
        LimparFiltro()
        ' Keyboard focus moves to the tree. Control.Focus returns False and moves nothing if
        ' TVPrincipal cannot take focus at that moment.
        TVPrincipal.Focus()
        ' A final DoEvents lets the filter reset and focus change repaint before control returns
        ' to the caller. As above, queued event handlers may also run at this point.
        Application.DoEvents()

    End Sub

End Class
