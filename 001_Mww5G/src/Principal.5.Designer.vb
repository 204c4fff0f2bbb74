Partial Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Me.CMTVParqueCenCusto.Image = CType(resources.GetObject("CMTVParqueCenCusto.Image"), System.Drawing.Image)
        Me.CMTVParqueCenCusto.Name = "CMTVParqueCenCusto"
        Me.CMTVParqueCenCusto.Size = New System.Drawing.Size(149, 22)
        Me.CMTVParqueCenCusto.Text = "Centros Custo"
        '
        'CMTVParqueClientes
        '
        Me.CMTVParqueClientes.Image = CType(resources.GetObject("CMTVParqueClientes.Image"), System.Drawing.Image)
        Me.CMTVParqueClientes.Name = "CMTVParqueClientes"
        Me.CMTVParqueClientes.Size = New System.Drawing.Size(149, 22)
        Me.CMTVParqueClientes.Text = "Clientes"
        '
        'CMTVParqueLocalizacoes
        '
        Me.CMTVParqueLocalizacoes.Image = CType(resources.GetObject("CMTVParqueLocalizacoes.Image"), System.Drawing.Image)
        Me.CMTVParqueLocalizacoes.Name = "CMTVParqueLocalizacoes"
        Me.CMTVParqueLocalizacoes.Size = New System.Drawing.Size(149, 22)
        Me.CMTVParqueLocalizacoes.Text = "Localizações"
        '
        'CMTVMateriais
        '
        Me.CMTVMateriais.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVMateriaisMestreArtigos, Me.CMTVMateriaisArmazem})
        Me.CMTVMateriais.Name = "CMTVMateriais"
        Me.CMTVMateriais.Size = New System.Drawing.Size(152, 48)
        '
        'CMTVMateriaisMestreArtigos
        '
        Me.CMTVMateriaisMestreArtigos.Image = CType(resources.GetObject("CMTVMateriaisMestreArtigos.Image"), System.Drawing.Image)
        Me.CMTVMateriaisMestreArtigos.Name = "CMTVMateriaisMestreArtigos"
        Me.CMTVMateriaisMestreArtigos.Size = New System.Drawing.Size(151, 22)
        Me.CMTVMateriaisMestreArtigos.Text = "Mestre Artigos"
        '
        'CMTVMateriaisArmazem
        '
        Me.CMTVMateriaisArmazem.Image = CType(resources.GetObject("CMTVMateriaisArmazem.Image"), System.Drawing.Image)
        Me.CMTVMateriaisArmazem.Name = "CMTVMateriaisArmazem"
        Me.CMTVMateriaisArmazem.Size = New System.Drawing.Size(151, 22)
        Me.CMTVMateriaisArmazem.Text = "Armazém"
        '
        'CMTVCustos
        '
        Me.CMTVCustos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTVCustosDocCusto, Me.CMTVCustosItemCustos})
        Me.CMTVCustos.Name = "CMTVCustos"
        Me.CMTVCustos.Size = New System.Drawing.Size(177, 48)
        '
        'CMTVCustosDocCusto
        '
        Me.CMTVCustosDocCusto.Image = CType(resources.GetObject("CMTVCustosDocCusto.Image"), System.Drawing.Image)
        Me.CMTVCustosDocCusto.Name = "CMTVCustosDocCusto"
        Me.CMTVCustosDocCusto.Size = New System.Drawing.Size(176, 22)
        Me.CMTVCustosDocCusto.Text = "Documentos Custo"
        '
        'CMTVCustosItemCustos
        '
        Me.CMTVCustosItemCustos.Image = CType(resources.GetObject("CMTVCustosItemCustos.Image"), System.Drawing.Image)
        Me.CMTVCustosItemCustos.Name = "CMTVCustosItemCustos"
        Me.CMTVCustosItemCustos.Size = New System.Drawing.Size(176, 22)
        Me.CMTVCustosItemCustos.Text = "Itens Custo"
        '
        'CMLVEncomendas
        '
        Me.CMLVEncomendas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVEncomendasNovoMenuItem, Me.CMLVEncomendasConjuntoMenuItem, Me.CMLVEncomendasSep1, Me.CMLVEncomendasAbrirMenuItem, Me.CMLVEncomendasRepetirMenuItem, Me.CMLVEncomendasExcluirMenuItem, Me.CMLVEncomendasSep2, Me.CMLVEncomendasImprimirMenuItem, Me.CMLVEncomendasSep3, Me.CMLVEncomendasActListagemMenuItem, Me.CMLVEncomendasSep4, Me.CMLVEncomendasPedidosCmpMenuItem, Me.CMLVEncomendasSep5, Me.CMLVEncomendasEmitirMenuItem, Me.CMLVEncomendasReverterMenuItem, Me.CMLVEncomendasAnularMenuItem})
        Me.CMLVEncomendas.Name = "CMEncomendas"
        Me.CMLVEncomendas.Size = New System.Drawing.Size(178, 276)
        '
        'CMLVEncomendasNovoMenuItem
        '
        Me.CMLVEncomendasNovoMenuItem.Image = CType(resources.GetObject("CMLVEncomendasNovoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasNovoMenuItem.Name = "CMLVEncomendasNovoMenuItem"
        Me.CMLVEncomendasNovoMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasNovoMenuItem.Text = "Novo"
        '
        'CMLVEncomendasConjuntoMenuItem
        '
        Me.CMLVEncomendasConjuntoMenuItem.Image = CType(resources.GetObject("CMLVEncomendasConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasConjuntoMenuItem.Name = "CMLVEncomendasConjuntoMenuItem"
        Me.CMLVEncomendasConjuntoMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasConjuntoMenuItem.Text = "Conjunto"
        '
        'CMLVEncomendasSep1
        '
        Me.CMLVEncomendasSep1.Name = "CMLVEncomendasSep1"
        Me.CMLVEncomendasSep1.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVEncomendasAbrirMenuItem
        '
        Me.CMLVEncomendasAbrirMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.CMLVEncomendasAbrirMenuItem.Image = CType(resources.GetObject("CMLVEncomendasAbrirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasAbrirMenuItem.Name = "CMLVEncomendasAbrirMenuItem"
        Me.CMLVEncomendasAbrirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasAbrirMenuItem.Text = "Abrir"
        '
        'CMLVEncomendasRepetirMenuItem
        '
        Me.CMLVEncomendasRepetirMenuItem.Image = CType(resources.GetObject("CMLVEncomendasRepetirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasRepetirMenuItem.Name = "CMLVEncomendasRepetirMenuItem"
        Me.CMLVEncomendasRepetirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasRepetirMenuItem.Text = "Repetir"
        '
        'CMLVEncomendasExcluirMenuItem
        '
        Me.CMLVEncomendasExcluirMenuItem.Image = CType(resources.GetObject("CMLVEncomendasExcluirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasExcluirMenuItem.Name = "CMLVEncomendasExcluirMenuItem"
        Me.CMLVEncomendasExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMLVEncomendasExcluirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasExcluirMenuItem.Text = "Excluir"
        '
        'CMLVEncomendasSep2
        '
        Me.CMLVEncomendasSep2.Name = "CMLVEncomendasSep2"
        Me.CMLVEncomendasSep2.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVEncomendasImprimirMenuItem
        '
        Me.CMLVEncomendasImprimirMenuItem.Image = CType(resources.GetObject("CMLVEncomendasImprimirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasImprimirMenuItem.Name = "CMLVEncomendasImprimirMenuItem"
        Me.CMLVEncomendasImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.CMLVEncomendasImprimirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasImprimirMenuItem.Text = "Imprimir"
        '
        'CMLVEncomendasSep3
        '
        Me.CMLVEncomendasSep3.Name = "CMLVEncomendasSep3"
        Me.CMLVEncomendasSep3.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVEncomendasActListagemMenuItem
        '
        Me.CMLVEncomendasActListagemMenuItem.Image = CType(resources.GetObject("CMLVEncomendasActListagemMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasActListagemMenuItem.Name = "CMLVEncomendasActListagemMenuItem"
        Me.CMLVEncomendasActListagemMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasActListagemMenuItem.Text = "Actualizar Listagem"
        '
        'CMLVEncomendasSep4
        '
        Me.CMLVEncomendasSep4.Name = "CMLVEncomendasSep4"
        Me.CMLVEncomendasSep4.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVEncomendasPedidosCmpMenuItem
        '
        Me.CMLVEncomendasPedidosCmpMenuItem.Image = CType(resources.GetObject("CMLVEncomendasPedidosCmpMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasPedidosCmpMenuItem.Name = "CMLVEncomendasPedidosCmpMenuItem"
        Me.CMLVEncomendasPedidosCmpMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasPedidosCmpMenuItem.Text = "Pedidos Compra"
        '
        'CMLVEncomendasSep5
        '
        Me.CMLVEncomendasSep5.Name = "CMLVEncomendasSep5"
        Me.CMLVEncomendasSep5.Size = New System.Drawing.Size(174, 6)
        '
        'CMLVEncomendasEmitirMenuItem
        '
        Me.CMLVEncomendasEmitirMenuItem.Image = CType(resources.GetObject("CMLVEncomendasEmitirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasEmitirMenuItem.Name = "CMLVEncomendasEmitirMenuItem"
        Me.CMLVEncomendasEmitirMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasEmitirMenuItem.Text = "Emitir"
        '
        'CMLVEncomendasReverterMenuItem
        '
        Me.CMLVEncomendasReverterMenuItem.Image = CType(resources.GetObject("CMLVEncomendasReverterMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasReverterMenuItem.Name = "CMLVEncomendasReverterMenuItem"
        Me.CMLVEncomendasReverterMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasReverterMenuItem.Text = "Reverter Emissão"
        '
        'CMLVEncomendasAnularMenuItem
        '
        Me.CMLVEncomendasAnularMenuItem.Image = CType(resources.GetObject("CMLVEncomendasAnularMenuItem.Image"), System.Drawing.Image)
        Me.CMLVEncomendasAnularMenuItem.Name = "CMLVEncomendasAnularMenuItem"
        Me.CMLVEncomendasAnularMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CMLVEncomendasAnularMenuItem.Text = "Anular Encomenda"
        '
        'CMLVCustos
        '
        Me.CMLVCustos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVCustosNovoMenuItem, Me.CMLVCustosConjuntoMenuItem, Me.CMLVCustosSep1, Me.CMLVCustosAbrirMenuItem, Me.CMLVCustosRepetirMenuItem, Me.CMLVCustosExcluirMenuItem, Me.CMLVCustosSep2, Me.CMLVCustosImprimirMenuItem, Me.CMLVCustosSep3, Me.CMLVCustosActListagemMenuItem, Me.CMLVCustosSep4, Me.CMLVCustosOrcMenuItem, Me.CMLVCustosSep5, Me.CMLVCustosContratosMenuItem})
        Me.CMLVCustos.Name = "CustosContextMenu"
        Me.CMLVCustos.Size = New System.Drawing.Size(210, 232)
        '
        'CMLVCustosNovoMenuItem
        '
        Me.CMLVCustosNovoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVCustosNovoDocCustoMenuItem, Me.CMLVCustosNovoSep1, Me.CMLVCustosNovoItemCustoMenuItem})
        Me.CMLVCustosNovoMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoMenuItem.Name = "CMLVCustosNovoMenuItem"
        Me.CMLVCustosNovoMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosNovoMenuItem.Text = "Novo"
        '
        'CMLVCustosNovoDocCustoMenuItem
        '
        Me.CMLVCustosNovoDocCustoMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoDocCustoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoDocCustoMenuItem.Name = "CMLVCustosNovoDocCustoMenuItem"
        Me.CMLVCustosNovoDocCustoMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CMLVCustosNovoDocCustoMenuItem.Text = "Documento Custo"
        '
        'CMLVCustosNovoSep1
        '
        Me.CMLVCustosNovoSep1.Name = "CMLVCustosNovoSep1"
        Me.CMLVCustosNovoSep1.Size = New System.Drawing.Size(168, 6)
        '
        'CMLVCustosNovoItemCustoMenuItem
        '
        Me.CMLVCustosNovoItemCustoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLVCustosNovoItemCustoAbastMenuItem, Me.CMLVCustosNovoItemCustoSep1, Me.CMLVCustosNovoItemCustoMaoObraMenuItem, Me.CMLVCustosNovoItemCustoArtigoMenuItem, Me.CMLVCustosNovoItemCustoOutroMenuItem})
        Me.CMLVCustosNovoItemCustoMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoItemCustoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoItemCustoMenuItem.Name = "CMLVCustosNovoItemCustoMenuItem"
        Me.CMLVCustosNovoItemCustoMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CMLVCustosNovoItemCustoMenuItem.Text = "Item Custo"
        '
        'CMLVCustosNovoItemCustoAbastMenuItem
        '
        Me.CMLVCustosNovoItemCustoAbastMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoItemCustoAbastMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoItemCustoAbastMenuItem.Name = "CMLVCustosNovoItemCustoAbastMenuItem"
        Me.CMLVCustosNovoItemCustoAbastMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CMLVCustosNovoItemCustoAbastMenuItem.Text = "Abastecimento"
        '
        'CMLVCustosNovoItemCustoSep1
        '
        Me.CMLVCustosNovoItemCustoSep1.Name = "CMLVCustosNovoItemCustoSep1"
        Me.CMLVCustosNovoItemCustoSep1.Size = New System.Drawing.Size(151, 6)
        '
        'CMLVCustosNovoItemCustoMaoObraMenuItem
        '
        Me.CMLVCustosNovoItemCustoMaoObraMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoItemCustoMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoItemCustoMaoObraMenuItem.Name = "CMLVCustosNovoItemCustoMaoObraMenuItem"
        Me.CMLVCustosNovoItemCustoMaoObraMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CMLVCustosNovoItemCustoMaoObraMenuItem.Text = "Mão de Obra"
        '
        'CMLVCustosNovoItemCustoArtigoMenuItem
        '
        Me.CMLVCustosNovoItemCustoArtigoMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoItemCustoArtigoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoItemCustoArtigoMenuItem.Name = "CMLVCustosNovoItemCustoArtigoMenuItem"
        Me.CMLVCustosNovoItemCustoArtigoMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CMLVCustosNovoItemCustoArtigoMenuItem.Text = "Artigo"
        '
        'CMLVCustosNovoItemCustoOutroMenuItem
        '
        Me.CMLVCustosNovoItemCustoOutroMenuItem.Image = CType(resources.GetObject("CMLVCustosNovoItemCustoOutroMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosNovoItemCustoOutroMenuItem.Name = "CMLVCustosNovoItemCustoOutroMenuItem"
        Me.CMLVCustosNovoItemCustoOutroMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CMLVCustosNovoItemCustoOutroMenuItem.Text = "Outro"
        '
        'CMLVCustosConjuntoMenuItem
        '
        Me.CMLVCustosConjuntoMenuItem.Image = CType(resources.GetObject("CMLVCustosConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosConjuntoMenuItem.Name = "CMLVCustosConjuntoMenuItem"
        Me.CMLVCustosConjuntoMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosConjuntoMenuItem.Text = "Conjunto"
        '
        'CMLVCustosSep1
        '
        Me.CMLVCustosSep1.Name = "CMLVCustosSep1"
        Me.CMLVCustosSep1.Size = New System.Drawing.Size(206, 6)
        '
        'CMLVCustosAbrirMenuItem
        '
        Me.CMLVCustosAbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CMLVCustosAbrirMenuItem.Image = CType(resources.GetObject("CMLVCustosAbrirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosAbrirMenuItem.Name = "CMLVCustosAbrirMenuItem"
        Me.CMLVCustosAbrirMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosAbrirMenuItem.Text = "Abrir"
        '
        'CMLVCustosRepetirMenuItem
        '
        Me.CMLVCustosRepetirMenuItem.Image = CType(resources.GetObject("CMLVCustosRepetirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosRepetirMenuItem.Name = "CMLVCustosRepetirMenuItem"
        Me.CMLVCustosRepetirMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosRepetirMenuItem.Text = "Repetir"
        '
        'CMLVCustosExcluirMenuItem
        '
        Me.CMLVCustosExcluirMenuItem.Image = CType(resources.GetObject("CMLVCustosExcluirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosExcluirMenuItem.Name = "CMLVCustosExcluirMenuItem"
        Me.CMLVCustosExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMLVCustosExcluirMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosExcluirMenuItem.Text = "Excluir"
        '
        'CMLVCustosSep2
        '
        Me.CMLVCustosSep2.Name = "CMLVCustosSep2"
        Me.CMLVCustosSep2.Size = New System.Drawing.Size(206, 6)
        '
        'CMLVCustosImprimirMenuItem
        '
        Me.CMLVCustosImprimirMenuItem.Image = CType(resources.GetObject("CMLVCustosImprimirMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosImprimirMenuItem.Name = "CMLVCustosImprimirMenuItem"
        Me.CMLVCustosImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.CMLVCustosImprimirMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosImprimirMenuItem.Text = "Imprimir"
        '
        'CMLVCustosSep3
        '
        Me.CMLVCustosSep3.Name = "CMLVCustosSep3"
        Me.CMLVCustosSep3.Size = New System.Drawing.Size(206, 6)
        '
        'CMLVCustosActListagemMenuItem
        '
        Me.CMLVCustosActListagemMenuItem.Image = CType(resources.GetObject("CMLVCustosActListagemMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosActListagemMenuItem.Name = "CMLVCustosActListagemMenuItem"
        Me.CMLVCustosActListagemMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosActListagemMenuItem.Text = "Actualizar Listagem"
        '
        'CMLVCustosSep4
        '
        Me.CMLVCustosSep4.Name = "CMLVCustosSep4"
        Me.CMLVCustosSep4.Size = New System.Drawing.Size(206, 6)
        '
        'CMLVCustosOrcMenuItem
        '
        Me.CMLVCustosOrcMenuItem.Image = CType(resources.GetObject("CMLVCustosOrcMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosOrcMenuItem.Name = "CMLVCustosOrcMenuItem"
        Me.CMLVCustosOrcMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosOrcMenuItem.Text = "Orçamentos Manutenção"
        '
        'CMLVCustosSep5
        '
        Me.CMLVCustosSep5.Name = "CMLVCustosSep5"
        Me.CMLVCustosSep5.Size = New System.Drawing.Size(206, 6)
        '
        'CMLVCustosContratosMenuItem
        '
        Me.CMLVCustosContratosMenuItem.Image = CType(resources.GetObject("CMLVCustosContratosMenuItem.Image"), System.Drawing.Image)
        Me.CMLVCustosContratosMenuItem.Name = "CMLVCustosContratosMenuItem"
        Me.CMLVCustosContratosMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CMLVCustosContratosMenuItem.Text = "Contratos"
        '
        'BWDataLic
        '
        Me.BWDataLic.WorkerReportsProgress = True
        Me.BWDataLic.WorkerSupportsCancellation = True
        '
        'BWActualizarSoftware
        '
        Me.BWActualizarSoftware.WorkerReportsProgress = True
        Me.BWActualizarSoftware.WorkerSupportsCancellation = True
        '
        'BWTarefas
        '
        Me.BWTarefas.WorkerReportsProgress = True
        Me.BWTarefas.WorkerSupportsCancellation = True
        '
        'CMLogOut
        '
        Me.CMLogOut.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMLogOut.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CMLogOut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLogOutSair})
        Me.CMLogOut.Name = "CMLogOut"
        Me.CMLogOut.Size = New System.Drawing.Size(102, 34)
        '
        'CMLogOutSair
        '
        Me.CMLogOutSair.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMLogOutSair.Image = CType(resources.GetObject("CMLogOutSair.Image"), System.Drawing.Image)
        Me.CMLogOutSair.Name = "CMLogOutSair"
        Me.CMLogOutSair.Size = New System.Drawing.Size(101, 30)
        Me.CMLogOutSair.Text = "Sair"
        '
        'CMAjuda
        '
        Me.CMAjuda.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMAjuda.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CMAjuda.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMAjudaTutoriais, Me.CMAjudaSep1, Me.CMAjudaComprar, Me.CMAjudaSep2, Me.CMAjudaTorneLin, Me.CMAjudaSep3, Me.CMAjudaActualizar, Me.CMAjudaSep4, Me.CMAjudaLegEstados, Me.CMAjudaSep5, Me.CMAjudaAcerca})
        Me.CMAjuda.Name = "CMLogOut"
        Me.CMAjuda.Size = New System.Drawing.Size(200, 214)
        '
        'CMAjudaTutoriais
        '
        Me.CMAjudaTutoriais.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMAjudaTutoriais.Image = CType(resources.GetObject("CMAjudaTutoriais.Image"), System.Drawing.Image)
        Me.CMAjudaTutoriais.Name = "CMAjudaTutoriais"
        Me.CMAjudaTutoriais.Size = New System.Drawing.Size(199, 30)
        Me.CMAjudaTutoriais.Text = "Tutoriais"
        '
        'CMAjudaSep1
        '
        Me.CMAjudaSep1.Name = "CMAjudaSep1"
        Me.CMAjudaSep1.Size = New System.Drawing.Size(196, 6)
        '
        'CMAjudaComprar
        '
        Me.CMAjudaComprar.Image = CType(resources.GetObject("CMAjudaComprar.Image"), System.Drawing.Image)
        Me.CMAjudaComprar.Name = "CMAjudaComprar"
        Me.CMAjudaComprar.Size = New System.Drawing.Size(199, 30)
        Me.CMAjudaComprar.Text = "Comprar TorneLin"
        '
        'CMAjudaSep2
        '
        Me.CMAjudaSep2.Name = "CMAjudaSep2"
        Me.CMAjudaSep2.Size = New System.Drawing.Size(196, 6)
        '
        'CMAjudaTorneLin
        '
        Me.CMAjudaTorneLin.Image = CType(resources.GetObject("CMAjudaTorneLin.Image"), System.Drawing.Image)
        Me.CMAjudaTorneLin.Name = "CMAjudaTorneLin"
        Me.CMAjudaTorneLin.Size = New System.Drawing.Size(199, 30)
        Me.CMAjudaTorneLin.Text = "TorneLin na Web"
        '
        'CMAjudaSep3
        '
        Me.CMAjudaSep3.Name = "CMAjudaSep3"
        Me.CMAjudaSep3.Size = New System.Drawing.Size(196, 6)
        '
        'CMAjudaActualizar
        '
        Me.CMAjudaActualizar.Image = CType(resources.GetObject("CMAjudaActualizar.Image"), System.Drawing.Image)
        Me.CMAjudaActualizar.Name = "CMAjudaActualizar"
        Me.CMAjudaActualizar.Size = New System.Drawing.Size(199, 30)
        Me.CMAjudaActualizar.Text = "Verificar Actualizações"
        '
        'CMAjudaSep4
        '
        Me.CMAjudaSep4.Name = "CMAjudaSep4"
        Me.CMAjudaSep4.Size = New System.Drawing.Size(196, 6)
        '
        'CMAjudaLegEstados
        '
        Me.CMAjudaLegEstados.Image = CType(resources.GetObject("CMAjudaLegEstados.Image"), System.Drawing.Image)
        Me.CMAjudaLegEstados.Name = "CMAjudaLegEstados"
        Me.CMAjudaLegEstados.Size = New System.Drawing.Size(199, 30)
        Me.CMAjudaLegEstados.Text = "Legenda Estados"
        '
        'CMAjudaSep5
        '
        Me.CMAjudaSep5.Name = "CMAjudaSep5"
        Me.CMAjudaSep5.Size = New System.Drawing.Size(196, 6)
        '
        'CMAjudaAcerca
        '
        Me.CMAjudaAcerca.Image = CType(resources.GetObject("CMAjudaAcerca.Image"), System.Drawing.Image)
        Me.CMAjudaAcerca.Name = "CMAjudaAcerca"
        Me.CMAjudaAcerca.Size = New System.Drawing.Size(199, 30)
        Me.CMAjudaAcerca.Text = "Acerca TorneLin"
        '
        'BWOTProgramadas
        '
        Me.BWOTProgramadas.WorkerReportsProgress = True
        Me.BWOTProgramadas.WorkerSupportsCancellation = True
        '
        'Principal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1008, 701)
        Me.Controls.Add(Me.ToolStripPrincipal)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(980, 678)
        Me.Name = "Principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolStripPrincipal.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripPrincipal.BottomToolStripPanel.PerformLayout()
        Me.ToolStripPrincipal.ContentPanel.ResumeLayout(False)
        Me.ToolStripPrincipal.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripPrincipal.ResumeLayout(False)
        Me.ToolStripPrincipal.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.SC1.Panel1.ResumeLayout(false)
        Me.SC1.Panel2.ResumeLayout(false)
        CType(Me.SC1,System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC1.ResumeLayout(false)
        Me.PnlDashboard.ResumeLayout(false)
        Me.PnlDashboard.PerformLayout
        Me.TBLDashboard.ResumeLayout(false)
        Me.TBLDashboard.PerformLayout
        Me.TBLDashboardCustos.ResumeLayout(false)
        Me.TBLDashboardEncomendas.ResumeLayout(false)
        Me.TBLDashboardMateriais.ResumeLayout(false)
        Me.TBLDashboardParque.ResumeLayout(false)
        Me.TBLDashboardTrabalhos.ResumeLayout(false)
        Me.CMTVPrincipal.ResumeLayout(false)
        Me.TBLTVPrincipal.ResumeLayout(false)
        Me.TBLModulos.ResumeLayout(false)
        CType(Me.PBLogOut,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAjuda,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBConfGerais,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBCustos,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBEncomendas,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBDashboard,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBMateriais,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBParque,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBTrabalhos,System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMLVMateriais.ResumeLayout(false)
        CType(Me.LVPrincipalOT,System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMLVTrabalhos.ResumeLayout(false)
        Me.CMLVParque.ResumeLayout(false)
        Me.PnlLVDashboard.ResumeLayout(false)
        Me.PnlLVDashboard.PerformLayout
        Me.TBLLVDashboard.ResumeLayout(false)
        Me.TBLLVDashboard.PerformLayout
        Me.TBLLVDashboardParque.ResumeLayout(false)
        CType(Me.ChartParque,System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLLVDashboardTrabalhos.ResumeLayout(false)
        CType(Me.ChartTrabalhos01,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartTrabalhos02,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartTrabalhos03,System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartTrabalhos04,System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLLVDashboardMateriais.ResumeLayout(false)
        CType(Me.ChartMateriais,System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlMateriaisArmazem.ResumeLayout(false)
        Me.PnlParque.ResumeLayout(false)
        Me.TBLParque.ResumeLayout(false)
        Me.CMEntidade.ResumeLayout(false)
        Me.PnlTrabalhos.ResumeLayout(false)
        Me.TBLTrabalhos.ResumeLayout(false)
        Me.TBLTrabalhos.PerformLayout
        Me.PnlEncomendas.ResumeLayout(false)
        Me.TBLEncomendas.ResumeLayout(false)
        Me.TBLEncomendas.PerformLayout
        Me.TBLLVPrincipal.ResumeLayout(false)
        Me.LVPanel.ResumeLayout(false)
        Me.LVPanel.PerformLayout
        Me.BarraFerramentas.ResumeLayout(false)
        Me.BarraFerramentas.PerformLayout
        Me.CMTVParque.ResumeLayout(false)
        Me.CMTVMateriais.ResumeLayout(false)
        Me.CMTVCustos.ResumeLayout(false)
        Me.CMLVEncomendas.ResumeLayout(false)
        Me.CMLVCustos.ResumeLayout(false)
        Me.CMLogOut.ResumeLayout(false)
        Me.CMAjuda.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

End Class
