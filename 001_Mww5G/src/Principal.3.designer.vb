Partial Class Principal
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea4 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend4 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea5 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend5 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.LVPrincipalOT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPrincipalOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPrincipalOT.FullRowSelect = True
        Me.LVPrincipalOT.HideSelection = False
        Me.LVPrincipalOT.Location = New System.Drawing.Point(0, 70)
        Me.LVPrincipalOT.Name = "LVPrincipalOT"
        Me.LVPrincipalOT.SelectColumnsOnRightClick = False
        Me.LVPrincipalOT.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.None
        Me.LVPrincipalOT.ShowItemToolTips = True
        Me.LVPrincipalOT.Size = New System.Drawing.Size(585, 356)
        Me.LVPrincipalOT.SmallImageList = Me.ImageList7
        Me.LVPrincipalOT.SortGroupItemsByPrimaryColumn = False
        Me.LVPrincipalOT.TabIndex = 15
        Me.LVPrincipalOT.UseCompatibleStateImageBehavior = False
        Me.LVPrincipalOT.UseExplorerTheme = True
        Me.LVPrincipalOT.UseNotifyPropertyChanged = True
        Me.LVPrincipalOT.View = System.Windows.Forms.View.Details
        '
        'CMLVTrabalhos
        '
        Me.CMLVTrabalhos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVTrabalhosNovoMenuItem, Me.CMLVTrabalhosConjuntoMenuItem, Me.CMLVTrabalhosSep1, Me.CMLVTrabalhosAbrirMenuItem, Me.CMLVTrabalhosRepetirMenuItem, Me.CMLVTrabalhosExcluirMenuItem, Me.CMLVTrabalhosSep2, Me.CMLVTrabalhosAgruparMenuItem, Me.CMLVTrabalhosSep3, Me.CMLVTrabalhosImprimirMenuItem, Me.CMLVTrabalhosSep4, Me.CMLVTrabalhosActListagemMenuItem, Me.CMLVTrabalhosSep5, Me.CMLVTrabalhosPedMan, Me.CMLVTrabalhosPlanGraficoMenuItem, Me.CMLVTrabalhosProjectos, Me.CMLVTrabalhosSep6, Me.CMLVTrabalhosActDatasMenuItem, Me.CMLVTrabalhosSep7, Me.CMLVTrabalhosReprogramarMenuItem, Me.CMLVTrabalhosEmitirMenuItem, Me.CMLVTrabalhosTerminarMenuItem, Me.CMLVTrabalhosEncerrarMenuItem, Me.CMLVTrabalhosReverterMenuItem, Me.CMLVTrabalhosSep8, Me.CMLVTrabalhosRegMenuItem, Me.CMLVTrabalhosSep9, Me.CMLVTrabalhosLogOT})
        Me.CMLVTrabalhos.Name = "TrabalhosContextMenu"
        Me.CMLVTrabalhos.Size = New System.Drawing.Size(187, 476)
        '
        'CMLVTrabalhosNovoMenuItem
        '
        Me.CMLVTrabalhosNovoMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosNovoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosNovoMenuItem.Name = "CMLVTrabalhosNovoMenuItem"
        Me.CMLVTrabalhosNovoMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosNovoMenuItem.Text = "Novo"
        '
        'CMLVTrabalhosConjuntoMenuItem
        '
        Me.CMLVTrabalhosConjuntoMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosConjuntoMenuItem.Name = "CMLVTrabalhosConjuntoMenuItem"
        Me.CMLVTrabalhosConjuntoMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosConjuntoMenuItem.Text = "Conjunto"
        '
        'CMLVTrabalhosSep1
        '
        Me.CMLVTrabalhosSep1.Name = "CMLVTrabalhosSep1"
        Me.CMLVTrabalhosSep1.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosAbrirMenuItem
        '
        Me.CMLVTrabalhosAbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CMLVTrabalhosAbrirMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosAbrirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosAbrirMenuItem.Name = "CMLVTrabalhosAbrirMenuItem"
        Me.CMLVTrabalhosAbrirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosAbrirMenuItem.Text = "Abrir"
        '
        'CMLVTrabalhosRepetirMenuItem
        '
        Me.CMLVTrabalhosRepetirMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosRepetirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosRepetirMenuItem.Name = "CMLVTrabalhosRepetirMenuItem"
        Me.CMLVTrabalhosRepetirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosRepetirMenuItem.Text = "Repetir"
        '
        'CMLVTrabalhosExcluirMenuItem
        '
        Me.CMLVTrabalhosExcluirMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosExcluirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosExcluirMenuItem.Name = "CMLVTrabalhosExcluirMenuItem"
        Me.CMLVTrabalhosExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMLVTrabalhosExcluirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosExcluirMenuItem.Text = "Excluir"
        '
        'CMLVTrabalhosSep2
        '
        Me.CMLVTrabalhosSep2.Name = "CMLVTrabalhosSep2"
        Me.CMLVTrabalhosSep2.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosAgruparMenuItem
        '
        Me.CMLVTrabalhosAgruparMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVTrabalhosAgruparEstadoMenuItem, Me.CMLVTrabalhosAgruparObjetoMenuItem, Me.CMLVTrabalhosAgruparLocalizacaoMenuItem, Me.CMLVTrabalhosAgruparSistemaMenuItem, Me.CMLVTrabalhosAgruparCenCustoMenuItem, Me.CMLVTrabalhosAgruparClienteMenuItem, Me.CMLVTrabalhosAgruparTipTrabMenuItem, Me.CMLVTrabalhosAgruparEspecialidadeMenuItem, Me.CMLVTrabalhosAgruparFornecedorMenuItem, Me.CMLVTrabalhosAgruparResponsavelMenuItem, Me.CMLVTrabalhosAgruparTrabPendenteMenuItem, Me.CMLVTrabalhosAgruparSep1MenuItem, Me.CMLVTrabalhosAgruparNenhumMenuItem})
        Me.CMLVTrabalhosAgruparMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosAgruparMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosAgruparMenuItem.Name = "CMLVTrabalhosAgruparMenuItem"
        Me.CMLVTrabalhosAgruparMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosAgruparMenuItem.Text = "Agrupadas por"
        '
        'CMLVTrabalhosAgruparEstadoMenuItem
        '
        Me.CMLVTrabalhosAgruparEstadoMenuItem.Name = "CMLVTrabalhosAgruparEstadoMenuItem"
        Me.CMLVTrabalhosAgruparEstadoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparEstadoMenuItem.Text = "Estado"
        '
        'CMLVTrabalhosAgruparObjetoMenuItem
        '
        Me.CMLVTrabalhosAgruparObjetoMenuItem.Name = "CMLVTrabalhosAgruparObjetoMenuItem"
        Me.CMLVTrabalhosAgruparObjetoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparObjetoMenuItem.Text = "Objecto"
        '
        'CMLVTrabalhosAgruparLocalizacaoMenuItem
        '
        Me.CMLVTrabalhosAgruparLocalizacaoMenuItem.Name = "CMLVTrabalhosAgruparLocalizacaoMenuItem"
        Me.CMLVTrabalhosAgruparLocalizacaoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparLocalizacaoMenuItem.Text = "Localização"
        '
        'CMLVTrabalhosAgruparSistemaMenuItem
        '
        Me.CMLVTrabalhosAgruparSistemaMenuItem.Name = "CMLVTrabalhosAgruparSistemaMenuItem"
        Me.CMLVTrabalhosAgruparSistemaMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparSistemaMenuItem.Text = "Sistema"
        '
        'CMLVTrabalhosAgruparCenCustoMenuItem
        '
        Me.CMLVTrabalhosAgruparCenCustoMenuItem.Name = "CMLVTrabalhosAgruparCenCustoMenuItem"
        Me.CMLVTrabalhosAgruparCenCustoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparCenCustoMenuItem.Text = "Centro Custo"
        '
        'CMLVTrabalhosAgruparClienteMenuItem
        '
        Me.CMLVTrabalhosAgruparClienteMenuItem.Name = "CMLVTrabalhosAgruparClienteMenuItem"
        Me.CMLVTrabalhosAgruparClienteMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparClienteMenuItem.Text = "Cliente"
        '
        'CMLVTrabalhosAgruparTipTrabMenuItem
        '
        Me.CMLVTrabalhosAgruparTipTrabMenuItem.Name = "CMLVTrabalhosAgruparTipTrabMenuItem"
        Me.CMLVTrabalhosAgruparTipTrabMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparTipTrabMenuItem.Text = "Tipo Trabalho"
        '
        'CMLVTrabalhosAgruparEspecialidadeMenuItem
        '
        Me.CMLVTrabalhosAgruparEspecialidadeMenuItem.Name = "CMLVTrabalhosAgruparEspecialidadeMenuItem"
        Me.CMLVTrabalhosAgruparEspecialidadeMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparEspecialidadeMenuItem.Text = "Função"
        '
        'CMLVTrabalhosAgruparFornecedorMenuItem
        '
        Me.CMLVTrabalhosAgruparFornecedorMenuItem.Name = "CMLVTrabalhosAgruparFornecedorMenuItem"
        Me.CMLVTrabalhosAgruparFornecedorMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparFornecedorMenuItem.Text = "Fornecedor"
        '
        'CMLVTrabalhosAgruparResponsavelMenuItem
        '
        Me.CMLVTrabalhosAgruparResponsavelMenuItem.Name = "CMLVTrabalhosAgruparResponsavelMenuItem"
        Me.CMLVTrabalhosAgruparResponsavelMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparResponsavelMenuItem.Text = "Responsável"
        '
        'CMLVTrabalhosAgruparTrabPendenteMenuItem
        '
        Me.CMLVTrabalhosAgruparTrabPendenteMenuItem.Name = "CMLVTrabalhosAgruparTrabPendenteMenuItem"
        Me.CMLVTrabalhosAgruparTrabPendenteMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparTrabPendenteMenuItem.Text = "Motivo Trabalho Pendente"
        '
        'CMLVTrabalhosAgruparSep1MenuItem
        '
        Me.CMLVTrabalhosAgruparSep1MenuItem.Name = "CMLVTrabalhosAgruparSep1MenuItem"
        Me.CMLVTrabalhosAgruparSep1MenuItem.Size = New System.Drawing.Size(210, 6)
        '
        'CMLVTrabalhosAgruparNenhumMenuItem
        '
        Me.CMLVTrabalhosAgruparNenhumMenuItem.Name = "CMLVTrabalhosAgruparNenhumMenuItem"
        Me.CMLVTrabalhosAgruparNenhumMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CMLVTrabalhosAgruparNenhumMenuItem.Text = "Nenhum"
        '
        'CMLVTrabalhosSep3
        '
        Me.CMLVTrabalhosSep3.Name = "CMLVTrabalhosSep3"
        Me.CMLVTrabalhosSep3.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosImprimirMenuItem
        '
        Me.CMLVTrabalhosImprimirMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosImprimirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosImprimirMenuItem.Name = "CMLVTrabalhosImprimirMenuItem"
        Me.CMLVTrabalhosImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.CMLVTrabalhosImprimirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosImprimirMenuItem.Text = "Imprimir"
        '
        'CMLVTrabalhosSep4
        '
        Me.CMLVTrabalhosSep4.Name = "CMLVTrabalhosSep4"
        Me.CMLVTrabalhosSep4.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosActListagemMenuItem
        '
        Me.CMLVTrabalhosActListagemMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosActListagemMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosActListagemMenuItem.Name = "CMLVTrabalhosActListagemMenuItem"
        Me.CMLVTrabalhosActListagemMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosActListagemMenuItem.Text = "Actualizar Listagem"
        '
        'CMLVTrabalhosSep5
        '
        Me.CMLVTrabalhosSep5.Name = "CMLVTrabalhosSep5"
        Me.CMLVTrabalhosSep5.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosPedMan
        '
        Me.CMLVTrabalhosPedMan.Image = CType(resources.GetObject("CMLVTrabalhosPedMan.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosPedMan.Name = "CMLVTrabalhosPedMan"
        Me.CMLVTrabalhosPedMan.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosPedMan.Text = "Pedidos Manutenção"
        '
        'CMLVTrabalhosPlanGraficoMenuItem
        '
        Me.CMLVTrabalhosPlanGraficoMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosPlanGraficoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosPlanGraficoMenuItem.Name = "CMLVTrabalhosPlanGraficoMenuItem"
        Me.CMLVTrabalhosPlanGraficoMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosPlanGraficoMenuItem.Text = "Planeamento Gráfico"
        '
        'CMLVTrabalhosProjectos
        '
        Me.CMLVTrabalhosProjectos.Image = CType(resources.GetObject("CMLVTrabalhosProjectos.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosProjectos.Name = "CMLVTrabalhosProjectos"
        Me.CMLVTrabalhosProjectos.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosProjectos.Text = "Projectos"
        '
        'CMLVTrabalhosSep6
        '
        Me.CMLVTrabalhosSep6.Name = "CMLVTrabalhosSep6"
        Me.CMLVTrabalhosSep6.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosActDatasMenuItem
        '
        Me.CMLVTrabalhosActDatasMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosActDatasMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosActDatasMenuItem.Name = "CMLVTrabalhosActDatasMenuItem"
        Me.CMLVTrabalhosActDatasMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosActDatasMenuItem.Text = "Actualizar Datas OT"
        '
        'CMLVTrabalhosSep7
        '
        Me.CMLVTrabalhosSep7.Name = "CMLVTrabalhosSep7"
        Me.CMLVTrabalhosSep7.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosReprogramarMenuItem
        '
        Me.CMLVTrabalhosReprogramarMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosReprogramarMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosReprogramarMenuItem.Name = "CMLVTrabalhosReprogramarMenuItem"
        Me.CMLVTrabalhosReprogramarMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosReprogramarMenuItem.Text = "Reprogramar OTs"
        '
        'CMLVTrabalhosEmitirMenuItem
        '
        Me.CMLVTrabalhosEmitirMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosEmitirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosEmitirMenuItem.Name = "CMLVTrabalhosEmitirMenuItem"
        Me.CMLVTrabalhosEmitirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosEmitirMenuItem.Text = "Emitir"
        '
        'CMLVTrabalhosTerminarMenuItem
        '
        Me.CMLVTrabalhosTerminarMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosTerminarMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosTerminarMenuItem.Name = "CMLVTrabalhosTerminarMenuItem"
        Me.CMLVTrabalhosTerminarMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosTerminarMenuItem.Text = "Terminar"
        '
        'CMLVTrabalhosEncerrarMenuItem
        '
        Me.CMLVTrabalhosEncerrarMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosEncerrarMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosEncerrarMenuItem.Name = "CMLVTrabalhosEncerrarMenuItem"
        Me.CMLVTrabalhosEncerrarMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosEncerrarMenuItem.Text = "Encerrar"
        '
        'CMLVTrabalhosReverterMenuItem
        '
        Me.CMLVTrabalhosReverterMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosReverterMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosReverterMenuItem.Name = "CMLVTrabalhosReverterMenuItem"
        Me.CMLVTrabalhosReverterMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosReverterMenuItem.Text = "Reverter Estado OT"
        '
        'CMLVTrabalhosSep8
        '
        Me.CMLVTrabalhosSep8.Name = "CMLVTrabalhosSep8"
        Me.CMLVTrabalhosSep8.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosRegMenuItem
        '
        Me.CMLVTrabalhosRegMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVTrabalhosRegRegMaoObraMenuItem, Me.CMLVTrabalhosRegRegArtigosMenuItem, Me.CMLVTrabalhosRegRegOutrosMenuItem})
        Me.CMLVTrabalhosRegMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosRegMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosRegMenuItem.Name = "CMLVTrabalhosRegMenuItem"
        Me.CMLVTrabalhosRegMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosRegMenuItem.Text = "Registos"
        '
        'CMLVTrabalhosRegRegMaoObraMenuItem
        '
        Me.CMLVTrabalhosRegRegMaoObraMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosRegRegMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosRegRegMaoObraMenuItem.Name = "CMLVTrabalhosRegRegMaoObraMenuItem"
        Me.CMLVTrabalhosRegRegMaoObraMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.CMLVTrabalhosRegRegMaoObraMenuItem.Text = "Registo Mão de Obra"
        '
        'CMLVTrabalhosRegRegArtigosMenuItem
        '
        Me.CMLVTrabalhosRegRegArtigosMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosRegRegArtigosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosRegRegArtigosMenuItem.Name = "CMLVTrabalhosRegRegArtigosMenuItem"
        Me.CMLVTrabalhosRegRegArtigosMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.CMLVTrabalhosRegRegArtigosMenuItem.Text = "Registo Artigos"
        '
        'CMLVTrabalhosRegRegOutrosMenuItem
        '
        Me.CMLVTrabalhosRegRegOutrosMenuItem.Image = CType(resources.GetObject("CMLVTrabalhosRegRegOutrosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosRegRegOutrosMenuItem.Name = "CMLVTrabalhosRegRegOutrosMenuItem"
        Me.CMLVTrabalhosRegRegOutrosMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.CMLVTrabalhosRegRegOutrosMenuItem.Text = "Registo Outros"
        '
        'CMLVTrabalhosSep9
        '
        Me.CMLVTrabalhosSep9.Name = "CMLVTrabalhosSep9"
        Me.CMLVTrabalhosSep9.Size = New System.Drawing.Size(183, 6)
        '
        'CMLVTrabalhosLogOT
        '
        Me.CMLVTrabalhosLogOT.Image = CType(resources.GetObject("CMLVTrabalhosLogOT.Image"), System.Drawing.Image)
        Me.CMLVTrabalhosLogOT.Name = "CMLVTrabalhosLogOT"
        Me.CMLVTrabalhosLogOT.Size = New System.Drawing.Size(186, 22)
        Me.CMLVTrabalhosLogOT.Text = "Log Ordem Trabalho"
        '
        'ImageList7
        '
        Me.ImageList7.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList7.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImageList7.TransparentColor = System.Drawing.Color.Transparent
        '
        'TVObjectos
        '
        Me.TVObjectos.BackColor = System.Drawing.Color.White
        Me.TVObjectos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TVObjectos.ContextMenuStrip = Me.CMLVParque
        Me.TVObjectos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVObjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVObjectos.HideSelection = False
        Me.TVObjectos.ImageIndex = 0
        Me.TVObjectos.ImageList = Me.ImageList7
        Me.TVObjectos.ItemHeight = 26
        Me.TVObjectos.Location = New System.Drawing.Point(0, 70)
        Me.TVObjectos.Name = "TVObjectos"
        Me.TVObjectos.SelectedImageIndex = 0
        Me.TVObjectos.SelectedNodes = CType(resources.GetObject("TVObjectos.SelectedNodes"), System.Collections.ArrayList)
        Me.TVObjectos.ShowLines = False
        Me.TVObjectos.ShowNodeToolTips = True
        Me.TVObjectos.Size = New System.Drawing.Size(585, 356)
        Me.TVObjectos.TabIndex = 3
        '
        'CMLVParque
        '
        Me.CMLVParque.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVParqueNovoMenuItem, Me.CMLVParqueConjuntoMenuItem, Me.CMLVParqueSep1, Me.CMLVParqueAbrirMenuItem, Me.CMLVParqueRepetirMenuItem, Me.CMLVParqueExcluirMenuItem, Me.CMLVParqueSep2, Me.CMLVParqueExpandirMenuItem, Me.CMLVParqueFecharMenuItem, Me.CMLVParqueSep3, Me.CMLVParqueImprimirMenuItem, Me.CMLVParqueSep4, Me.CMLVParqueActListagemMenuItem, Me.CMLVParqueSep5, Me.CMLVParqueVer, Me.CMLVParqueRegMenuItem, Me.CMLVParqueParametrosMenuItem, Me.CMLVParqueSep6, Me.CMLVParquePlanManutMenuItem, Me.CMLVParqueOTMenuItem, Me.CMLVParqueTrfPendentesMenuItem, Me.CMLVParqueSep7, Me.CMLVParqueDocMenuItem, Me.CMLVParqueArtAplicadoMenuItem, Me.CMLVParqueSep8, Me.CMLVParqueTemposMenuItem, Me.CMLVParqueSep9, Me.CMLVParquePontosLeituraMenuItem, Me.CMLVParqueSep10, Me.CMLVParqueHistoricoMenuItem})
        Me.CMLVParque.Name = "ContextMenuStrip1"
        Me.CMLVParque.Size = New System.Drawing.Size(180, 504)
        '
        'CMLVParqueNovoMenuItem
        '
        Me.CMLVParqueNovoMenuItem.Image = CType(resources.GetObject("CMLVParqueNovoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueNovoMenuItem.Name = "CMLVParqueNovoMenuItem"
        Me.CMLVParqueNovoMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueNovoMenuItem.Text = "Novo"
        '
        'CMLVParqueConjuntoMenuItem
        '
        Me.CMLVParqueConjuntoMenuItem.Image = CType(resources.GetObject("CMLVParqueConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueConjuntoMenuItem.Name = "CMLVParqueConjuntoMenuItem"
        Me.CMLVParqueConjuntoMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueConjuntoMenuItem.Text = "Conjunto"
        '
        'CMLVParqueSep1
        '
        Me.CMLVParqueSep1.Name = "CMLVParqueSep1"
        Me.CMLVParqueSep1.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueAbrirMenuItem
        '
        Me.CMLVParqueAbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CMLVParqueAbrirMenuItem.Image = CType(resources.GetObject("CMLVParqueAbrirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueAbrirMenuItem.Name = "CMLVParqueAbrirMenuItem"
        Me.CMLVParqueAbrirMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueAbrirMenuItem.Text = "Abrir"
        '
        'CMLVParqueRepetirMenuItem
        '
        Me.CMLVParqueRepetirMenuItem.Image = CType(resources.GetObject("CMLVParqueRepetirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRepetirMenuItem.Name = "CMLVParqueRepetirMenuItem"
        Me.CMLVParqueRepetirMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueRepetirMenuItem.Text = "Repetir"
        '
        'CMLVParqueExcluirMenuItem
        '
        Me.CMLVParqueExcluirMenuItem.Image = CType(resources.GetObject("CMLVParqueExcluirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueExcluirMenuItem.Name = "CMLVParqueExcluirMenuItem"
        Me.CMLVParqueExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMLVParqueExcluirMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueExcluirMenuItem.Text = "Excluir"
        '
        'CMLVParqueSep2
        '
        Me.CMLVParqueSep2.Name = "CMLVParqueSep2"
        Me.CMLVParqueSep2.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueExpandirMenuItem
        '
        Me.CMLVParqueExpandirMenuItem.Image = CType(resources.GetObject("CMLVParqueExpandirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueExpandirMenuItem.Name = "CMLVParqueExpandirMenuItem"
        Me.CMLVParqueExpandirMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueExpandirMenuItem.Text = "Expandir Tudo"
        '
        'CMLVParqueFecharMenuItem
        '
        Me.CMLVParqueFecharMenuItem.Image = CType(resources.GetObject("CMLVParqueFecharMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueFecharMenuItem.Name = "CMLVParqueFecharMenuItem"
        Me.CMLVParqueFecharMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueFecharMenuItem.Text = "Fechar Tudo"
        '
        'CMLVParqueSep3
        '
        Me.CMLVParqueSep3.Name = "CMLVParqueSep3"
        Me.CMLVParqueSep3.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueImprimirMenuItem
        '
        Me.CMLVParqueImprimirMenuItem.Image = CType(resources.GetObject("CMLVParqueImprimirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueImprimirMenuItem.Name = "CMLVParqueImprimirMenuItem"
        Me.CMLVParqueImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.CMLVParqueImprimirMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueImprimirMenuItem.Text = "Imprimir"
        '
        'CMLVParqueSep4
        '
        Me.CMLVParqueSep4.Name = "CMLVParqueSep4"
        Me.CMLVParqueSep4.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueActListagemMenuItem
        '
        Me.CMLVParqueActListagemMenuItem.Image = CType(resources.GetObject("CMLVParqueActListagemMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueActListagemMenuItem.Name = "CMLVParqueActListagemMenuItem"
        Me.CMLVParqueActListagemMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueActListagemMenuItem.Text = "Actualizar Listagem"
        '
        'CMLVParqueSep5
        '
        Me.CMLVParqueSep5.Name = "CMLVParqueSep5"
        Me.CMLVParqueSep5.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueVer
        '
        Me.CMLVParqueVer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVParqueVerParque, Me.CMLVParqueVerViatura, Me.CMLVParqueVerEMM, Me.CMLVParqueVerSep1, Me.CMLVParqueVerObjectos})
        Me.CMLVParqueVer.Image = CType(resources.GetObject("CMLVParqueVer.Image"), System.Drawing.Image)
        Me.CMLVParqueVer.Name = "CMLVParqueVer"
        Me.CMLVParqueVer.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueVer.Text = "Ver"
        '
        'CMLVParqueVerParque
        '
        Me.CMLVParqueVerParque.Image = CType(resources.GetObject("CMLVParqueVerParque.Image"), System.Drawing.Image)
        Me.CMLVParqueVerParque.Name = "CMLVParqueVerParque"
        Me.CMLVParqueVerParque.Size = New System.Drawing.Size(146, 22)
        Me.CMLVParqueVerParque.Text = "Modo Parque"
        '
        'CMLVParqueVerViatura
        '
        Me.CMLVParqueVerViatura.Image = CType(resources.GetObject("CMLVParqueVerViatura.Image"), System.Drawing.Image)
        Me.CMLVParqueVerViatura.Name = "CMLVParqueVerViatura"
        Me.CMLVParqueVerViatura.Size = New System.Drawing.Size(146, 22)
        Me.CMLVParqueVerViatura.Text = "Modo Frota"
        '
        'CMLVParqueVerEMM
        '
        Me.CMLVParqueVerEMM.Image = CType(resources.GetObject("CMLVParqueVerEMM.Image"), System.Drawing.Image)
        Me.CMLVParqueVerEMM.Name = "CMLVParqueVerEMM"
        Me.CMLVParqueVerEMM.Size = New System.Drawing.Size(146, 22)
        Me.CMLVParqueVerEMM.Text = "Modo EMM"
        '
        'CMLVParqueVerSep1
        '
        Me.CMLVParqueVerSep1.Name = "CMLVParqueVerSep1"
        Me.CMLVParqueVerSep1.Size = New System.Drawing.Size(143, 6)
        '
        'CMLVParqueVerObjectos
        '
        Me.CMLVParqueVerObjectos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVParqueVerObjectosLista, Me.CMLVParqueVerObjectosArvore})
        Me.CMLVParqueVerObjectos.Name = "CMLVParqueVerObjectos"
        Me.CMLVParqueVerObjectos.Size = New System.Drawing.Size(146, 22)
        '
        'CMLVParqueVerObjectosLista
        '
        Me.CMLVParqueVerObjectosLista.Image = CType(resources.GetObject("CMLVParqueVerObjectosLista.Image"), System.Drawing.Image)
        Me.CMLVParqueVerObjectosLista.Name = "CMLVParqueVerObjectosLista"
        Me.CMLVParqueVerObjectosLista.Size = New System.Drawing.Size(109, 22)
        Me.CMLVParqueVerObjectosLista.Text = "Lista"
        '
        'CMLVParqueVerObjectosArvore
        '
        Me.CMLVParqueVerObjectosArvore.Image = CType(resources.GetObject("CMLVParqueVerObjectosArvore.Image"), System.Drawing.Image)
        Me.CMLVParqueVerObjectosArvore.Name = "CMLVParqueVerObjectosArvore"
        Me.CMLVParqueVerObjectosArvore.Size = New System.Drawing.Size(109, 22)
        Me.CMLVParqueVerObjectosArvore.Text = "Árvore"
        '
        'CMLVParqueRegMenuItem
        '
        Me.CMLVParqueRegMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVParqueRegRegMaoObraMenuItem, Me.CMLVParqueRegRegArtigosMenuItem, Me.CMLVParqueRegRegOutrosMenuItem, Me.CMLVParqueRegSep1, Me.CMLVParqueRegRegAbastMenuItem, Me.CMLVParqueRegRegFuncMenuItem})
        Me.CMLVParqueRegMenuItem.Image = CType(resources.GetObject("CMLVParqueRegMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRegMenuItem.Name = "CMLVParqueRegMenuItem"
        Me.CMLVParqueRegMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueRegMenuItem.Text = "Registos"
        '
        'CMLVParqueRegRegMaoObraMenuItem
        '
        Me.CMLVParqueRegRegMaoObraMenuItem.Image = CType(resources.GetObject("CMLVParqueRegRegMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRegRegMaoObraMenuItem.Name = "CMLVParqueRegRegMaoObraMenuItem"
        Me.CMLVParqueRegRegMaoObraMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CMLVParqueRegRegMaoObraMenuItem.Text = "Registo Mão de Obra"
        '
        'CMLVParqueRegRegArtigosMenuItem
        '
        Me.CMLVParqueRegRegArtigosMenuItem.Image = CType(resources.GetObject("CMLVParqueRegRegArtigosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRegRegArtigosMenuItem.Name = "CMLVParqueRegRegArtigosMenuItem"
        Me.CMLVParqueRegRegArtigosMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CMLVParqueRegRegArtigosMenuItem.Text = "Registo Artigos"
        '
        'CMLVParqueRegRegOutrosMenuItem
        '
        Me.CMLVParqueRegRegOutrosMenuItem.Image = CType(resources.GetObject("CMLVParqueRegRegOutrosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRegRegOutrosMenuItem.Name = "CMLVParqueRegRegOutrosMenuItem"
        Me.CMLVParqueRegRegOutrosMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CMLVParqueRegRegOutrosMenuItem.Text = "Registo Outros"
        '
        'CMLVParqueRegSep1
        '
        Me.CMLVParqueRegSep1.Name = "CMLVParqueRegSep1"
        Me.CMLVParqueRegSep1.Size = New System.Drawing.Size(198, 6)
        '
        'CMLVParqueRegRegAbastMenuItem
        '
        Me.CMLVParqueRegRegAbastMenuItem.Image = CType(resources.GetObject("CMLVParqueRegRegAbastMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRegRegAbastMenuItem.Name = "CMLVParqueRegRegAbastMenuItem"
        Me.CMLVParqueRegRegAbastMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CMLVParqueRegRegAbastMenuItem.Text = "Registo Abastecimentos"
        '
        'CMLVParqueRegRegFuncMenuItem
        '
        Me.CMLVParqueRegRegFuncMenuItem.Image = CType(resources.GetObject("CMLVParqueRegRegFuncMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueRegRegFuncMenuItem.Name = "CMLVParqueRegRegFuncMenuItem"
        Me.CMLVParqueRegRegFuncMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CMLVParqueRegRegFuncMenuItem.Text = "Registo Funcionamento"
        '
        'CMLVParqueParametrosMenuItem
        '
        Me.CMLVParqueParametrosMenuItem.Image = CType(resources.GetObject("CMLVParqueParametrosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueParametrosMenuItem.Name = "CMLVParqueParametrosMenuItem"
        Me.CMLVParqueParametrosMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueParametrosMenuItem.Text = "Parâmetros"
        '
        'CMLVParqueSep6
        '
        Me.CMLVParqueSep6.Name = "CMLVParqueSep6"
        Me.CMLVParqueSep6.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParquePlanManutMenuItem
        '
        Me.CMLVParquePlanManutMenuItem.Image = CType(resources.GetObject("CMLVParquePlanManutMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParquePlanManutMenuItem.Name = "CMLVParquePlanManutMenuItem"
        Me.CMLVParquePlanManutMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParquePlanManutMenuItem.Text = "Planos Manutenção"
        '
        'CMLVParqueOTMenuItem
        '
        Me.CMLVParqueOTMenuItem.Image = CType(resources.GetObject("CMLVParqueOTMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueOTMenuItem.Name = "CMLVParqueOTMenuItem"
        Me.CMLVParqueOTMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueOTMenuItem.Text = "Ordens Trabalho"
        '
        'CMLVParqueTrfPendentesMenuItem
        '
        Me.CMLVParqueTrfPendentesMenuItem.Image = CType(resources.GetObject("CMLVParqueTrfPendentesMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueTrfPendentesMenuItem.Name = "CMLVParqueTrfPendentesMenuItem"
        Me.CMLVParqueTrfPendentesMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueTrfPendentesMenuItem.Text = "Tarefas Pendentes"
        '
        'CMLVParqueSep7
        '
        Me.CMLVParqueSep7.Name = "CMLVParqueSep7"
        Me.CMLVParqueSep7.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueDocMenuItem
        '
        Me.CMLVParqueDocMenuItem.Image = CType(resources.GetObject("CMLVParqueDocMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueDocMenuItem.Name = "CMLVParqueDocMenuItem"
        Me.CMLVParqueDocMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueDocMenuItem.Text = "Documentos"
        '
        'CMLVParqueArtAplicadoMenuItem
        '
        Me.CMLVParqueArtAplicadoMenuItem.Image = CType(resources.GetObject("CMLVParqueArtAplicadoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueArtAplicadoMenuItem.Name = "CMLVParqueArtAplicadoMenuItem"
        Me.CMLVParqueArtAplicadoMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueArtAplicadoMenuItem.Text = "Artigos Aplicados"
        '
        'CMLVParqueSep8
        '
        Me.CMLVParqueSep8.Name = "CMLVParqueSep8"
        Me.CMLVParqueSep8.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueTemposMenuItem
        '
        Me.CMLVParqueTemposMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVParqueTemposTmpReqMenuItem, Me.CMLVParqueTemposTmpFuncMenuItem, Me.CMLVParqueTemposSep1, Me.CMLVParqueTemposTmpIndispMenuItem})
        Me.CMLVParqueTemposMenuItem.Image = CType(resources.GetObject("CMLVParqueTemposMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueTemposMenuItem.Name = "CMLVParqueTemposMenuItem"
        Me.CMLVParqueTemposMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueTemposMenuItem.Text = "Tempos"
        '
        'CMLVParqueTemposTmpReqMenuItem
        '
        Me.CMLVParqueTemposTmpReqMenuItem.Image = CType(resources.GetObject("CMLVParqueTemposTmpReqMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueTemposTmpReqMenuItem.Name = "CMLVParqueTemposTmpReqMenuItem"
        Me.CMLVParqueTemposTmpReqMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.CMLVParqueTemposTmpReqMenuItem.Text = "Tempo Requerido"
        '
        'CMLVParqueTemposTmpFuncMenuItem
        '
        Me.CMLVParqueTemposTmpFuncMenuItem.Image = CType(resources.GetObject("CMLVParqueTemposTmpFuncMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueTemposTmpFuncMenuItem.Name = "CMLVParqueTemposTmpFuncMenuItem"
        Me.CMLVParqueTemposTmpFuncMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.CMLVParqueTemposTmpFuncMenuItem.Text = "Tempo Funcionamento"
        '
        'CMLVParqueTemposSep1
        '
        Me.CMLVParqueTemposSep1.Name = "CMLVParqueTemposSep1"
        Me.CMLVParqueTemposSep1.Size = New System.Drawing.Size(194, 6)
        '
        'CMLVParqueTemposTmpIndispMenuItem
        '
        Me.CMLVParqueTemposTmpIndispMenuItem.Image = CType(resources.GetObject("CMLVParqueTemposTmpIndispMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueTemposTmpIndispMenuItem.Name = "CMLVParqueTemposTmpIndispMenuItem"
        Me.CMLVParqueTemposTmpIndispMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.CMLVParqueTemposTmpIndispMenuItem.Text = "Indisponibilidades"
        '
        'CMLVParqueSep9
        '
        Me.CMLVParqueSep9.Name = "CMLVParqueSep9"
        Me.CMLVParqueSep9.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParquePontosLeituraMenuItem
        '
        Me.CMLVParquePontosLeituraMenuItem.Image = CType(resources.GetObject("CMLVParquePontosLeituraMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParquePontosLeituraMenuItem.Name = "CMLVParquePontosLeituraMenuItem"
        Me.CMLVParquePontosLeituraMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParquePontosLeituraMenuItem.Text = "Pontos Leitura"
        '
        'CMLVParqueSep10
        '
        Me.CMLVParqueSep10.Name = "CMLVParqueSep10"
        Me.CMLVParqueSep10.Size = New System.Drawing.Size(176, 6)
        '
        'CMLVParqueHistoricoMenuItem
        '
        Me.CMLVParqueHistoricoMenuItem.Image = CType(resources.GetObject("CMLVParqueHistoricoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVParqueHistoricoMenuItem.Name = "CMLVParqueHistoricoMenuItem"
        Me.CMLVParqueHistoricoMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CMLVParqueHistoricoMenuItem.Text = "Histórico Utilização"
        '
        'PnlLVDashboard
        '
        Me.PnlLVDashboard.AutoScroll = True
        Me.PnlLVDashboard.BackColor = System.Drawing.Color.White
        Me.PnlLVDashboard.Controls.Add(Me.TBLLVDashboard)
        Me.PnlLVDashboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlLVDashboard.Location = New System.Drawing.Point(0, 70)
        Me.PnlLVDashboard.Name = "PnlLVDashboard"
        Me.PnlLVDashboard.Size = New System.Drawing.Size(585, 356)
        Me.PnlLVDashboard.TabIndex = 14
        '
        'TBLLVDashboard
        '
        Me.TBLLVDashboard.AutoSize = True
        Me.TBLLVDashboard.BackColor = System.Drawing.Color.White
        Me.TBLLVDashboard.ColumnCount = 1
        Me.TBLLVDashboard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLLVDashboard.Controls.Add(Me.TBLLVDashboardParametros, 0, 3)
        Me.TBLLVDashboard.Controls.Add(Me.TBLLVDashboardParque, 0, 0)
        Me.TBLLVDashboard.Controls.Add(Me.TBLLVDashboardTrabalhos, 0, 1)
        Me.TBLLVDashboard.Controls.Add(Me.TBLLVDashboardMateriais, 0, 2)
        Me.TBLLVDashboard.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLLVDashboard.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBLLVDashboard.Location = New System.Drawing.Point(0, 0)
        Me.TBLLVDashboard.Name = "TBLLVDashboard"
        Me.TBLLVDashboard.Padding = New System.Windows.Forms.Padding(6)
        Me.TBLLVDashboard.RowCount = 4
        Me.TBLLVDashboard.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboard.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboard.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboard.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboard.Size = New System.Drawing.Size(568, 1476)
        Me.TBLLVDashboard.TabIndex = 0
        '
        'TBLLVDashboardParametros
        '
        Me.TBLLVDashboardParametros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLLVDashboardParametros.AutoSize = True
        Me.TBLLVDashboardParametros.BackColor = System.Drawing.SystemColors.Control
        Me.TBLLVDashboardParametros.ColumnCount = 1
        Me.TBLLVDashboardParametros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLLVDashboardParametros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLLVDashboardParametros.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLLVDashboardParametros.Location = New System.Drawing.Point(11, 1465)
        Me.TBLLVDashboardParametros.Margin = New System.Windows.Forms.Padding(5)
        Me.TBLLVDashboardParametros.Name = "TBLLVDashboardParametros"
        Me.TBLLVDashboardParametros.RowCount = 1
        Me.TBLLVDashboardParametros.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboardParametros.Size = New System.Drawing.Size(546, 0)
        Me.TBLLVDashboardParametros.TabIndex = 3
        '
        'TBLLVDashboardParque
        '
        Me.TBLLVDashboardParque.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLLVDashboardParque.AutoSize = True
        Me.TBLLVDashboardParque.BackColor = System.Drawing.Color.White
        Me.TBLLVDashboardParque.ColumnCount = 2
        Me.TBLLVDashboardParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLLVDashboardParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLLVDashboardParque.Controls.Add(Me.LBLVDashboardParqueTrabalhos, 0, 0)
        Me.TBLLVDashboardParque.Controls.Add(Me.LBLVDashboardParqueCustos, 1, 0)
        Me.TBLLVDashboardParque.Controls.Add(Me.LVDashboardParqueTrabalhos, 0, 1)
        Me.TBLLVDashboardParque.Controls.Add(Me.LVDashboardParqueCustos, 1, 1)
        Me.TBLLVDashboardParque.Controls.Add(Me.ChartParque, 0, 2)
        Me.TBLLVDashboardParque.Location = New System.Drawing.Point(11, 11)
        Me.TBLLVDashboardParque.Margin = New System.Windows.Forms.Padding(5, 5, 5, 3)
        Me.TBLLVDashboardParque.Name = "TBLLVDashboardParque"
        Me.TBLLVDashboardParque.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TBLLVDashboardParque.RowCount = 3
        Me.TBLLVDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TBLLVDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLLVDashboardParque.Size = New System.Drawing.Size(546, 437)
        Me.TBLLVDashboardParque.TabIndex = 0
        '
        'LBLVDashboardParqueTrabalhos
        '
        Me.LBLVDashboardParqueTrabalhos.AutoEllipsis = True
        Me.LBLVDashboardParqueTrabalhos.BackColor = System.Drawing.Color.White
        Me.LBLVDashboardParqueTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLVDashboardParqueTrabalhos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLVDashboardParqueTrabalhos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBLVDashboardParqueTrabalhos.Location = New System.Drawing.Point(2, 0)
        Me.LBLVDashboardParqueTrabalhos.Margin = New System.Windows.Forms.Padding(2, 0, 5, 0)
        Me.LBLVDashboardParqueTrabalhos.Name = "LBLVDashboardParqueTrabalhos"
        Me.LBLVDashboardParqueTrabalhos.Padding = New System.Windows.Forms.Padding(5)
        Me.LBLVDashboardParqueTrabalhos.Size = New System.Drawing.Size(266, 32)
        Me.LBLVDashboardParqueTrabalhos.TabIndex = 2
        Me.LBLVDashboardParqueTrabalhos.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBLVDashboardParqueCustos
        '
        Me.LBLVDashboardParqueCustos.AutoEllipsis = True
        Me.LBLVDashboardParqueCustos.BackColor = System.Drawing.Color.White
        Me.LBLVDashboardParqueCustos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLVDashboardParqueCustos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLVDashboardParqueCustos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBLVDashboardParqueCustos.Location = New System.Drawing.Point(278, 0)
        Me.LBLVDashboardParqueCustos.Margin = New System.Windows.Forms.Padding(5, 0, 2, 0)
        Me.LBLVDashboardParqueCustos.Name = "LBLVDashboardParqueCustos"
        Me.LBLVDashboardParqueCustos.Padding = New System.Windows.Forms.Padding(5)
        Me.LBLVDashboardParqueCustos.Size = New System.Drawing.Size(266, 32)
        Me.LBLVDashboardParqueCustos.TabIndex = 3
        Me.LBLVDashboardParqueCustos.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LVDashboardParqueTrabalhos
        '
        Me.LVDashboardParqueTrabalhos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVDashboardParqueTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVDashboardParqueTrabalhos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDashboardParqueTrabalhos.FullRowSelect = True
        Me.LVDashboardParqueTrabalhos.HideSelection = False
        Me.LVDashboardParqueTrabalhos.Location = New System.Drawing.Point(2, 32)
        Me.LVDashboardParqueTrabalhos.Margin = New System.Windows.Forms.Padding(2, 0, 5, 5)
        Me.LVDashboardParqueTrabalhos.MultiSelect = False
        Me.LVDashboardParqueTrabalhos.Name = "LVDashboardParqueTrabalhos"
        Me.LVDashboardParqueTrabalhos.ShowItemToolTips = True
        Me.LVDashboardParqueTrabalhos.Size = New System.Drawing.Size(266, 140)
        Me.LVDashboardParqueTrabalhos.TabIndex = 5
        Me.LVDashboardParqueTrabalhos.UseCompatibleStateImageBehavior = False
        Me.LVDashboardParqueTrabalhos.View = System.Windows.Forms.View.Details
        '
        'LVDashboardParqueCustos
        '
        Me.LVDashboardParqueCustos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVDashboardParqueCustos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVDashboardParqueCustos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDashboardParqueCustos.FullRowSelect = True
        Me.LVDashboardParqueCustos.HideSelection = False
        Me.LVDashboardParqueCustos.Location = New System.Drawing.Point(278, 32)
        Me.LVDashboardParqueCustos.Margin = New System.Windows.Forms.Padding(5, 0, 2, 5)
        Me.LVDashboardParqueCustos.MultiSelect = False
        Me.LVDashboardParqueCustos.Name = "LVDashboardParqueCustos"
        Me.LVDashboardParqueCustos.Size = New System.Drawing.Size(266, 140)
        Me.LVDashboardParqueCustos.TabIndex = 6
        Me.LVDashboardParqueCustos.UseCompatibleStateImageBehavior = False
        Me.LVDashboardParqueCustos.View = System.Windows.Forms.View.Details
        '
        'ChartParque
        '
        Me.ChartParque.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea1.Area3DStyle.Inclination = 0
        ChartArea1.Name = "ChartArea1"
        Me.ChartParque.ChartAreas.Add(ChartArea1)
        Me.TBLLVDashboardParque.SetColumnSpan(Me.ChartParque, 2)
        Legend1.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Legend1.IsTextAutoFit = False
        Legend1.ItemColumnSpacing = 75
        Legend1.MaximumAutoSize = 75.0!
        Legend1.Name = "Legend1"
        Legend1.TextWrapThreshold = 0
        Legend1.TitleFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartParque.Legends.Add(Legend1)
        Me.ChartParque.Location = New System.Drawing.Point(2, 182)
        Me.ChartParque.Margin = New System.Windows.Forms.Padding(2, 5, 2, 2)
        Me.ChartParque.Name = "ChartParque"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series1.CustomProperties = "PieLineColor=Black, PieLabelStyle=Outside"
        Series1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Series1.Legend = "Legend1"
        Series1.Name = "Estado"
        Me.ChartParque.Series.Add(Series1)
        Me.ChartParque.Size = New System.Drawing.Size(542, 250)
        Me.ChartParque.TabIndex = 4
        '
        'TBLLVDashboardTrabalhos
        '
        Me.TBLLVDashboardTrabalhos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLLVDashboardTrabalhos.AutoSize = True
        Me.TBLLVDashboardTrabalhos.BackColor = System.Drawing.Color.White
        Me.TBLLVDashboardTrabalhos.ColumnCount = 3
        Me.TBLLVDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.TBLLVDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33445!))
        Me.TBLLVDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33112!))
        Me.TBLLVDashboardTrabalhos.Controls.Add(Me.ChartTrabalhos01, 0, 0)
        Me.TBLLVDashboardTrabalhos.Controls.Add(Me.ChartTrabalhos02, 0, 1)
        Me.TBLLVDashboardTrabalhos.Controls.Add(Me.ChartTrabalhos03, 1, 1)
        Me.TBLLVDashboardTrabalhos.Controls.Add(Me.ChartTrabalhos04, 2, 1)
        Me.TBLLVDashboardTrabalhos.Location = New System.Drawing.Point(11, 454)
        Me.TBLLVDashboardTrabalhos.Margin = New System.Windows.Forms.Padding(5, 3, 5, 5)
        Me.TBLLVDashboardTrabalhos.Name = "TBLLVDashboardTrabalhos"
        Me.TBLLVDashboardTrabalhos.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TBLLVDashboardTrabalhos.RowCount = 2
        Me.TBLLVDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLLVDashboardTrabalhos.Size = New System.Drawing.Size(546, 577)
        Me.TBLLVDashboardTrabalhos.TabIndex = 1
        '
        'ChartTrabalhos01
        '
        Me.ChartTrabalhos01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea2.AxisX.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX.MajorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX.MinorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX.MinorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX2.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX2.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX2.MajorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX2.MinorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisX2.MinorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY.MajorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY.MinorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY.MinorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY2.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY2.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY2.MajorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY2.MinorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea2.AxisY2.MinorTickMark.LineColor = System.Drawing.Color.Gray
        ChartArea2.Name = "ChartArea1"
        Me.ChartTrabalhos01.ChartAreas.Add(ChartArea2)
        Me.TBLLVDashboardTrabalhos.SetColumnSpan(Me.ChartTrabalhos01, 3)
        Legend2.Alignment = System.Drawing.StringAlignment.Center
        Legend2.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend2.IsTextAutoFit = False
        Legend2.Name = "Legend1"
        Legend2.TitleFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartTrabalhos01.Legends.Add(Legend2)
        Me.ChartTrabalhos01.Location = New System.Drawing.Point(2, 2)
        Me.ChartTrabalhos01.Margin = New System.Windows.Forms.Padding(2, 2, 2, 5)
        Me.ChartTrabalhos01.Name = "ChartTrabalhos01"
        Me.ChartTrabalhos01.Size = New System.Drawing.Size(542, 300)
        Me.ChartTrabalhos01.TabIndex = 3
        '
        'ChartTrabalhos02
        '
        Me.ChartTrabalhos02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea3.Name = "ChartArea1"
        Me.ChartTrabalhos02.ChartAreas.Add(ChartArea3)
        Legend3.Alignment = System.Drawing.StringAlignment.Center
        Legend3.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend3.IsTextAutoFit = False
        Legend3.ItemColumnSpacing = 80
        Legend3.MaximumAutoSize = 80.0!
        Legend3.Name = "Legend1"
        Legend3.TextWrapThreshold = 0
        Me.ChartTrabalhos02.Legends.Add(Legend3)
        Me.ChartTrabalhos02.Location = New System.Drawing.Point(2, 312)
        Me.ChartTrabalhos02.Margin = New System.Windows.Forms.Padding(2, 5, 5, 2)
        Me.ChartTrabalhos02.Name = "ChartTrabalhos02"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series2.CustomProperties = "PieLineColor=Black, PieLabelStyle=Outside"
        Series2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Series2.Legend = "Legend1"
        Series2.Name = "TipManut"
        Me.ChartTrabalhos02.Series.Add(Series2)
        Me.ChartTrabalhos02.Size = New System.Drawing.Size(175, 260)
        Me.ChartTrabalhos02.TabIndex = 7
        '
        'ChartTrabalhos03
        '
        Me.ChartTrabalhos03.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea4.Name = "ChartArea1"
        Me.ChartTrabalhos03.ChartAreas.Add(ChartArea4)
        Legend4.Alignment = System.Drawing.StringAlignment.Center
        Legend4.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend4.IsTextAutoFit = False
        Legend4.ItemColumnSpacing = 80
        Legend4.MaximumAutoSize = 80.0!
        Legend4.Name = "Legend1"
        Legend4.TextWrapThreshold = 0
        Me.ChartTrabalhos03.Legends.Add(Legend4)
        Me.ChartTrabalhos03.Location = New System.Drawing.Point(187, 312)
        Me.ChartTrabalhos03.Margin = New System.Windows.Forms.Padding(5, 5, 5, 2)
        Me.ChartTrabalhos03.Name = "ChartTrabalhos03"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series3.CustomProperties = "PieLineColor=Black, PieLabelStyle=Outside"
        Series3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Series3.Legend = "Legend1"
        Series3.Name = "EM"
        Me.ChartTrabalhos03.Series.Add(Series3)
        Me.ChartTrabalhos03.Size = New System.Drawing.Size(172, 260)
        Me.ChartTrabalhos03.TabIndex = 8
        '
        'ChartTrabalhos04
        '
        Me.ChartTrabalhos04.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea5.Name = "ChartArea1"
        Me.ChartTrabalhos04.ChartAreas.Add(ChartArea5)
        Legend5.Alignment = System.Drawing.StringAlignment.Center
        Legend5.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend5.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Legend5.IsTextAutoFit = False
        Legend5.ItemColumnSpacing = 80
        Legend5.MaximumAutoSize = 80.0!
        Legend5.Name = "Legend1"
        Legend5.TextWrapThreshold = 0
        Legend5.TitleFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartTrabalhos04.Legends.Add(Legend5)
        Me.ChartTrabalhos04.Location = New System.Drawing.Point(369, 312)
        Me.ChartTrabalhos04.Margin = New System.Windows.Forms.Padding(5, 5, 2, 2)
        Me.ChartTrabalhos04.Name = "ChartTrabalhos04"
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series4.CustomProperties = "PieLineColor=Black, PieLabelStyle=Outside"
        Series4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Series4.Legend = "Legend1"
        Series4.Name = "PR"
        Me.ChartTrabalhos04.Series.Add(Series4)
        Me.ChartTrabalhos04.Size = New System.Drawing.Size(175, 260)
        Me.ChartTrabalhos04.TabIndex = 9
        Me.ChartTrabalhos04.Text = "Chart4"
        '
        'TBLLVDashboardMateriais
        '
        Me.TBLLVDashboardMateriais.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBLLVDashboardMateriais.AutoSize = True
        Me.TBLLVDashboardMateriais.BackColor = System.Drawing.Color.White
        Me.TBLLVDashboardMateriais.ColumnCount = 3
        Me.TBLLVDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLLVDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TBLLVDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TBLLVDashboardMateriais.Controls.Add(Me.LBLVDashboardMateriaisArmazem, 1, 0)
        Me.TBLLVDashboardMateriais.Controls.Add(Me.CBDashboardArmazem, 2, 0)
    End Sub

End Class
