' Sets up the RegOT form when it loads. It copies the shared settings into form fields, captions
' every control through Funções.LoadString, and marks required fields in bold brown. It then
' builds the columns and sorters of each list view and runs one setup branch, chosen by the form's
' Tag string. The caller must set Tag before the form loads, and some branches also read Accao,
' CenCusto.Tag, CBUrgencia.Tag, UndCalendario.Tag or LinkContrato, which must be preset as well.
' Opening branches call CarregarTiposOT and a matching Abrir routine. Inclusion branches call
' IncluirOT or RepetirOT, then load defaults and zero the totals, and every branch disables
' Aplicar.
Imports System.IO
Imports ObsaRen
Imports WindowsControl
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters. Settings come first, then captions, then list views, then the
    ''' branch for the current mode. The mode branches read OTParam, the list views and the combo
    ''' boxes filled earlier in this handler, so none of them can move above those steps.
    ''' </summary>
    Private Sub RegOT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The shared settings are copied into form fields before anything else because nearly
        ' every later step reads OTParam, Ficheiros or Idioma. Reading them here keeps one set of
        ' values for the whole load.
        Ficheiros = Propriedades.Ficheiros
        Idioma = Propriedades.Idioma
        OTParam = Propriedades.OTParam
        ' TituloAuto copies the same title flag that later decides whether TituloParams is loaded
        ' and whether ActualizarTitulo runs in the plain inclusion branch.
        TituloAuto = OTParam.TituloOT
        RegAlteracoes = Propriedades.RegAlteracoes
        ' Every caption comes from a LoadString key. Field labels get ":" appended, while group
        ' boxes, tabs, buttons and menu items use the string as returned.
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipTrabalho)
            Text = .LoadString("F0973")
            LBCodOT.Text = .LoadString("F0974") & ":"
            LBDescricaoOT.Text = .LoadString("F0137") & ":"
            TBOrigem.Text = .LoadString("F0978")
            ' DestinoObrigatorio chooses which destination is required. A value of 0 makes Objecto
            ' bold and brown, and 1 does the same for Sistema a few lines below. Any other value
            ' leaves both in the regular style and system text colour.
            Objecto.Font = New Font(Objecto.Font.Name, Objecto.Font.Size, If(OTParam.DestinoObrigatorio = 0, FontStyle.Bold, FontStyle.Regular))
            Objecto.ForeColor = If(OTParam.DestinoObrigatorio = 0, Color.Brown, SystemColors.ControlText)
            ' The caption key depends on the product code: the two codes tested here use one key
            ' and every other code uses the other.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Rotaveis.Text = .LoadString("F4293")
            LBUrgencia.Text = .LoadString("F0928") & ":"
            Sistema.Font = New Font(Sistema.Font.Name, Sistema.Font.Size, If(OTParam.DestinoObrigatorio = 1, FontStyle.Bold, FontStyle.Regular))
            Sistema.ForeColor = If(OTParam.DestinoObrigatorio = 1, Color.Brown, SystemColors.ControlText)
            Sistema.Text = .LoadString("F0528")
            ' Outside the request inclusion mode, CenCusto.Tag is taken from the login entity's
            ' Tag. In that mode the caller must already have set CenCusto.Tag, and only the
            ' caption and split are adjusted. If the login entity's Tag matches neither value,
            ' CenCusto is left as the designer set it.
            If Tag <> "IncluirOTPedido" Then
                If Principal.LoginEntidade.Tag = "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    CenCusto.Text = .LoadString("F0052")
                    ' When the login entity carries a code, the split part of CenCusto is hidden
                    ' and the matching register is preset to that code. The inclusion branches
                    ' later load whichever register matches CenCusto.Tag.
                    If Principal.LoginEntidade.CodeText <> "" Then
                        CenCusto.ShowSplit = False
                        RegCentroCusto.CodCenCusto = Principal.LoginEntidade.CodeText
                    End If
                ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                    ' Same handling as the cost centre case, but the preset code goes to
                    ' RegCliente instead of RegCentroCusto.
                    CenCusto.Tag = "Cliente"
                    CenCusto.Text = .LoadString("F0053")
                    If Principal.LoginEntidade.CodeText <> "" Then
                        CenCusto.ShowSplit = False
                        RegCliente.CodCliente = Principal.LoginEntidade.CodeText
                    End If
                End If
            Else
                ' In the request inclusion mode, neither RegCentroCusto nor RegCliente receives
                ' the login code here. Only the split is hidden when the login entity has a code.
                If CenCusto.Tag = "CenCusto" Then
                    CenCusto.Text = .LoadString("F0052")
                    If Principal.LoginEntidade.CodeText <> "" Then CenCusto.ShowSplit = False
                ElseIf CenCusto.Tag = "Cliente" Then
                    CenCusto.Text = .LoadString("F0053")
                    If Principal.LoginEntidade.CodeText <> "" Then CenCusto.ShowSplit = False
                End If
            End If
            Projecto.Text = .LoadString("F3710")
            FMP.Text = .LoadString("F0671")
            TipoTrabalho.Text = .LoadString("F1296")
            ' A non-empty CodOT01 setting becomes the label text. Otherwise a generic caption plus
            ' " 01:" is used. For example, an empty setting gives the LoadString text followed by
            ' " 01:".
            LBCodOT1.Text = If(OTParam.CodOT01 <> "", OTParam.CodOT01 & ":", .LoadString("F1768") & " 01:")
            ' CodOT01Obrigatorio set to True gives the bold brown required style; False keeps the
            ' label regular.
            LBCodOT1.Font = New Font(LBCodOT1.Font.Name, LBCodOT1.Font.Size, If(OTParam.CodOT01Obrigatorio = False, FontStyle.Regular, FontStyle.Bold))
            LBCodOT1.ForeColor = If(OTParam.CodOT01Obrigatorio = False, SystemColors.ControlText, Color.Brown)
            ' Only one of the two inputs for this code stays visible. When values are aggregated
            ' the combo is kept, otherwise the text box is kept. The survivor is moved to x 423
            ' with a 180 by 20 size, so both variants fill the same slot.
            If OTParam.CodOT01AgregarValores = True Then
                TBCodOT1.Visible = False
                CBCodOT1.Location = New Point(423, CBCodOT1.Location.Y)
                CBCodOT1.Size = New Size(180, 20)
            Else
                CBCodOT1.Visible = False
                TBCodOT1.Location = New Point(423, TBCodOT1.Location.Y)
                TBCodOT1.Size = New Size(180, 20)
            End If
            ' Same rules as the first code field. A generic caption ends in " 02:", and the
            ' visible input is placed at x 633.
            LBCodOT2.Text = If(OTParam.CodOT02 <> "", OTParam.CodOT02 & ":", .LoadString("F1768") & " 02:")
            LBCodOT2.Font = New Font(LBCodOT2.Font.Name, LBCodOT2.Font.Size, If(OTParam.CodOT02Obrigatorio = False, FontStyle.Regular, FontStyle.Bold))
            LBCodOT2.ForeColor = If(OTParam.CodOT02Obrigatorio = False, SystemColors.ControlText, Color.Brown)
            If OTParam.CodOT02AgregarValores = True Then
                TBCodOT2.Visible = False
                CBCodOT2.Location = New Point(633, CBCodOT2.Location.Y)
                CBCodOT2.Size = New Size(180, 20)
            Else
                CBCodOT2.Visible = False
                TBCodOT2.Location = New Point(633, TBCodOT2.Location.Y)
                TBCodOT2.Size = New Size(180, 20)
            End If
            ' CarregarCodOTUtilizador runs once if either code field uses a combo box, so both
            ' combos can be filled by that single call.
            If OTParam.CodOT01AgregarValores = True Or OTParam.CodOT02AgregarValores = True Then CarregarCodOTUtilizador()
            LBTDMPrevisto.Text = .LoadString("F0277") & ":"
            CBBloquear.Text = .LoadString("F4080")
            Contrato.Text = .LoadString("F4374")
            GBEntidade.Text = .LoadString("F0755")
            Interno.Text = .LoadString("F0981")
            Externo.Text = .LoadString("F0982")
            ' Especialidade and Responsavel each take the bold brown required style from their own
            ' OTParam flag.
            Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, If(OTParam.EspecialidadeObrigatoria = False, FontStyle.Regular, FontStyle.Bold))
            Especialidade.ForeColor = If(OTParam.EspecialidadeObrigatoria = False, SystemColors.ControlText, Color.Brown)
            Especialidade.Text = .LoadString("F0273")
            Responsavel.Font = New Font(Responsavel.Font.Name, Responsavel.Font.Size, If(OTParam.ResponsavelObrigatorio = False, FontStyle.Regular, FontStyle.Bold))
            Responsavel.ForeColor = If(OTParam.ResponsavelObrigatorio = False, SystemColors.ControlText, Color.Brown)
            Responsavel.Text = .LoadString("F0908")
            GBPeriodicidade.Text = .LoadString("F0278")
            DataFixa.Text = .LoadString("F0979")
            RegistoFixo.Text = .LoadString("F0980")
            LBCalendario.Text = .LoadString("F0279") & ":"
            LBRegistos.Text = .LoadString("F0198") & ":"
            LBProximaFMP.Text = .LoadString("F0283") & ":"
            TBGestão.Text = .LoadString("F0983")
            GBTrabalho.Text = .LoadString("F0931")
            LBData.Text = .LoadString("F0984") & ":"
            LBRegisto.Text = .LoadString("F0112") & ":"
            LBDataPedido.Text = .LoadString("F0925") & ":"
            LBDataUltima.Text = .LoadString("F0932") & ":"
            LBOTUltima.Text = .LoadString("F3896") & ":"
            LBDataProgramado.Text = .LoadString("F1828") & ":"
            Avancado.Text = .LoadString("F0987")
            LBDataProgFim.Text = .LoadString("F1829") & ":"
            LBDataInicio.Text = .LoadString("F0123") & ":"
            LBDataLimite.Text = .LoadString("F0986") & ":"
            LBDataFim.Text = .LoadString("F0124") & ":"
            LBRegFimParcial.Text = .LoadString("F2460") & ":"
            LBRegFimTotal.Text = .LoadString("F2462") & ":"
            LBDataEmitida.Text = .LoadString("F0985") & ":"
            LBDataTerminada.Text = .LoadString("F0419") & ":"
            ' The issue and completion date and time controls start hidden, whatever mode follows.
            LBDataEmitida.Visible = False
            DataEmitida.Visible = False
            HoraEmitida.Visible = False
            LBDataTerminada.Visible = False
            DataTerminada.Visible = False
            HoraTerminada.Visible = False
            ' The closing date label is styled by the DataEncerramento flag. The label, date
            ' picker and time control are moved to fixed x positions 139, 142 and 233, keeping
            ' their current y.
            LBDataEncerramento.Font = New Font(LBDataEncerramento.Font.Name, LBDataEncerramento.Font.Size, If(OTParam.DataEncerramento = False, FontStyle.Regular, FontStyle.Bold))
            LBDataEncerramento.ForeColor = If(OTParam.DataEncerramento = False, SystemColors.ControlText, Color.Brown)
            LBDataEncerramento.Location = New Point(139, LBDataEncerramento.Location.Y)
            LBDataEncerramento.Text = .LoadString("F3172") & ":"
            DataEncerramento.Location = New Point(142, DataEncerramento.Location.Y)
            HoraEncerramento.Location = New Point(233, HoraEncerramento.Location.Y)
            GBTempos.Text = .LoadString("F0988")
            Calcular.Text = .LoadString("F0989")
            LBTDE.Text = .LoadString("F0991") & ":"
            LBPDI.Text = .LoadString("F0992") & ":"
            LBTDM.Text = .LoadString("F0993") & ":"
            LBTDR.Text = .LoadString("F0994") & ":"
            ' All four time unit labels beside the time fields share one caption key.
            LBTDEH.Text = .LoadString("F0995")
            LBPDIH.Text = .LoadString("F0995")
            LBTDMH.Text = .LoadString("F0995")
            LBTDRH.Text = .LoadString("F0995")
            Indisponibilidade.Text = .LoadString("F0990")
            TBPedidos.Text = .LoadString("F1645")
            LBNroPedido.Text = .LoadString("F0926") & ":"
            LBDscPedido.Text = .LoadString("F0137") & ":"
            Me.Pedido.Text = .LoadString("F0925")
            LBPedExternos.Text = .LoadString("F1665") & ":"
            TBDiagnóstico.Text = .LoadString("F1666")
            Sintoma.Text = .LoadString("F1632")
            Causa.Text = .LoadString("F1624")
            Orgao.Text = .LoadString("F1639")
            GBTrabPendente.Text = .LoadString("F2339")
            TrabPendente.Text = .LoadString("F2346")
            GBCertificado.Text = .LoadString("F2589")
            LBCertificado.Text = .LoadString("F2587") & ":"
            LBDataCertificado.Text = .LoadString("F0104") & ":"
            LBEstadoCalibr.Text = .LoadString("F0622") & ":"
            TBTarefas.Text = .LoadString("F0284")
            LBPTarefas.Text = .LoadString("F0303") & ":"
            Notas.Text = .LoadString("F3895")
            LBRTarefas.Text = .LoadString("F0996") & ":"
            TBPreparacoes.Text = .LoadString("F2529")
            CBTarefas.Text = .LoadString("F2536")
            LBTrfPreparacoes.Text = .LoadString("F0284") & ":"
            LBObsPreparacoes.Text = .LoadString("F0134") & ":"
            TBMaoObra.Text = .LoadString("F0044")
            LBPMaoObra.Text = .LoadString("F0303") & ":"
            LBMobHHP.Text = .LoadString("F0125") & ":"
            LBCustoPMaoObra.Text = .LoadString("F0672") & ":"
            LBRMaoObra.Text = .LoadString("F0996") & ":"
            ' Only the realized labour label takes the required style, driven by
            ' RegMaoObraObrigatorio.
            LBRMaoObra.Font = New Font(LBRMaoObra.Font.Name, LBRMaoObra.Font.Size, If(OTParam.RegMaoObraObrigatorio = False, FontStyle.Regular, FontStyle.Bold))
            LBRMaoObra.ForeColor = If(OTParam.RegMaoObraObrigatorio = False, SystemColors.ControlText, Color.Brown)
            LBMobHHR.Text = .LoadString("F0125") & ":"
            LBCustoRMaoObra.Text = .LoadString("F0672") & ":"
            TBMateriais.Text = .LoadString("F0431")
            LBPMateriais.Text = .LoadString("F0303") & ":"
            LBCustoPMateriais.Text = .LoadString("F0672") & ":"
            LBRMateriais.Text = .LoadString("F0996") & ":"
            LBCustoRMateriais.Text = .LoadString("F0672") & ":"
            TBOutros.Text = .LoadString("F0674")
            LBPOutros.Text = .LoadString("F0303") & ":"
            LBCustoPOutros.Text = .LoadString("F0672") & ":"
            LBROutros.Text = .LoadString("F0996") & ":"
            LBCustoROutros.Text = .LoadString("F0672") & ":"
            TBCustos.Text = .LoadString("F0577")
            LBCPrevisto.Text = .LoadString("F0997") & ":"
            LBCRealizado.Text = .LoadString("F0996") & ":"
            LBCDiferença.Text = .LoadString("F0998") & ":"
            LBCMaoObra.Text = .LoadString("F0044") & ":"
            LBCMateriais.Text = .LoadString("F0576") & ":"
            LBCOutros.Text = .LoadString("F0674") & ":"
            ' The total caption is upper-cased after loading.
            LBCTotal.Text = .LoadString("F0100").ToUpper & ":"
            Factura.Text = .LoadString("F3421")
            TBLeituras.Text = .LoadString("F2410")
            LBPontosLeitura.Text = .LoadString("F2396") & ":"
            LBVlrAlarme1.Text = .LoadString("F5096") & ":"
            LBDataAlarme1.Text = .LoadString("F2364") & ":"
            LBVlrAlarme2.Text = .LoadString("F5097") & ":"
            LBDataAlarme2.Text = .LoadString("F2364") & ":"
            TBFerramentas.Text = .LoadString("F2976")
            LBPFerramentas.Text = .LoadString("F0303") & ":"
            LBRFerramentas.Text = .LoadString("F0996") & ":"
            TBDocumentos.Text = .LoadString("F0224")
            LBPDocumentos.Text = .LoadString("F0303") & ":"
            LBRDocumentos.Text = .LoadString("F0996") & ":"
            TBNotas.Text = .LoadString("F3895")
            ' Emitir.Tag is set to "PR" here. The tooltip step below picks its text from this tag,
            ' so during this handler the "PR" tooltip is the one applied.
            Emitir.Tag = "PR"
            Emitir.Text = .LoadString("F0975")
            RNC.Tag = "RNC"
            RNC.Text = .LoadString("F0977")
            Encerrar.Text = .LoadString("F2947")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
            IncluirPedidoMenuItem.Text = .LoadString("F0047")
            AbrirPedidoMenuItem.Text = .LoadString("F0086")
            ExcluirPedidoMenuItem.Text = .LoadString("F0089")
            MostrarPedidoMenuItem.Text = .LoadString("F4417")
            CMIncluirPrepBiblio.Text = .LoadString("F2566")
            CMIncluirPrepBiblioPrevia.Text = .LoadString("F4457")
            CMIncluirPrepBiblioManut.Text = .LoadString("F4458")
            CMIncluirPrepBiblioFinal.Text = .LoadString("F4459")
            CMIncluirPrepTarefa.Text = .LoadString("F2537")
            CMIncluirPrepFMEA.Text = .LoadString("F2868")
            CMPreparacoesIncluir.Text = .LoadString("F0047")
            CMPreparacoesIncluirBiblio.Text = .LoadString("F2566")
            CMPreparacoesIncluirBiblioPrevia.Text = .LoadString("F4457")
            CMPreparacoesIncluirBiblioManut.Text = .LoadString("F4458")
            CMPreparacoesIncluirBiblioFinal.Text = .LoadString("F4459")
            CMPreparacoesIncluirTarefa.Text = .LoadString("F2537")
            CMPreparacoesIncluirFMEA.Text = .LoadString("F2868")
            CMPreparacoesAbrir.Text = .LoadString("F0086")
            CMPreparacoesExcluir.Text = .LoadString("F0089")
            CMPreparacoesVer.Text = .LoadString("F2527")
            CMPreparacoesCima.Text = .LoadString("F2525")
            CMPreparacoesBaixo.Text = .LoadString("F2526")
            CMPrevIncluir.Text = .LoadString("F0047")
            CMPrevAbrir.Text = .LoadString("F0086")
            CMPrevExcluir.Text = .LoadString("F0089")
            CMRegistosIncluir.Text = .LoadString("F0047")
            CMRegistosAbrir.Text = .LoadString("F0086")
            CMRegistosExcluir.Text = .LoadString("F0089")
            CMLeiturasIncluir.Text = .LoadString("F0047")
            CMLeiturasAbrir.Text = .LoadString("F0086")
            CMLeiturasExcluir.Text = .LoadString("F0089")
            IncluirDoc.Text = .LoadString("F0047")
            AbrirDoc.Text = .LoadString("F0086")
            ExcluirDoc.Text = .LoadString("F0089")
            VerDoc.Text = .LoadString("F0508")
            ImprimirDoc.Text = .LoadString("F0074")
            CMNotasIncluir.Text = .LoadString("F0047")
            CMNotasAbrir.Text = .LoadString("F0086")
            CMNotasExcluir.Text = .LoadString("F0089")
            CMNotasVer.Text = .LoadString("F4326")
        End With
        ' Title parameters are loaded only when titles are enabled, before any mode branch can
        ' need them.
        If OTParam.TituloOT = True Then TituloParams = Trabalhos.CarregarOTTituloParam()
        ' The four urgency grades are added in order, so SelectedIndex 3 selects the fourth grade.
        ' The request inclusion branch may replace this default from CBUrgencia.Tag.
        With CBUrgencia
            .Items.Add(OTParam.GrauUrgencia01)
            .Items.Add(OTParam.GrauUrgencia02)
            .Items.Add(OTParam.GrauUrgencia03)
            .Items.Add(OTParam.GrauUrgencia04)
            .SelectedIndex = 3
        End With
        ' UndCalendario.Tag acts as a preset index. When it is Nothing, the Tag becomes -1 and
        ' nothing is selected. Otherwise that index is selected, so a Tag of 2 selects the third
        ' unit. The combo holds three items, so values above 2 make the SelectedIndex setter
        ' throw.
        With UndCalendario
            .Items.Add(Funções.LoadString("F0280"))
            .Items.Add(Funções.LoadString("F0281"))
            .Items.Add(Funções.LoadString("F0282"))
            If .Tag Is Nothing Then
                .Tag = -1
            Else
                .SelectedIndex = .Tag
            End If
        End With
        LBEstadoCalibr.Visible = False
        ' With Sorted on, the empty string sorts before the "0 - " to "3 - " entries.
        ' SelectedIndex 0 therefore still selects the blank entry, and the numeric prefixes keep
        ' the four states in order 0 to 3. The combo and its label start hidden.
        With CBEstadoCalibr
            .Sorted = True
            .Items.Add("")
            .Items.Add("0 - " & OTParam.Calibracao01)
            .Items.Add("1 - " & OTParam.Calibracao02)
            .Items.Add("2 - " & OTParam.Calibracao03)
            .Items.Add("3 - " & OTParam.Calibracao04)
            .SelectedIndex = 0
            .Visible = False
        End With
        ' The certificate group is hidden for the same two product codes that changed the Objecto
        ' caption.
        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then GBCertificado.Visible = False
        ' Each list view is stored in its own LVn field before it is configured. Each block then
        ' clears the list, adds columns with fixed widths and alignments, sets the CS sorter's
        ' Data, Numeric, SortColumn and Order, attaches the sorter and sorts.
        LV9 = LVPedidos
        With LVPedidos
            .Clear()
            .SmallImageList = ImageListPed
            .Columns.Add(Funções.LoadString("F0925"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1663"), 155, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1664"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0928"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 120, HorizontalAlignment.Left)
            ' The request list starts sorted ascending on column index 4, the fifth column added
            ' above.
            CSPedidos.Data = 1 : CSPedidos.Numeric = 0
            CSPedidos.Order = SortOrder.Ascending : CSPedidos.SortColumn = 4
            .ListViewItemSorter = CSPedidos
            .Sort()
            ' The owning tab's Tag receives the list view's name, linking the tab page to its
            ' list.
            TBPedidos.Tag = .Name
        End With
        ' The second panel of each split container used here starts collapsed.
        SCPedidos.Panel2Collapsed = True
        LV11 = LVPreparacoes
        With LVPreparacoes
            .Clear()
            .Columns.Add(Funções.LoadString("F0926"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0671"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1934"), 295, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2508"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 150, HorizontalAlignment.Left)
            CSPreparacoes.Data = 0 : CSPreparacoes.Numeric = 0
            CSPreparacoes.SortColumn = 0 : CSPreparacoes.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPreparacoes
            .Sort()
            TBPreparacoes.Tag = .Name
            ' Three groups named "1", "2" and "3" are created for the preparation list, so items
            ' can later be placed by group name.
            .Groups.Add(New ListViewGroup With {.Name = "1", .Header = Funções.LoadString("F4460")})
            .Groups.Add(New ListViewGroup With {.Name = "2", .Header = Funções.LoadString("F4461")})
            .Groups.Add(New ListViewGroup With {.Name = "3", .Header = Funções.LoadString("F4462")})
        End With
        SCPreparacoes.Panel2Collapsed = True
        ' The planned labour list sorts on column index 1, its second column.
        LV1 = LVPMaoObra
        With LVPMaoObra
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0273"), 265, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0286"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 120, HorizontalAlignment.Left)
            CSPMaoObra.Data = 0 : CSPMaoObra.Numeric = 0
            CSPMaoObra.SortColumn = 1 : CSPMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPMaoObra
            .Sort()
            TBMaoObra.Tag = .Name
        End With
        ' Realized lists have their sorter configured but do not write their name into the tab's
        ' Tag. The tab Tag keeps the planned list's name.
        LV2 = LVRMaoObra
        With LVRMaoObra
            .Clear()
            .Columns.Add(Funções.LoadString("F0069"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 105, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0286"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0126"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 120, HorizontalAlignment.Left)
            CSRMaoObra.Data = 1 : CSRMaoObra.Numeric = 0
            CSRMaoObra.SortColumn = 2 : CSRMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRMaoObra
            .Sort()
        End With
        LV3 = LVPMateriais
        With LVPMateriais
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 105, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 120, HorizontalAlignment.Left)
            CSPMateriais.Data = 0 : CSPMateriais.Numeric = 0
            CSPMateriais.SortColumn = 1 : CSPMateriais.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPMateriais
            .Sort()
            TBMateriais.Tag = .Name
        End With
        LV4 = LVRMateriais
        With LVRMateriais
            .Clear()
            .Columns.Add(Funções.LoadString("F0069"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 120, HorizontalAlignment.Left)
            CSRMateriais.Data = 1 : CSRMateriais.Numeric = 0
            ' Realized materials sort on column index 4, the fifth column of this list.
            CSRMateriais.SortColumn = 4 : CSRMateriais.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRMateriais
            .Sort()
        End With
        LV5 = LVPOutros
        With LVPOutros
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 85, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0013"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 150, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 120, HorizontalAlignment.Left)
            CSPOutros.Data = 0 : CSPOutros.Numeric = 0
            CSPOutros.SortColumn = 1 : CSPOutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPOutros
            .Sort()
            TBOutros.Tag = .Name
        End With
        LV6 = LVROutros
        With LVROutros
            .Clear()
            .Columns.Add(Funções.LoadString("F0069"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 245, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 120, HorizontalAlignment.Left)
            CSROutros.Data = 1 : CSROutros.Numeric = 0
            CSROutros.SortColumn = 2 : CSROutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSROutros
            .Sort()
        End With
        ' Reading points reuse ImageListPed, the image list attached to the request list.
        LV10 = LVPontosLeitura
        With LVPontosLeitura
            .Clear()
            .SmallImageList = ImageListPed
            .Columns.Add(Funções.LoadString("F1234"), 240, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0166"), 60, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2406"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2407"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0984"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0112"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0122"), 115, HorizontalAlignment.Left)
            CSPontosLeitura.Data = 0 : CSPontosLeitura.Numeric = 0
            CSPontosLeitura.SortColumn = 0 : CSPontosLeitura.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPontosLeitura
            .Sort()
        End With
        LV12 = LVPFerramentas
        With LVPFerramentas
            .Columns.Add(Funções.LoadString("F0978"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F4216"), 455, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0192"), 120, HorizontalAlignment.Right)
            CSPFerramentas.Data = 0 : CSPFerramentas.Numeric = 0
            CSPFerramentas.SortColumn = 1 : CSPFerramentas.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPFerramentas
            .Sort()
            TBFerramentas.Tag = .Name
        End With
        LV13 = LVRFerramentas
        With LVRFerramentas
            .Columns.Add(Funções.LoadString("F0104"), 115, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0300"), 280, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F4212"), 280, HorizontalAlignment.Left)
            CSRFerramentas.Data = 1 : CSRFerramentas.Numeric = 0
            CSRFerramentas.SortColumn = 0 : CSRFerramentas.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRFerramentas
            .Sort()
        End With
        LV7 = LVPDocumentos
        With LVPDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0978"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1663"), 130, HorizontalAlignment.Left)
            ' This column header joins two loaded strings with " / ".
            .Columns.Add(Funções.LoadString("F0256") & " / " & Funções.LoadString("F5224"), 325, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0999"), 120, HorizontalAlignment.Center)
            CSPDocumentos.Data = 0 : CSPDocumentos.Numeric = 0
            CSPDocumentos.SortColumn = 2 : CSPDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPDocumentos
            .Sort()
            TBDocumentos.Tag = .Name
        End With
        LV8 = LVRDocumentos
        With LVRDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 555, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0999"), 120, HorizontalAlignment.Center)
            CSRDocumentos.Data = 0 : CSRDocumentos.Numeric = 0
            CSRDocumentos.SortColumn = 0 : CSRDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSRDocumentos
            .Sort()
        End With
        ' When document copying is on, the three include-document controls are enabled only if the
        ' documents folder exists. When copying is off, their Enabled state is left unchanged.
        If Ficheiros.CopiarDocumentos = True Then
            If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                IncluirDoc.Enabled = True
                IncluirPDocumento.Enabled = True
                IncluirRDocumento.Enabled = True
            Else
                IncluirDoc.Enabled = False
                IncluirPDocumento.Enabled = False
                IncluirRDocumento.Enabled = False
            End If
        End If
        LV14 = LVNotas
        With LVNotas
            .Clear()
            .Columns.Add(Funções.LoadString("F0104"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 180, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0659"), 490, HorizontalAlignment.Left)
            ' Notes start sorted descending on the first column, unlike the other lists, which
            ' start ascending.
            CSNotas.Data = 1 : CSNotas.Numeric = 0
            CSNotas.SortColumn = 0 : CSNotas.Order = SortOrder.Descending
            .ListViewItemSorter = CSNotas
            .Sort()
            TBNotas.Tag = .Name
        End With
        SCNotas.Panel2Collapsed = True
        ' The note text box is read-only when the form opens.
        DscNota.ReadOnly = True
        With ToolTip
            ' Tooltips reuse the same LoadString keys as the matching menu items, so toolbar
            ' buttons and context menus show identical text.
            .SetToolTip(CalcularCodOT, Funções.LoadString("F2899"))
            ' Emitir.Tag was set to "PR" earlier in this handler, so here the first branch
            ' applies.
            If Emitir.Tag = "PR" Then
                .SetToolTip(Emitir, Funções.LoadString("F1000"))
            ElseIf Emitir.Tag = "EM" Then
                .SetToolTip(Emitir, Funções.LoadString("F1001"))
            End If
            .SetToolTip(RNC, Funções.LoadString("F1002"))
            .SetToolTip(Encerrar, Funções.LoadString("F2941"))
            .SetToolTip(IncluirPedido, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPreparacao, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPMaoObra, Funções.LoadString("F0047"))
            .SetToolTip(IncluirRMaoObra, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPMateriais, Funções.LoadString("F0047"))
            .SetToolTip(IncluirRMateriais, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPOutros, Funções.LoadString("F0047"))
            .SetToolTip(IncluirROutros, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPontoLeitura, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPFerramentas, Funções.LoadString("F0047"))
            .SetToolTip(IncluirRFerramentas, Funções.LoadString("F0047"))
            .SetToolTip(IncluirPDocumento, Funções.LoadString("F0047"))
            .SetToolTip(IncluirRDocumento, Funções.LoadString("F0047"))
            .SetToolTip(IncluirNota, Funções.LoadString("F0047"))
            .SetToolTip(AbrirPedido, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPreparacao, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPMaoObra, Funções.LoadString("F0086"))
            .SetToolTip(AbrirRMaoObra, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPMateriais, Funções.LoadString("F0086"))
            .SetToolTip(AbrirRMateriais, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPOutros, Funções.LoadString("F0086"))
            .SetToolTip(AbrirROutros, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPontoLeitura, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPFerramentas, Funções.LoadString("F0086"))
            .SetToolTip(AbrirRFerramentas, Funções.LoadString("F0086"))
            .SetToolTip(AbrirPDocumento, Funções.LoadString("F0086"))
            .SetToolTip(AbrirRDocumento, Funções.LoadString("F0086"))
            .SetToolTip(AbrirNota, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirPedido, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPreparacao, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPMaoObra, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirRMaoObra, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPMateriais, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirRMateriais, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPOutros, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirROutros, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPontoLeitura, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPFerramentas, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirRFerramentas, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirPDocumento, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirRDocumento, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirNota, Funções.LoadString("F0089"))
            .SetToolTip(PedidosVer, Funções.LoadString("F4417"))
            .SetToolTip(PrepCima, Funções.LoadString("F2525"))
            .SetToolTip(PrepBaixo, Funções.LoadString("F2526"))
            .SetToolTip(PrepVer, Funções.LoadString("F2527"))
            .SetToolTip(ImprimirPDocumento, Funções.LoadString("F0074"))
            .SetToolTip(ImprimirRDocumento, Funções.LoadString("F0074"))
            .SetToolTip(VerPDocumento, Funções.LoadString("F0508"))
            .SetToolTip(NotaVer, Funções.LoadString("F4326"))
        End With
        ' The user's material norms are appended with AddRange before any mode branch runs.
        UtilizadorNormaMateriais.AddRange(Funções.CarregarUtilizadorNormaMateriais(Principal.Utilizador))
        ' Open mode loads the types and the record, disables Aplicar and shows the form. It then
        ' applies the action named by Accao. Navigation controls stay visible only in this open
        ' mode.
        If Tag = "AbrirOT" Then
            CarregarTiposOT()
            AbrirOT()
            Aplicar.Enabled = False
            ' Me.Show is called before the Accao actions, so tab switches and state changes below
            ' run on a displayed form.
            Me.Show()
            ' The plain navigation actions only switch TB1: Artigo goes to index 7, HH to 6, Outro
            ' to 8 and Reprogramar to 1.
            If Accao = "Artigo" Then
                TB1.SelectedIndex = 7
            ElseIf Accao = "Emitir" Then
                ' An issue action needs ValidarDados(False) and VerificarDatasExecucao("EM") to
                ' both return True before EmitirOT runs. Aplicar is enabled only after that
                ' succeeds, and if either check fails nothing changes and Aplicar stays disabled.
                If ValidarDados(False) = True Then
                    If VerificarDatasExecucao("EM") = True Then
                        EmitirOT()
                        Aplicar.Enabled = True
                    End If
                End If
            ElseIf Accao = "HH" Then
                TB1.SelectedIndex = 6
            ElseIf Accao = "Outro" Then
                TB1.SelectedIndex = 8
            ElseIf Accao = "Terminar" Then
                ' Terminar follows the same pattern, but its date check uses "TM".
                If ValidarDados(False) = True Then
                    If VerificarDatasExecucao("TM") = True Then
                        TerminarOT()
                        Aplicar.Enabled = True
                    End If
                End If
            ElseIf Accao = "Encerrar" Then
                ' Encerrar differs from Terminar only in passing True to ValidarDados. It uses the
                ' same "TM" date check and then calls EncerrarOT.
                If ValidarDados(True) = True Then
                    If VerificarDatasExecucao("TM") = True Then
                        EncerrarOT()
                        Aplicar.Enabled = True
                    End If
                End If
            ElseIf Accao = "Reverter" Then
                ' Reverter runs with no validation and leaves Aplicar disabled.
                ReverterOT()
            ElseIf Accao = "Reprogramar" Then
                ' The tab is switched before ReprogramarOT runs, so tab index 1 is already showing
                ' when it starts.
                TB1.SelectedIndex = 1
                ReprogramarOT()
            End If
        End If
        ' The calendar, contract, request and project open modes each call CarregarTiposOT
        ' followed by their own Abrir routine. Only the calendar mode also hides the navigation
        ' buttons and the record counter.
        If Tag = "AbrirOTCalendário" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarTiposOT()
            AbrirOTCalendario()
            Aplicar.Enabled = False
        End If
        If Tag = "AbrirOTContrato" Then
            CarregarTiposOT()
            AbrirOTContrato()
            Aplicar.Enabled = False
        End If
        ' In the request open mode, the request list cannot be edited. The Pedido control, the
        ' list's context menu and the three request buttons are all disabled.
        If Tag = "AbrirOTPedido" Then
            CarregarTiposOT()
            AbrirOTPedido()
            Me.Pedido.Enabled = False
            LVPedidos.ContextMenuStrip = Nothing
            IncluirPedido.Enabled = False
            AbrirPedido.Enabled = False
            ExcluirPedido.Enabled = False
            Aplicar.Enabled = False
        End If
        If Tag = "AbrirOTProjecto" Then
            CarregarTiposOT()
            AbrirOTProjecto()
            Aplicar.Enabled = False
        End If
        ' Plain inclusion hides navigation, creates the new record and then loads the defaults. It
        ' also zeroes all eight hour and cost totals and clears the preparation state.
        If Tag = "IncluirOT" Then
            Me.Text = Funções.LoadString("F1003")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' CarregarTiposOTFunc runs only when PrefixoOT is on. IncluirOT then receives whatever
            ' text CBCodTipoOT holds after that optional load.
            If OTParam.PrefixoOT = True Then CarregarTiposOTFunc()
            ' When IncluirOT returns False, DialogResult is set to Cancel, but the rest of this
            ' branch still runs.
            If IncluirOT(CBCodTipoOT.Text) = False Then DialogResult = DialogResult.Cancel
            ' ActualizarTitulo runs only in this inclusion branch. The other inclusion modes never
            ' call it here, even with titles enabled.
            If OTParam.TituloOT = True Then ActualizarTitulo()
            ' CenCusto.Tag, set from the login entity earlier in this handler, chooses which
            ' register to load. If it matches neither value, neither register is loaded.
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            CarregarObjecto()
            CarregarTipoTrabalho()
            ' Zero amounts are written through MyExtensions.ToDecimal, so the new record starts
            ' with formatted zeros.
            TDMPrevisto.Text = MyExtensions.ToDecimal(0.0)
            ' The project code is cleared before CarregarProjecto, so the project control is
            ' loaded with no project selected.
            RegProjecto1.CodProjecto = ""
            Funções.CarregarProjecto(RegProjecto1)
            Interno.Checked = True
            ' The current user is preset as responsible only when a responsible person is required
            ' and the user's code differs from the excluded code. With the non-short-circuit And,
            ' both conditions are always evaluated.
            If OTParam.ResponsavelObrigatorio = True And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CarregarResponsavel(Principal.Utilizador.CodFuncionario)
                If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario) IsNot Nothing Then
                    ' The +1 assumes CBResponsavel holds one entry ahead of the ListaResp items.
                    ' For example, ListaResp(2) is shown at SelectedIndex 3. The user is
                    ' preselected only when found in ListaResp, and never for "CYBEREN".
                    CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario)) + 1
                End If
            End If
            ' VerificarEstadoOT runs after the defaults are in place, so it sees the new record's
            ' loaded fields.
            VerificarEstadoOT()
            ' HoraProgFimAlterada is reset after the setup calls, so any value those calls left in
            ' it is discarded.
            HoraProgFimAlterada = False
            ' The preparation state starts empty. Both lists are cleared, the task combo is
            ' hidden, and the task and observation boxes are emptied and made read-only.
            ListaPTObs.Clear()
            TrfPrep.Clear()
            CBTarefas.Visible = False
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
            ' All eight totals start at zero: planned and realized hours, labour, materials and
            ' other costs.
            MobHHP.Text = MyExtensions.ToDecimal(0.0)
            CustoPMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoPMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoPOutros.Text = MyExtensions.ToDecimal(0.0)
            MobHHR.Text = MyExtensions.ToDecimal(0.0)
            CustoRMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoRMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoROutros.Text = MyExtensions.ToDecimal(0.0)
            ' VerificarTarefasAutomaticas runs near the end of the branch, after every default
            ' above is set.
            VerificarTarefasAutomaticas()
            ' DataFunInserir records the moment the inclusion setup finished.
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        ' Calendar inclusion matches plain inclusion, except that it does not call
        ' ActualizarTitulo or CarregarTipoTrabalho.
        If Tag = "IncluirOTCalendário" Then
            Me.Text = Funções.LoadString("F1003")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If OTParam.PrefixoOT = True Then CarregarTiposOTFunc()
            If IncluirOT(CBCodTipoOT.Text) = False Then DialogResult = DialogResult.Cancel
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            CarregarObjecto()
            TDMPrevisto.Text = MyExtensions.ToDecimal(0.0)
            RegProjecto1.CodProjecto = ""
            Funções.CarregarProjecto(RegProjecto1)
            Interno.Checked = True
            If OTParam.ResponsavelObrigatorio = True And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CarregarResponsavel(Principal.Utilizador.CodFuncionario)
                If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario) IsNot Nothing Then
                    ' Same preselection as in plain inclusion: ListaResp's index plus one.
                    CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario)) + 1
                End If
            End If
            VerificarEstadoOT()
            HoraProgFimAlterada = False
            ListaPTObs.Clear()
            TrfPrep.Clear()
            CBTarefas.Visible = False
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
            MobHHP.Text = MyExtensions.ToDecimal(0.0)
            CustoPMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoPMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoPOutros.Text = MyExtensions.ToDecimal(0.0)
            MobHHR.Text = MyExtensions.ToDecimal(0.0)
            CustoRMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoRMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoROutros.Text = MyExtensions.ToDecimal(0.0)
            VerificarTarefasAutomaticas()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        ' Contract inclusion skips the cost centre or client, the object and the project loads.
        ' Instead it forces Objecto into the required style and fills the contract from
        ' LinkContrato, which the caller must set before loading.
        If Tag = "IncluirOTContrato" Then
            Me.Text = Funções.LoadString("F1003")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If OTParam.PrefixoOT = True Then CarregarTiposOTFunc()
            If IncluirOT(CBCodTipoOT.Text) = False Then DialogResult = DialogResult.Cancel
            Objecto.Font = New Font(Objecto.Font.Name, Objecto.Font.Size, FontStyle.Bold)
            Objecto.ForeColor = Color.Brown
            TDMPrevisto.Text = MyExtensions.ToDecimal(0.0)
            RegContrato.CodIntContrato = LinkContrato.CodIntContrato
            RegContrato.CodContrato = LinkContrato.CodContrato
            ' RegContrato receives both contract codes from LinkContrato and its Estado is set to
            ' True.
            RegContrato.Estado = True
            ' CodContrato.Tag keeps the bare contract code, while the visible text shows the code,
            ' " - " and the upper-cased name.
            CodContrato.Tag = LinkContrato.CodContrato
            CodContrato.Text = LinkContrato.CodContrato & " - " & LinkContrato.NomContrato.ToUpper
            Interno.Checked = True
            If OTParam.ResponsavelObrigatorio = True And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CarregarResponsavel(Principal.Utilizador.CodFuncionario)
                If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario) IsNot Nothing Then
                    CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario)) + 1
                End If
            End If
            VerificarEstadoOT()
            HoraProgFimAlterada = False
            ListaPTObs.Clear()
            TrfPrep.Clear()
            CBTarefas.Visible = False
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
            MobHHP.Text = MyExtensions.ToDecimal(0.0)
            CustoPMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoPMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoPOutros.Text = MyExtensions.ToDecimal(0.0)
            MobHHR.Text = MyExtensions.ToDecimal(0.0)
            CustoRMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoRMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoROutros.Text = MyExtensions.ToDecimal(0.0)
            VerificarTarefasAutomaticas()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        ' Request inclusion loads the request through CarregarPedido and locks request editing, as
        ' in the request open mode. It does not load the object or a responsible person. Only the
        ' four realized totals are zeroed, so planned values are left as the earlier calls set
        ' them.
        If Tag = "IncluirOTPedido" Then
            Me.Text = Funções.LoadString("F1003")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If OTParam.PrefixoOT = True Then CarregarTiposOTFunc()
            If IncluirOT(CBCodTipoOT.Text) = False Then DialogResult = DialogResult.Cancel
            RegProjecto1.CodProjecto = ""
            Funções.CarregarProjecto(RegProjecto1)
            CarregarPedido()
            VerificarEstadoOT()
            ' CBUrgencia.Tag, preset by the caller, picks the urgency. A Tag of 0 selects index 1
            ' and a Tag of 1 selects index 2. Any other value selects index 3, the fourth grade.
            CBUrgencia.SelectedIndex = If(CBUrgencia.Tag = 0 Or CBUrgencia.Tag = 1, CBUrgencia.Tag + 1, 3)
            HoraProgFimAlterada = False
            ListaPTObs.Clear()
            Me.Pedido.Enabled = False
            LVPedidos.ContextMenuStrip = Nothing
            IncluirPedido.Enabled = False
            AbrirPedido.Enabled = False
            ExcluirPedido.Enabled = False
            TrfPrep.Clear()
            CBTarefas.Visible = False
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
            MobHHR.Text = MyExtensions.ToDecimal(0.0)
            CustoRMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoRMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoROutros.Text = MyExtensions.ToDecimal(0.0)
            VerificarTarefasAutomaticas()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        ' Inclusion from pending work calls IncluirRegPrepPendente instead of clearing the
        ' preparation controls, and it zeroes none of the totals. It does not load the cost centre
        ' or client.
        If Tag = "IncluirOTTrfPendente" Then
            Me.Text = Funções.LoadString("F1003")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If OTParam.PrefixoOT = True Then CarregarTiposOTFunc()
            If IncluirOT(CBCodTipoOT.Text) = False Then DialogResult = DialogResult.Cancel
            CarregarObjecto()
            TDMPrevisto.Text = MyExtensions.ToDecimal(0.0)
            RegProjecto1.CodProjecto = ""
            Funções.CarregarProjecto(RegProjecto1)
            Interno.Checked = True
            If OTParam.ResponsavelObrigatorio = True And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CarregarResponsavel(Principal.Utilizador.CodFuncionario)
                If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario) IsNot Nothing Then
                    CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = Principal.Utilizador.CodFuncionario)) + 1
                End If
            End If
            VerificarEstadoOT()
            HoraProgFimAlterada = False
            ListaPTObs.Clear()
            IncluirRegPrepPendente()
            VerificarTarefasAutomaticas()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        ' Repetition loads the full type list with CarregarTiposOT rather than the prefix-based
        ' one, then calls RepetirOT. A False result sets DialogResult to Cancel while the branch
        ' continues.
        If Tag = "RepetirOT" Then
            Me.Text = Funções.LoadString("F1005")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarTiposOT()
            If RepetirOT() = False Then DialogResult = DialogResult.Cancel
            VerificarEstadoOT()
            HoraProgFimAlterada = False
            ' Only the realized totals are zeroed here. Planned hours and costs keep whatever
            ' RepetirOT placed in them.
            MobHHR.Text = MyExtensions.ToDecimal(0.0)
            CustoRMaoObra.Text = MyExtensions.ToDecimal(0.0)
            CustoRMateriais.Text = MyExtensions.ToDecimal(0.0)
            CustoROutros.Text = MyExtensions.ToDecimal(0.0)
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
    End Sub

End Class
