Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'RubAbastecimentos
        '
        Me.RubAbastecimentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RubAbastecimentos.Location = New System.Drawing.Point(3, 46)
        Me.RubAbastecimentos.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.RubAbastecimentos.Name = "RubAbastecimentos"
        Me.RubAbastecimentos.Size = New System.Drawing.Size(140, 30)
        Me.RubAbastecimentos.TabIndex = 1
        Me.RubAbastecimentos.Text = "Abastecimentos"
        Me.RubAbastecimentos.UseVisualStyleBackColor = True
        '
        'LBRubricas
        '
        Me.LBRubricas.BackColor = System.Drawing.Color.White
        Me.TBLCustosRubricas.SetColumnSpan(Me.LBRubricas, 2)
        Me.LBRubricas.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBRubricas.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRubricas.Location = New System.Drawing.Point(3, 0)
        Me.LBRubricas.Name = "LBRubricas"
        Me.LBRubricas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBRubricas.Size = New System.Drawing.Size(623, 40)
        Me.LBRubricas.TabIndex = 0
        Me.LBRubricas.Text = "Rubricas Pré-Definidas"
        Me.LBRubricas.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLReqCmp
        '
        Me.TBLReqCmp.AutoSize = True
        Me.TBLReqCmp.ColumnCount = 1
        Me.TBLReqCmp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqCmp.Controls.Add(Me.TBLReqCmp02, 0, 1)
        Me.TBLReqCmp.Controls.Add(Me.TBLReqCmp01, 0, 0)
        Me.TBLReqCmp.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmp.Location = New System.Drawing.Point(0, 4698)
        Me.TBLReqCmp.Name = "TBLReqCmp"
        Me.TBLReqCmp.RowCount = 2
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp.Size = New System.Drawing.Size(635, 92)
        Me.TBLReqCmp.TabIndex = 9
        '
        'TBLReqCmp02
        '
        Me.TBLReqCmp02.AutoSize = True
        Me.TBLReqCmp02.ColumnCount = 3
        Me.TBLReqCmp02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 460.0!))
        Me.TBLReqCmp02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLReqCmp02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLReqCmp02.Controls.Add(Me.LBPedidosCmpDias, 2, 0)
        Me.TBLReqCmp02.Controls.Add(Me.PedidosCmpDiasConclusao, 1, 0)
        Me.TBLReqCmp02.Controls.Add(Me.CBPedidosCmpConcluir, 0, 0)
        Me.TBLReqCmp02.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmp02.Location = New System.Drawing.Point(3, 49)
        Me.TBLReqCmp02.Name = "TBLReqCmp02"
        Me.TBLReqCmp02.RowCount = 1
        Me.TBLReqCmp02.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqCmp02.Size = New System.Drawing.Size(629, 40)
        Me.TBLReqCmp02.TabIndex = 5
        '
        'LBPedidosCmpDias
        '
        Me.LBPedidosCmpDias.BackColor = System.Drawing.Color.White
        Me.LBPedidosCmpDias.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosCmpDias.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosCmpDias.Location = New System.Drawing.Point(543, 0)
        Me.LBPedidosCmpDias.Name = "LBPedidosCmpDias"
        Me.LBPedidosCmpDias.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosCmpDias.Size = New System.Drawing.Size(83, 40)
        Me.LBPedidosCmpDias.TabIndex = 2
        Me.LBPedidosCmpDias.Text = "Dias"
        Me.LBPedidosCmpDias.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PedidosCmpDiasConclusao
        '
        Me.PedidosCmpDiasConclusao.Dock = System.Windows.Forms.DockStyle.Top
        Me.PedidosCmpDiasConclusao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.PedidosCmpDiasConclusao.Location = New System.Drawing.Point(475, 8)
        Me.PedidosCmpDiasConclusao.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.PedidosCmpDiasConclusao.MaxLength = 2
        Me.PedidosCmpDiasConclusao.Name = "PedidosCmpDiasConclusao"
        Me.PedidosCmpDiasConclusao.Size = New System.Drawing.Size(55, 25)
        Me.PedidosCmpDiasConclusao.TabIndex = 1
        Me.PedidosCmpDiasConclusao.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBPedidosCmpConcluir
        '
        Me.CBPedidosCmpConcluir.AutoSize = True
        Me.CBPedidosCmpConcluir.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosCmpConcluir.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosCmpConcluir.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosCmpConcluir.Name = "CBPedidosCmpConcluir"
        Me.CBPedidosCmpConcluir.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosCmpConcluir.Size = New System.Drawing.Size(380, 25)
        Me.CBPedidosCmpConcluir.TabIndex = 0
        Me.CBPedidosCmpConcluir.Text = "Concluir automaticamente Pedidos Compra após:"
        Me.CBPedidosCmpConcluir.UseVisualStyleBackColor = True
        '
        'TBLReqCmp01
        '
        Me.TBLReqCmp01.AutoSize = True
        Me.TBLReqCmp01.ColumnCount = 1
        Me.TBLReqCmp01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLReqCmp01.Controls.Add(Me.CBPedidosCmpAprovar, 0, 0)
        Me.TBLReqCmp01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqCmp01.Location = New System.Drawing.Point(3, 3)
        Me.TBLReqCmp01.Name = "TBLReqCmp01"
        Me.TBLReqCmp01.RowCount = 1
        Me.TBLReqCmp01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqCmp01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqCmp01.Size = New System.Drawing.Size(629, 40)
        Me.TBLReqCmp01.TabIndex = 1
        '
        'CBPedidosCmpAprovar
        '
        Me.CBPedidosCmpAprovar.AutoSize = True
        Me.TBLReqCmp01.SetColumnSpan(Me.CBPedidosCmpAprovar, 2)
        Me.CBPedidosCmpAprovar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosCmpAprovar.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosCmpAprovar.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosCmpAprovar.Name = "CBPedidosCmpAprovar"
        Me.CBPedidosCmpAprovar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosCmpAprovar.Size = New System.Drawing.Size(338, 25)
        Me.CBPedidosCmpAprovar.TabIndex = 0
        Me.CBPedidosCmpAprovar.Text = "Aprovar automaticamente Pedidos Compra"
        Me.CBPedidosCmpAprovar.UseVisualStyleBackColor = True
        '
        'TBLEncomendas
        '
        Me.TBLEncomendas.AutoSize = True
        Me.TBLEncomendas.ColumnCount = 1
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.Controls.Add(Me.TBLEncomendas01, 0, 0)
        Me.TBLEncomendas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLEncomendas.Location = New System.Drawing.Point(0, 4572)
        Me.TBLEncomendas.Name = "TBLEncomendas"
        Me.TBLEncomendas.RowCount = 1
        Me.TBLEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLEncomendas.Size = New System.Drawing.Size(635, 126)
        Me.TBLEncomendas.TabIndex = 8
        '
        'TBLEncomendas01
        '
        Me.TBLEncomendas01.AutoSize = True
        Me.TBLEncomendas01.ColumnCount = 1
        Me.TBLEncomendas01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas01.Controls.Add(Me.CBEncomendaLocalEntrega, 0, 1)
        Me.TBLEncomendas01.Controls.Add(Me.CBEncomendaCustos, 0, 2)
        Me.TBLEncomendas01.Controls.Add(Me.CBEncomendaPreparacao, 0, 0)
        Me.TBLEncomendas01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLEncomendas01.Location = New System.Drawing.Point(3, 3)
        Me.TBLEncomendas01.Name = "TBLEncomendas01"
        Me.TBLEncomendas01.RowCount = 3
        Me.TBLEncomendas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLEncomendas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLEncomendas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLEncomendas01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLEncomendas01.Size = New System.Drawing.Size(629, 120)
        Me.TBLEncomendas01.TabIndex = 0
        '
        'CBEncomendaLocalEntrega
        '
        Me.CBEncomendaLocalEntrega.AutoSize = True
        Me.TBLEncomendas01.SetColumnSpan(Me.CBEncomendaLocalEntrega, 2)
        Me.CBEncomendaLocalEntrega.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBEncomendaLocalEntrega.Location = New System.Drawing.Point(10, 50)
        Me.CBEncomendaLocalEntrega.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBEncomendaLocalEntrega.Name = "CBEncomendaLocalEntrega"
        Me.CBEncomendaLocalEntrega.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBEncomendaLocalEntrega.Size = New System.Drawing.Size(244, 25)
        Me.CBEncomendaLocalEntrega.TabIndex = 1
        Me.CBEncomendaLocalEntrega.Text = "Assumir Último Local Entrega"
        Me.CBEncomendaLocalEntrega.UseVisualStyleBackColor = True
        '
        'CBEncomendaCustos
        '
        Me.CBEncomendaCustos.AutoSize = True
        Me.TBLEncomendas01.SetColumnSpan(Me.CBEncomendaCustos, 2)
        Me.CBEncomendaCustos.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBEncomendaCustos.Location = New System.Drawing.Point(10, 90)
        Me.CBEncomendaCustos.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBEncomendaCustos.Name = "CBEncomendaCustos"
        Me.CBEncomendaCustos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBEncomendaCustos.Size = New System.Drawing.Size(423, 25)
        Me.CBEncomendaCustos.TabIndex = 2
        Me.CBEncomendaCustos.Text = "Permitir alteração de custos na recepção da encomenda"
        Me.CBEncomendaCustos.UseVisualStyleBackColor = True
        '
        'CBEncomendaPreparacao
        '
        Me.CBEncomendaPreparacao.AutoSize = True
        Me.TBLEncomendas01.SetColumnSpan(Me.CBEncomendaPreparacao, 2)
        Me.CBEncomendaPreparacao.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBEncomendaPreparacao.Location = New System.Drawing.Point(10, 10)
        Me.CBEncomendaPreparacao.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBEncomendaPreparacao.Name = "CBEncomendaPreparacao"
        Me.CBEncomendaPreparacao.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBEncomendaPreparacao.Size = New System.Drawing.Size(198, 25)
        Me.CBEncomendaPreparacao.TabIndex = 0
        Me.CBEncomendaPreparacao.Text = "Preparação automática"
        Me.CBEncomendaPreparacao.UseVisualStyleBackColor = True
        '
        'TBLReqMat
        '
        Me.TBLReqMat.AutoSize = True
        Me.TBLReqMat.ColumnCount = 1
        Me.TBLReqMat.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLReqMat.Controls.Add(Me.TBLReqMat03, 0, 2)
        Me.TBLReqMat.Controls.Add(Me.TBLReqMat02, 0, 1)
        Me.TBLReqMat.Controls.Add(Me.TBLReqMat01, 0, 0)
        Me.TBLReqMat.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqMat.Location = New System.Drawing.Point(0, 4434)
        Me.TBLReqMat.Name = "TBLReqMat"
        Me.TBLReqMat.RowCount = 3
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLReqMat.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat.Size = New System.Drawing.Size(635, 138)
        Me.TBLReqMat.TabIndex = 7
        '
        'TBLReqMat03
        '
        Me.TBLReqMat03.AutoSize = True
        Me.TBLReqMat03.ColumnCount = 1
        Me.TBLReqMat03.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLReqMat03.Controls.Add(Me.CBPedidosMatArmazem, 0, 0)
        Me.TBLReqMat03.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqMat03.Location = New System.Drawing.Point(3, 95)
        Me.TBLReqMat03.Name = "TBLReqMat03"
        Me.TBLReqMat03.RowCount = 1
        Me.TBLReqMat03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqMat03.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat03.Size = New System.Drawing.Size(629, 40)
        Me.TBLReqMat03.TabIndex = 5
        '
        'CBPedidosMatArmazem
        '
        Me.CBPedidosMatArmazem.AutoSize = True
        Me.TBLReqMat03.SetColumnSpan(Me.CBPedidosMatArmazem, 2)
        Me.CBPedidosMatArmazem.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosMatArmazem.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosMatArmazem.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosMatArmazem.Name = "CBPedidosMatArmazem"
        Me.CBPedidosMatArmazem.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosMatArmazem.Size = New System.Drawing.Size(440, 25)
        Me.CBPedidosMatArmazem.TabIndex = 0
        Me.CBPedidosMatArmazem.Text = "Pedido Armazém pode ser solicitado a qualquer Armazém"
        Me.CBPedidosMatArmazem.UseVisualStyleBackColor = True
        '
        'TBLReqMat02
        '
        Me.TBLReqMat02.AutoSize = True
        Me.TBLReqMat02.ColumnCount = 3
        Me.TBLReqMat02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 460.0!))
        Me.TBLReqMat02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLReqMat02.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLReqMat02.Controls.Add(Me.LBPedidosMatDias, 2, 0)
        Me.TBLReqMat02.Controls.Add(Me.PedidosMatDiasConclusao, 1, 0)
        Me.TBLReqMat02.Controls.Add(Me.CBPedidosMatConcluir, 0, 0)
        Me.TBLReqMat02.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqMat02.Location = New System.Drawing.Point(3, 49)
        Me.TBLReqMat02.Name = "TBLReqMat02"
        Me.TBLReqMat02.RowCount = 1
        Me.TBLReqMat02.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqMat02.Size = New System.Drawing.Size(629, 40)
        Me.TBLReqMat02.TabIndex = 4
        '
        'LBPedidosMatDias
        '
        Me.LBPedidosMatDias.BackColor = System.Drawing.Color.White
        Me.LBPedidosMatDias.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBPedidosMatDias.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPedidosMatDias.Location = New System.Drawing.Point(543, 0)
        Me.LBPedidosMatDias.Name = "LBPedidosMatDias"
        Me.LBPedidosMatDias.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBPedidosMatDias.Size = New System.Drawing.Size(83, 40)
        Me.LBPedidosMatDias.TabIndex = 2
        Me.LBPedidosMatDias.Text = "Dias"
        Me.LBPedidosMatDias.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PedidosMatDiasConclusao
        '
        Me.PedidosMatDiasConclusao.Dock = System.Windows.Forms.DockStyle.Top
        Me.PedidosMatDiasConclusao.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.PedidosMatDiasConclusao.Location = New System.Drawing.Point(475, 8)
        Me.PedidosMatDiasConclusao.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.PedidosMatDiasConclusao.MaxLength = 2
        Me.PedidosMatDiasConclusao.Name = "PedidosMatDiasConclusao"
        Me.PedidosMatDiasConclusao.Size = New System.Drawing.Size(55, 25)
        Me.PedidosMatDiasConclusao.TabIndex = 1
        Me.PedidosMatDiasConclusao.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBPedidosMatConcluir
        '
        Me.CBPedidosMatConcluir.AutoSize = True
        Me.CBPedidosMatConcluir.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosMatConcluir.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosMatConcluir.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosMatConcluir.Name = "CBPedidosMatConcluir"
        Me.CBPedidosMatConcluir.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosMatConcluir.Size = New System.Drawing.Size(391, 25)
        Me.CBPedidosMatConcluir.TabIndex = 0
        Me.CBPedidosMatConcluir.Text = "Concluir automaticamente Pedidos Armazém após:"
        Me.CBPedidosMatConcluir.UseVisualStyleBackColor = True
        '
        'TBLReqMat01
        '
        Me.TBLReqMat01.AutoSize = True
        Me.TBLReqMat01.ColumnCount = 1
        Me.TBLReqMat01.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLReqMat01.Controls.Add(Me.CBPedidosMatAprovar, 0, 0)
        Me.TBLReqMat01.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLReqMat01.Location = New System.Drawing.Point(3, 3)
        Me.TBLReqMat01.Name = "TBLReqMat01"
        Me.TBLReqMat01.RowCount = 1
        Me.TBLReqMat01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLReqMat01.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLReqMat01.Size = New System.Drawing.Size(629, 40)
        Me.TBLReqMat01.TabIndex = 0
        '
        'CBPedidosMatAprovar
        '
        Me.CBPedidosMatAprovar.AutoSize = True
        Me.TBLReqMat01.SetColumnSpan(Me.CBPedidosMatAprovar, 2)
        Me.CBPedidosMatAprovar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPedidosMatAprovar.Location = New System.Drawing.Point(10, 10)
        Me.CBPedidosMatAprovar.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPedidosMatAprovar.Name = "CBPedidosMatAprovar"
        Me.CBPedidosMatAprovar.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPedidosMatAprovar.Size = New System.Drawing.Size(349, 25)
        Me.CBPedidosMatAprovar.TabIndex = 0
        Me.CBPedidosMatAprovar.Text = "Aprovar automaticamente Pedidos Armazém"
        Me.CBPedidosMatAprovar.UseVisualStyleBackColor = True
        '
        'TBLMateriais
        '
        Me.TBLMateriais.AutoSize = True
        Me.TBLMateriais.ColumnCount = 1
        Me.TBLMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLMateriais.Controls.Add(Me.TBLMateriaisAnaliseABC, 0, 4)
        Me.TBLMateriais.Controls.Add(Me.TBLMateriaisCodArtigo, 0, 0)
        Me.TBLMateriais.Controls.Add(Me.TBLMateriaisGesStosk, 0, 1)
        Me.TBLMateriais.Controls.Add(Me.TBLMateriaisEntradas, 0, 2)
        Me.TBLMateriais.Controls.Add(Me.TBLMateriaisSaidas, 0, 3)
        Me.TBLMateriais.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMateriais.Location = New System.Drawing.Point(0, 3724)
        Me.TBLMateriais.Name = "TBLMateriais"
        Me.TBLMateriais.RowCount = 5
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMateriais.Size = New System.Drawing.Size(635, 710)
        Me.TBLMateriais.TabIndex = 6
        '
        'TBLMateriaisAnaliseABC
        '
        Me.TBLMateriaisAnaliseABC.AutoSize = True
        Me.TBLMateriaisAnaliseABC.ColumnCount = 5
        Me.TBLMateriaisAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TBLMateriaisAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLMateriaisAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLMateriaisAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLMateriaisAnaliseABC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.ClasseArtigoC, 3, 2)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.ClasseArtigoB, 2, 2)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.ClasseArtigoA, 1, 2)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.LBAnaliseABCArtigoClasse, 0, 2)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.LBClasseArtigoB, 2, 1)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.LBClasseArtigoC, 3, 1)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.LBClasseArtigoA, 1, 1)
        Me.TBLMateriaisAnaliseABC.Controls.Add(Me.LBAnaliseABCArtigo, 0, 0)
        Me.TBLMateriaisAnaliseABC.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMateriaisAnaliseABC.Location = New System.Drawing.Point(3, 587)
        Me.TBLMateriaisAnaliseABC.Name = "TBLMateriaisAnaliseABC"
        Me.TBLMateriaisAnaliseABC.RowCount = 3
        Me.TBLMateriaisAnaliseABC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisAnaliseABC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisAnaliseABC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisAnaliseABC.Size = New System.Drawing.Size(629, 120)
        Me.TBLMateriaisAnaliseABC.TabIndex = 4
        '
        'ClasseArtigoC
        '
        Me.ClasseArtigoC.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClasseArtigoC.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ClasseArtigoC.Location = New System.Drawing.Point(315, 88)
        Me.ClasseArtigoC.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ClasseArtigoC.MaxLength = 3
        Me.ClasseArtigoC.Name = "ClasseArtigoC"
        Me.ClasseArtigoC.Size = New System.Drawing.Size(55, 25)
        Me.ClasseArtigoC.TabIndex = 7
        Me.ClasseArtigoC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClasseArtigoB
        '
        Me.ClasseArtigoB.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClasseArtigoB.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ClasseArtigoB.Location = New System.Drawing.Point(235, 88)
        Me.ClasseArtigoB.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ClasseArtigoB.MaxLength = 3
        Me.ClasseArtigoB.Name = "ClasseArtigoB"
        Me.ClasseArtigoB.Size = New System.Drawing.Size(55, 25)
        Me.ClasseArtigoB.TabIndex = 6
        Me.ClasseArtigoB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClasseArtigoA
        '
        Me.ClasseArtigoA.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClasseArtigoA.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ClasseArtigoA.Location = New System.Drawing.Point(155, 88)
        Me.ClasseArtigoA.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.ClasseArtigoA.MaxLength = 3
        Me.ClasseArtigoA.Name = "ClasseArtigoA"
        Me.ClasseArtigoA.Size = New System.Drawing.Size(55, 25)
        Me.ClasseArtigoA.TabIndex = 5
        Me.ClasseArtigoA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LBAnaliseABCArtigoClasse
        '
        Me.LBAnaliseABCArtigoClasse.BackColor = System.Drawing.Color.White
        Me.LBAnaliseABCArtigoClasse.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBAnaliseABCArtigoClasse.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAnaliseABCArtigoClasse.Location = New System.Drawing.Point(3, 80)
        Me.LBAnaliseABCArtigoClasse.Name = "LBAnaliseABCArtigoClasse"
        Me.LBAnaliseABCArtigoClasse.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBAnaliseABCArtigoClasse.Size = New System.Drawing.Size(134, 40)
        Me.LBAnaliseABCArtigoClasse.TabIndex = 4
        Me.LBAnaliseABCArtigoClasse.Text = "Classe"
        Me.LBAnaliseABCArtigoClasse.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBClasseArtigoB
        '
        Me.LBClasseArtigoB.BackColor = System.Drawing.Color.White
        Me.LBClasseArtigoB.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBClasseArtigoB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBClasseArtigoB.Location = New System.Drawing.Point(223, 40)
        Me.LBClasseArtigoB.Name = "LBClasseArtigoB"
        Me.LBClasseArtigoB.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBClasseArtigoB.Size = New System.Drawing.Size(74, 40)
        Me.LBClasseArtigoB.TabIndex = 2
        Me.LBClasseArtigoB.Text = "B"
        Me.LBClasseArtigoB.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBClasseArtigoC
        '
        Me.LBClasseArtigoC.BackColor = System.Drawing.Color.White
        Me.LBClasseArtigoC.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBClasseArtigoC.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBClasseArtigoC.Location = New System.Drawing.Point(303, 40)
        Me.LBClasseArtigoC.Name = "LBClasseArtigoC"
        Me.LBClasseArtigoC.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBClasseArtigoC.Size = New System.Drawing.Size(74, 40)
        Me.LBClasseArtigoC.TabIndex = 3
        Me.LBClasseArtigoC.Text = "C"
        Me.LBClasseArtigoC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBClasseArtigoA
        '
        Me.LBClasseArtigoA.BackColor = System.Drawing.Color.White
        Me.LBClasseArtigoA.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBClasseArtigoA.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBClasseArtigoA.Location = New System.Drawing.Point(143, 40)
        Me.LBClasseArtigoA.Name = "LBClasseArtigoA"
        Me.LBClasseArtigoA.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBClasseArtigoA.Size = New System.Drawing.Size(74, 40)
        Me.LBClasseArtigoA.TabIndex = 1
        Me.LBClasseArtigoA.Text = "A"
        Me.LBClasseArtigoA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBAnaliseABCArtigo
        '
        Me.LBAnaliseABCArtigo.BackColor = System.Drawing.Color.White
        Me.TBLMateriaisAnaliseABC.SetColumnSpan(Me.LBAnaliseABCArtigo, 5)
        Me.LBAnaliseABCArtigo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBAnaliseABCArtigo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAnaliseABCArtigo.Location = New System.Drawing.Point(3, 0)
        Me.LBAnaliseABCArtigo.Name = "LBAnaliseABCArtigo"
        Me.LBAnaliseABCArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBAnaliseABCArtigo.Size = New System.Drawing.Size(623, 40)
        Me.LBAnaliseABCArtigo.TabIndex = 0
        Me.LBAnaliseABCArtigo.Text = "Análise ABC"
        Me.LBAnaliseABCArtigo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLMateriaisCodArtigo
        '
        Me.TBLMateriaisCodArtigo.AutoSize = True
        Me.TBLMateriaisCodArtigo.ColumnCount = 5
        Me.TBLMateriaisCodArtigo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TBLMateriaisCodArtigo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLMateriaisCodArtigo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLMateriaisCodArtigo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLMateriaisCodArtigo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.CBRecodificarArtigo, 0, 5)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.CBPontosArtigo, 0, 4)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBFormatoCodArtigo, 1, 3)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.NSeqCodArtigo, 4, 2)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.NSubFamilia, 3, 2)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.NFamilia, 2, 2)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.NClasse, 1, 2)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBDigitos, 0, 2)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBFamilia, 2, 1)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBSeqArtigo, 4, 1)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBSubFamilia, 3, 1)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBClasse, 1, 1)
        Me.TBLMateriaisCodArtigo.Controls.Add(Me.LBCodArtigo, 0, 0)
        Me.TBLMateriaisCodArtigo.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMateriaisCodArtigo.Location = New System.Drawing.Point(3, 3)
        Me.TBLMateriaisCodArtigo.Name = "TBLMateriaisCodArtigo"
        Me.TBLMateriaisCodArtigo.RowCount = 6
        Me.TBLMateriaisCodArtigo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisCodArtigo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisCodArtigo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisCodArtigo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisCodArtigo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisCodArtigo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisCodArtigo.Size = New System.Drawing.Size(629, 240)
        Me.TBLMateriaisCodArtigo.TabIndex = 0
        '
        'CBRecodificarArtigo
        '
        Me.CBRecodificarArtigo.AutoSize = True
        Me.TBLMateriaisCodArtigo.SetColumnSpan(Me.CBRecodificarArtigo, 5)
        Me.CBRecodificarArtigo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBRecodificarArtigo.Location = New System.Drawing.Point(10, 210)
        Me.CBRecodificarArtigo.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBRecodificarArtigo.Name = "CBRecodificarArtigo"
        Me.CBRecodificarArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBRecodificarArtigo.Size = New System.Drawing.Size(354, 25)
        Me.CBRecodificarArtigo.TabIndex = 12
        Me.CBRecodificarArtigo.Text = "Permitir Recodificar Artigos com Movimentos"
        Me.CBRecodificarArtigo.UseVisualStyleBackColor = True
        '
        'CBPontosArtigo
        '
        Me.CBPontosArtigo.AutoSize = True
        Me.TBLMateriaisCodArtigo.SetColumnSpan(Me.CBPontosArtigo, 5)
        Me.CBPontosArtigo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBPontosArtigo.Location = New System.Drawing.Point(10, 170)
        Me.CBPontosArtigo.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBPontosArtigo.Name = "CBPontosArtigo"
        Me.CBPontosArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBPontosArtigo.Size = New System.Drawing.Size(361, 25)
        Me.CBPontosArtigo.TabIndex = 11
        Me.CBPontosArtigo.Text = "Pontos automáticos Código Estruturado Artigo"
        Me.CBPontosArtigo.UseVisualStyleBackColor = True
        '
        'LBFormatoCodArtigo
        '
        Me.LBFormatoCodArtigo.BackColor = System.Drawing.Color.White
        Me.TBLMateriaisCodArtigo.SetColumnSpan(Me.LBFormatoCodArtigo, 4)
        Me.LBFormatoCodArtigo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFormatoCodArtigo.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFormatoCodArtigo.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LBFormatoCodArtigo.Location = New System.Drawing.Point(140, 120)
        Me.LBFormatoCodArtigo.Margin = New System.Windows.Forms.Padding(20, 0, 3, 0)
        Me.LBFormatoCodArtigo.Name = "LBFormatoCodArtigo"
        Me.LBFormatoCodArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBFormatoCodArtigo.Size = New System.Drawing.Size(486, 40)
        Me.LBFormatoCodArtigo.TabIndex = 10
        Me.LBFormatoCodArtigo.Text = "3"
        Me.LBFormatoCodArtigo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'NSeqCodArtigo
        '
        Me.NSeqCodArtigo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NSeqCodArtigo.Location = New System.Drawing.Point(485, 88)
        Me.NSeqCodArtigo.Margin = New System.Windows.Forms.Padding(35, 8, 10, 3)
        Me.NSeqCodArtigo.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NSeqCodArtigo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NSeqCodArtigo.Name = "NSeqCodArtigo"
        Me.NSeqCodArtigo.Size = New System.Drawing.Size(40, 25)
        Me.NSeqCodArtigo.TabIndex = 9
        Me.NSeqCodArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NSeqCodArtigo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NSubFamilia
        '
        Me.NSubFamilia.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NSubFamilia.Location = New System.Drawing.Point(375, 88)
        Me.NSubFamilia.Margin = New System.Windows.Forms.Padding(35, 8, 10, 3)
        Me.NSubFamilia.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NSubFamilia.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NSubFamilia.Name = "NSubFamilia"
        Me.NSubFamilia.Size = New System.Drawing.Size(40, 25)
        Me.NSubFamilia.TabIndex = 8
        Me.NSubFamilia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NSubFamilia.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NFamilia
        '
        Me.NFamilia.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NFamilia.Location = New System.Drawing.Point(265, 88)
        Me.NFamilia.Margin = New System.Windows.Forms.Padding(35, 8, 10, 3)
        Me.NFamilia.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NFamilia.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NFamilia.Name = "NFamilia"
        Me.NFamilia.Size = New System.Drawing.Size(40, 25)
        Me.NFamilia.TabIndex = 7
        Me.NFamilia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NFamilia.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NClasse
        '
        Me.NClasse.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NClasse.Location = New System.Drawing.Point(155, 88)
        Me.NClasse.Margin = New System.Windows.Forms.Padding(35, 8, 10, 3)
        Me.NClasse.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NClasse.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NClasse.Name = "NClasse"
        Me.NClasse.Size = New System.Drawing.Size(40, 25)
        Me.NClasse.TabIndex = 6
        Me.NClasse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NClasse.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LBDigitos
        '
        Me.LBDigitos.BackColor = System.Drawing.Color.White
        Me.LBDigitos.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBDigitos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDigitos.Location = New System.Drawing.Point(3, 80)
        Me.LBDigitos.Name = "LBDigitos"
        Me.LBDigitos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBDigitos.Size = New System.Drawing.Size(114, 40)
        Me.LBDigitos.TabIndex = 5
        Me.LBDigitos.Text = "N.º Digitos"
        Me.LBDigitos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBFamilia
        '
        Me.LBFamilia.BackColor = System.Drawing.Color.White
        Me.LBFamilia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBFamilia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFamilia.Location = New System.Drawing.Point(233, 40)
        Me.LBFamilia.Name = "LBFamilia"
        Me.LBFamilia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBFamilia.Size = New System.Drawing.Size(104, 40)
        Me.LBFamilia.TabIndex = 2
        Me.LBFamilia.Text = "Família"
        Me.LBFamilia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBSeqArtigo
        '
        Me.LBSeqArtigo.BackColor = System.Drawing.Color.White
        Me.LBSeqArtigo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBSeqArtigo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSeqArtigo.Location = New System.Drawing.Point(453, 40)
        Me.LBSeqArtigo.Name = "LBSeqArtigo"
        Me.LBSeqArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBSeqArtigo.Size = New System.Drawing.Size(173, 40)
        Me.LBSeqArtigo.TabIndex = 4
        Me.LBSeqArtigo.Text = "N.º Seq."
        Me.LBSeqArtigo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LBSubFamilia
        '
        Me.LBSubFamilia.BackColor = System.Drawing.Color.White
        Me.LBSubFamilia.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBSubFamilia.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBSubFamilia.Location = New System.Drawing.Point(343, 40)
        Me.LBSubFamilia.Name = "LBSubFamilia"
        Me.LBSubFamilia.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBSubFamilia.Size = New System.Drawing.Size(104, 40)
        Me.LBSubFamilia.TabIndex = 3
        Me.LBSubFamilia.Text = "Sub-Família"
        Me.LBSubFamilia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBClasse
        '
        Me.LBClasse.BackColor = System.Drawing.Color.White
        Me.LBClasse.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBClasse.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBClasse.Location = New System.Drawing.Point(123, 40)
        Me.LBClasse.Name = "LBClasse"
        Me.LBClasse.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBClasse.Size = New System.Drawing.Size(104, 40)
        Me.LBClasse.TabIndex = 1
        Me.LBClasse.Text = "Classe"
        Me.LBClasse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBCodArtigo
        '
        Me.LBCodArtigo.BackColor = System.Drawing.Color.White
        Me.TBLMateriaisCodArtigo.SetColumnSpan(Me.LBCodArtigo, 5)
        Me.LBCodArtigo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBCodArtigo.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodArtigo.Location = New System.Drawing.Point(3, 0)
        Me.LBCodArtigo.Name = "LBCodArtigo"
        Me.LBCodArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBCodArtigo.Size = New System.Drawing.Size(623, 40)
        Me.LBCodArtigo.TabIndex = 0
        Me.LBCodArtigo.Text = "Estrutura Código Artigo"
        Me.LBCodArtigo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLMateriaisGesStosk
        '
        Me.TBLMateriaisGesStosk.AutoSize = True
        Me.TBLMateriaisGesStosk.ColumnCount = 1
        Me.TBLMateriaisGesStosk.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLMateriaisGesStosk.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMateriaisGesStosk.Controls.Add(Me.CBMateriaisCustoMestreArtigos, 0, 2)
        Me.TBLMateriaisGesStosk.Controls.Add(Me.CBMateriaisCustoArtigo, 0, 1)
        Me.TBLMateriaisGesStosk.Controls.Add(Me.LBGesStosk, 0, 0)
        Me.TBLMateriaisGesStosk.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMateriaisGesStosk.Location = New System.Drawing.Point(3, 249)
        Me.TBLMateriaisGesStosk.Name = "TBLMateriaisGesStosk"
        Me.TBLMateriaisGesStosk.RowCount = 3
        Me.TBLMateriaisGesStosk.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisGesStosk.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisGesStosk.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisGesStosk.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMateriaisGesStosk.Size = New System.Drawing.Size(629, 120)
        Me.TBLMateriaisGesStosk.TabIndex = 1
        '
        'CBMateriaisCustoMestreArtigos
        '
        Me.CBMateriaisCustoMestreArtigos.AutoSize = True
        Me.CBMateriaisCustoMestreArtigos.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBMateriaisCustoMestreArtigos.Location = New System.Drawing.Point(10, 90)
        Me.CBMateriaisCustoMestreArtigos.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMateriaisCustoMestreArtigos.Name = "CBMateriaisCustoMestreArtigos"
        Me.CBMateriaisCustoMestreArtigos.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBMateriaisCustoMestreArtigos.Size = New System.Drawing.Size(383, 25)
        Me.CBMateriaisCustoMestreArtigos.TabIndex = 2
        Me.CBMateriaisCustoMestreArtigos.Text = "Não actualizar o Custo Unitário no Mestre Artigos"
        Me.CBMateriaisCustoMestreArtigos.UseVisualStyleBackColor = True
        '
        'CBMateriaisCustoArtigo
        '
        Me.CBMateriaisCustoArtigo.AutoSize = True
        Me.CBMateriaisCustoArtigo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.CBMateriaisCustoArtigo.Location = New System.Drawing.Point(10, 50)
        Me.CBMateriaisCustoArtigo.Margin = New System.Windows.Forms.Padding(10, 10, 3, 3)
        Me.CBMateriaisCustoArtigo.Name = "CBMateriaisCustoArtigo"
        Me.CBMateriaisCustoArtigo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.CBMateriaisCustoArtigo.Size = New System.Drawing.Size(499, 25)
        Me.CBMateriaisCustoArtigo.TabIndex = 1
        Me.CBMateriaisCustoArtigo.Text = "Manter o Custo Unitário do Artigo mesmo com Existência igual a 0"
        Me.CBMateriaisCustoArtigo.UseVisualStyleBackColor = True
        '
        'LBGesStosk
        '
        Me.LBGesStosk.BackColor = System.Drawing.Color.White
        Me.LBGesStosk.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBGesStosk.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBGesStosk.Location = New System.Drawing.Point(3, 0)
        Me.LBGesStosk.Name = "LBGesStosk"
        Me.LBGesStosk.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBGesStosk.Size = New System.Drawing.Size(623, 40)
        Me.LBGesStosk.TabIndex = 0
        Me.LBGesStosk.Text = "Gestão Stocks"
        Me.LBGesStosk.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLMateriaisEntradas
        '
        Me.TBLMateriaisEntradas.AutoSize = True
        Me.TBLMateriaisEntradas.ColumnCount = 2
        Me.TBLMateriaisEntradas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLMateriaisEntradas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 400.0!))
        Me.TBLMateriaisEntradas.Controls.Add(Me.CodRubEntradas, 1, 1)
        Me.TBLMateriaisEntradas.Controls.Add(Me.RubEntradas, 0, 1)
        Me.TBLMateriaisEntradas.Controls.Add(Me.LBArmzEntradas, 0, 0)
        Me.TBLMateriaisEntradas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMateriaisEntradas.Location = New System.Drawing.Point(3, 375)
        Me.TBLMateriaisEntradas.Name = "TBLMateriaisEntradas"
        Me.TBLMateriaisEntradas.RowCount = 2
        Me.TBLMateriaisEntradas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisEntradas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisEntradas.Size = New System.Drawing.Size(629, 80)
        Me.TBLMateriaisEntradas.TabIndex = 2
        '
        'CodRubEntradas
        '
        Me.CodRubEntradas.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubEntradas.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodRubEntradas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodRubEntradas.Location = New System.Drawing.Point(165, 48)
        Me.CodRubEntradas.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodRubEntradas.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodRubEntradas.MaxLength = 20
        Me.CodRubEntradas.Name = "CodRubEntradas"
        Me.CodRubEntradas.Size = New System.Drawing.Size(454, 25)
        Me.CodRubEntradas.TabIndex = 2
        '
        'RubEntradas
        '
        Me.RubEntradas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RubEntradas.Location = New System.Drawing.Point(3, 46)
        Me.RubEntradas.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.RubEntradas.Name = "RubEntradas"
        Me.RubEntradas.Size = New System.Drawing.Size(140, 30)
        Me.RubEntradas.TabIndex = 1
        Me.RubEntradas.Text = "Rubrica"
        Me.RubEntradas.UseVisualStyleBackColor = True
        '
        'LBArmzEntradas
        '
        Me.LBArmzEntradas.BackColor = System.Drawing.Color.White
        Me.TBLMateriaisEntradas.SetColumnSpan(Me.LBArmzEntradas, 2)
        Me.LBArmzEntradas.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBArmzEntradas.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmzEntradas.Location = New System.Drawing.Point(3, 0)
        Me.LBArmzEntradas.Name = "LBArmzEntradas"
        Me.LBArmzEntradas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBArmzEntradas.Size = New System.Drawing.Size(623, 40)
        Me.LBArmzEntradas.TabIndex = 0
        Me.LBArmzEntradas.Text = "Entradas Armazém"
        Me.LBArmzEntradas.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLMateriaisSaidas
        '
        Me.TBLMateriaisSaidas.AutoSize = True
        Me.TBLMateriaisSaidas.ColumnCount = 2
        Me.TBLMateriaisSaidas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TBLMateriaisSaidas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 400.0!))
        Me.TBLMateriaisSaidas.Controls.Add(Me.CodDocCustoSaidas, 1, 1)
        Me.TBLMateriaisSaidas.Controls.Add(Me.CodRubSaidas, 1, 2)
        Me.TBLMateriaisSaidas.Controls.Add(Me.RubSaidas, 0, 2)
        Me.TBLMateriaisSaidas.Controls.Add(Me.DocCustoSaidas, 0, 1)
        Me.TBLMateriaisSaidas.Controls.Add(Me.LBArmzSaidas, 0, 0)
        Me.TBLMateriaisSaidas.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLMateriaisSaidas.Location = New System.Drawing.Point(3, 461)
        Me.TBLMateriaisSaidas.Name = "TBLMateriaisSaidas"
        Me.TBLMateriaisSaidas.RowCount = 3
        Me.TBLMateriaisSaidas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisSaidas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisSaidas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TBLMateriaisSaidas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLMateriaisSaidas.Size = New System.Drawing.Size(629, 120)
        Me.TBLMateriaisSaidas.TabIndex = 3
        '
        'CodDocCustoSaidas
        '
        Me.CodDocCustoSaidas.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodDocCustoSaidas.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodDocCustoSaidas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodDocCustoSaidas.Location = New System.Drawing.Point(165, 48)
        Me.CodDocCustoSaidas.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodDocCustoSaidas.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodDocCustoSaidas.MaxLength = 25
        Me.CodDocCustoSaidas.Name = "CodDocCustoSaidas"
        Me.CodDocCustoSaidas.Size = New System.Drawing.Size(454, 25)
        Me.CodDocCustoSaidas.TabIndex = 2
        '
        'CodRubSaidas
        '
        Me.CodRubSaidas.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubSaidas.Dock = System.Windows.Forms.DockStyle.Top
        Me.CodRubSaidas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodRubSaidas.Location = New System.Drawing.Point(165, 88)
        Me.CodRubSaidas.Margin = New System.Windows.Forms.Padding(15, 8, 10, 3)
        Me.CodRubSaidas.MaximumSize = New System.Drawing.Size(454, 25)
        Me.CodRubSaidas.MaxLength = 20
        Me.CodRubSaidas.Name = "CodRubSaidas"
        Me.CodRubSaidas.Size = New System.Drawing.Size(454, 25)
        Me.CodRubSaidas.TabIndex = 4
        '
        'RubSaidas
        '
        Me.RubSaidas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RubSaidas.Location = New System.Drawing.Point(3, 86)
        Me.RubSaidas.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.RubSaidas.Name = "RubSaidas"
        Me.RubSaidas.Size = New System.Drawing.Size(140, 30)
        Me.RubSaidas.TabIndex = 3
        Me.RubSaidas.Text = "Rubrica"
        Me.RubSaidas.UseVisualStyleBackColor = True
        '
        'DocCustoSaidas
        '
        Me.DocCustoSaidas.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.DocCustoSaidas.ContextMenuStrip = Me.CMDocCustoSaidas
        Me.DocCustoSaidas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DocCustoSaidas.Location = New System.Drawing.Point(3, 46)
        Me.DocCustoSaidas.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.DocCustoSaidas.Name = "DocCustoSaidas"
        Me.DocCustoSaidas.Size = New System.Drawing.Size(140, 30)
        Me.DocCustoSaidas.TabIndex = 1
        Me.DocCustoSaidas.Text = "Doc. Custo"
        Me.DocCustoSaidas.UseVisualStyleBackColor = True
        '
        'CMDocCustoSaidas
        '
        Me.CMDocCustoSaidas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMDocCustoSaidasUm, Me.CMDocCustoSaidasUltimo, Me.CMDocCustoSaidasNenhum})
        Me.CMDocCustoSaidas.Name = "CMDocCustoSaidas"
        Me.CMDocCustoSaidas.Size = New System.Drawing.Size(250, 70)
        '
        'CMDocCustoSaidasUm
        '
        Me.CMDocCustoSaidasUm.Name = "CMDocCustoSaidasUm"
        Me.CMDocCustoSaidasUm.Size = New System.Drawing.Size(249, 22)
        Me.CMDocCustoSaidasUm.Text = "Sugerir Documento Pré-Definido"
        '
        'CMDocCustoSaidasUltimo
        '
        Me.CMDocCustoSaidasUltimo.Name = "CMDocCustoSaidasUltimo"
        Me.CMDocCustoSaidasUltimo.Size = New System.Drawing.Size(249, 22)
        Me.CMDocCustoSaidasUltimo.Text = "Sugerir último Documento"
        '
        'CMDocCustoSaidasNenhum
        '
        Me.CMDocCustoSaidasNenhum.Name = "CMDocCustoSaidasNenhum"
        Me.CMDocCustoSaidasNenhum.Size = New System.Drawing.Size(249, 22)
        Me.CMDocCustoSaidasNenhum.Text = "Não sugerir nenhum Documento"
        '
        'LBArmzSaidas
        '
        Me.LBArmzSaidas.BackColor = System.Drawing.Color.White
        Me.TBLMateriaisSaidas.SetColumnSpan(Me.LBArmzSaidas, 2)
        Me.LBArmzSaidas.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBArmzSaidas.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBArmzSaidas.Location = New System.Drawing.Point(3, 0)
        Me.LBArmzSaidas.Name = "LBArmzSaidas"
        Me.LBArmzSaidas.Padding = New System.Windows.Forms.Padding(10, 0, 0, 6)
        Me.LBArmzSaidas.Size = New System.Drawing.Size(623, 40)
        Me.LBArmzSaidas.TabIndex = 0
        Me.LBArmzSaidas.Text = "Saídas Armazém"
        Me.LBArmzSaidas.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TBLPedidosMan
        '
        Me.TBLPedidosMan.AutoSize = True
        Me.TBLPedidosMan.ColumnCount = 1
        Me.TBLPedidosMan.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan06, 0, 5)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan01, 0, 0)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan02, 0, 1)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan03, 0, 2)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan04, 0, 3)
        Me.TBLPedidosMan.Controls.Add(Me.TBLPedidosMan05, 0, 4)
        Me.TBLPedidosMan.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLPedidosMan.Location = New System.Drawing.Point(0, 3048)
        Me.TBLPedidosMan.Name = "TBLPedidosMan"
        Me.TBLPedidosMan.RowCount = 6
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLPedidosMan.RowStyles.Add(New System.Windows.Forms.RowStyle())
    End Sub

End Class
