Partial Class Principal
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado com o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Dim ChartArea9 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend9 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series9 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.TBLLVDashboardMateriais.Controls.Add(Me.LBLVDashboardMateriaisValStock, 0, 1)
        Me.TBLLVDashboardMateriais.Controls.Add(Me.LVDashboardMateriaisValStock, 0, 2)
        Me.TBLLVDashboardMateriais.Controls.Add(Me.ChartMateriais, 1, 1)
        Me.TBLLVDashboardMateriais.Location = New System.Drawing.Point(11, 1041)
        Me.TBLLVDashboardMateriais.Margin = New System.Windows.Forms.Padding(5)
        Me.TBLLVDashboardMateriais.Name = "TBLLVDashboardMateriais"
        Me.TBLLVDashboardMateriais.RowCount = 3
        Me.TBLLVDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TBLLVDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TBLLVDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLLVDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLLVDashboardMateriais.Size = New System.Drawing.Size(546, 414)
        Me.TBLLVDashboardMateriais.TabIndex = 2
        '
        'LBLVDashboardMateriaisArmazem
        '
        Me.LBLVDashboardMateriaisArmazem.AutoEllipsis = True
        Me.LBLVDashboardMateriaisArmazem.BackColor = System.Drawing.Color.White
        Me.LBLVDashboardMateriaisArmazem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLVDashboardMateriaisArmazem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBLVDashboardMateriaisArmazem.Location = New System.Drawing.Point(275, 3)
        Me.LBLVDashboardMateriaisArmazem.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.LBLVDashboardMateriaisArmazem.Name = "LBLVDashboardMateriaisArmazem"
        Me.LBLVDashboardMateriaisArmazem.Padding = New System.Windows.Forms.Padding(5)
        Me.LBLVDashboardMateriaisArmazem.Size = New System.Drawing.Size(132, 27)
        Me.LBLVDashboardMateriaisArmazem.TabIndex = 11
        Me.LBLVDashboardMateriaisArmazem.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBDashboardArmazem
        '
        Me.CBDashboardArmazem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBDashboardArmazem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBDashboardArmazem.FormattingEnabled = True
        Me.CBDashboardArmazem.Location = New System.Drawing.Point(414, 5)
        Me.CBDashboardArmazem.Margin = New System.Windows.Forms.Padding(5)
        Me.CBDashboardArmazem.Name = "CBDashboardArmazem"
        Me.CBDashboardArmazem.Size = New System.Drawing.Size(127, 23)
        Me.CBDashboardArmazem.TabIndex = 4
        Me.CBDashboardArmazem.Tag = "Alterar"
        '
        'LBLVDashboardMateriaisValStock
        '
        Me.LBLVDashboardMateriaisValStock.AutoEllipsis = True
        Me.LBLVDashboardMateriaisValStock.BackColor = System.Drawing.Color.White
        Me.LBLVDashboardMateriaisValStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLVDashboardMateriaisValStock.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLVDashboardMateriaisValStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBLVDashboardMateriaisValStock.Location = New System.Drawing.Point(2, 32)
        Me.LBLVDashboardMateriaisValStock.Margin = New System.Windows.Forms.Padding(2, 0, 5, 0)
        Me.LBLVDashboardMateriaisValStock.Name = "LBLVDashboardMateriaisValStock"
        Me.LBLVDashboardMateriaisValStock.Padding = New System.Windows.Forms.Padding(5)
        Me.LBLVDashboardMateriaisValStock.Size = New System.Drawing.Size(266, 32)
        Me.LBLVDashboardMateriaisValStock.TabIndex = 5
        Me.LBLVDashboardMateriaisValStock.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LVDashboardMateriaisValStock
        '
        Me.LVDashboardMateriaisValStock.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVDashboardMateriaisValStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVDashboardMateriaisValStock.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDashboardMateriaisValStock.FullRowSelect = True
        Me.LVDashboardMateriaisValStock.HideSelection = False
        Me.LVDashboardMateriaisValStock.Location = New System.Drawing.Point(2, 64)
        Me.LVDashboardMateriaisValStock.Margin = New System.Windows.Forms.Padding(2, 0, 5, 2)
        Me.LVDashboardMateriaisValStock.MultiSelect = False
        Me.LVDashboardMateriaisValStock.Name = "LVDashboardMateriaisValStock"
        Me.LVDashboardMateriaisValStock.ShowItemToolTips = True
        Me.LVDashboardMateriaisValStock.Size = New System.Drawing.Size(266, 348)
        Me.LVDashboardMateriaisValStock.TabIndex = 6
        Me.LVDashboardMateriaisValStock.UseCompatibleStateImageBehavior = False
        Me.LVDashboardMateriaisValStock.View = System.Windows.Forms.View.Details
        '
        'ChartMateriais
        '
        Me.ChartMateriais.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea9.Name = "ChartArea1"
        Me.ChartMateriais.ChartAreas.Add(ChartArea9)
        Me.TBLLVDashboardMateriais.SetColumnSpan(Me.ChartMateriais, 2)
        Legend9.Alignment = System.Drawing.StringAlignment.Center
        Legend9.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend9.IsDockedInsideChartArea = False
        Legend9.IsTextAutoFit = False
        Legend9.Name = "Legend1"
        Legend9.TextWrapThreshold = 0
        Legend9.TitleFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartMateriais.Legends.Add(Legend9)
        Me.ChartMateriais.Location = New System.Drawing.Point(278, 32)
        Me.ChartMateriais.Margin = New System.Windows.Forms.Padding(5, 0, 2, 2)
        Me.ChartMateriais.Name = "ChartMateriais"
        Me.TBLLVDashboardMateriais.SetRowSpan(Me.ChartMateriais, 2)
        Series9.ChartArea = "ChartArea1"
        Series9.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series9.CustomProperties = "PieLineColor=Black, CollectedSliceExploded=True, PieLabelStyle=Outside, Collecte" & "dThreshold=5, 3DLabelLineSize=200"
        Series9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Series9.Legend = "Legend1"
        Series9.Name = "Classe"
        Me.ChartMateriais.Series.Add(Series9)
        Me.ChartMateriais.Size = New System.Drawing.Size(266, 380)
        Me.ChartMateriais.TabIndex = 10
        '
        'PnlMateriaisArmazem
        '
        Me.PnlMateriaisArmazem.BackColor = System.Drawing.Color.White
        Me.PnlMateriaisArmazem.Controls.Add(Me.MateriaisArmazem)
        Me.PnlMateriaisArmazem.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlMateriaisArmazem.Location = New System.Drawing.Point(0, 426)
        Me.PnlMateriaisArmazem.Name = "PnlMateriaisArmazem"
        Me.PnlMateriaisArmazem.Size = New System.Drawing.Size(585, 40)
        Me.PnlMateriaisArmazem.TabIndex = 6
        '
        'MateriaisArmazem
        '
        Me.MateriaisArmazem.BackColor = System.Drawing.Color.White
        Me.MateriaisArmazem.CodeText = Nothing
        Me.MateriaisArmazem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MateriaisArmazem.Image = CType(resources.GetObject("MateriaisArmazem.Image"), System.Drawing.Image)
        Me.MateriaisArmazem.LineColor = System.Drawing.Color.Gray
        Me.MateriaisArmazem.LineColorHover = System.Drawing.Color.Black
        Me.MateriaisArmazem.Location = New System.Drawing.Point(10, 13)
        Me.MateriaisArmazem.Name = "MateriaisArmazem"
        Me.MateriaisArmazem.ShowSplit = False
        Me.MateriaisArmazem.Size = New System.Drawing.Size(340, 22)
        Me.MateriaisArmazem.SplitContextMenu = Nothing
        Me.MateriaisArmazem.TabIndex = 0
        Me.MateriaisArmazem.ValueLenght = 4
        '
        'PnlParque
        '
        Me.PnlParque.BackColor = System.Drawing.Color.White
        Me.PnlParque.Controls.Add(Me.TBLParque)
        Me.PnlParque.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlParque.Location = New System.Drawing.Point(0, 466)
        Me.PnlParque.Name = "PnlParque"
        Me.PnlParque.Size = New System.Drawing.Size(585, 40)
        Me.PnlParque.TabIndex = 4
        '
        'TBLParque
        '
        Me.TBLParque.ColumnCount = 3
        Me.TBLParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBLParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TBLParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TBLParque.Controls.Add(Me.ParqueLocalizacao, 2, 0)
        Me.TBLParque.Controls.Add(Me.ParqueSistema, 1, 0)
        Me.TBLParque.Controls.Add(Me.ParqueEntidade, 0, 0)
        Me.TBLParque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLParque.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TBLParque.Location = New System.Drawing.Point(0, 0)
        Me.TBLParque.Name = "TBLParque"
        Me.TBLParque.Padding = New System.Windows.Forms.Padding(7, 10, 17, 5)
        Me.TBLParque.RowCount = 1
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBLParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TBLParque.Size = New System.Drawing.Size(585, 40)
        Me.TBLParque.TabIndex = 0
        '
        'ParqueLocalizacao
        '
        Me.ParqueLocalizacao.BackColor = System.Drawing.Color.White
        Me.ParqueLocalizacao.CodeText = Nothing
        Me.ParqueLocalizacao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParqueLocalizacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParqueLocalizacao.Image = CType(resources.GetObject("ParqueLocalizacao.Image"), System.Drawing.Image)
        Me.ParqueLocalizacao.LineColor = System.Drawing.Color.Gray
        Me.ParqueLocalizacao.LineColorHover = System.Drawing.Color.Black
        Me.ParqueLocalizacao.Location = New System.Drawing.Point(383, 13)
        Me.ParqueLocalizacao.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.ParqueLocalizacao.Name = "ParqueLocalizacao"
        Me.ParqueLocalizacao.ShowSplit = False
        Me.ParqueLocalizacao.Size = New System.Drawing.Size(165, 22)
        Me.ParqueLocalizacao.SplitContextMenu = Me.CMEntidade
        Me.ParqueLocalizacao.TabIndex = 2
        Me.ParqueLocalizacao.ValueLenght = 32767
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMEntidadeCenCustoMenuItem, Me.CMEntidadeClienteMenuItem})
        Me.CMEntidade.Name = "EntidadeContextMenu"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CMEntidadeCenCustoMenuItem
        '
        Me.CMEntidadeCenCustoMenuItem.Image = CType(resources.GetObject("CMEntidadeCenCustoMenuItem.Image"), System.Drawing.Image)
        Me.CMEntidadeCenCustoMenuItem.Name = "CMEntidadeCenCustoMenuItem"
        Me.CMEntidadeCenCustoMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeCenCustoMenuItem.Text = "Centro Custo"
        '
        'CMEntidadeClienteMenuItem
        '
        Me.CMEntidadeClienteMenuItem.Image = CType(resources.GetObject("CMEntidadeClienteMenuItem.Image"), System.Drawing.Image)
        Me.CMEntidadeClienteMenuItem.Name = "CMEntidadeClienteMenuItem"
        Me.CMEntidadeClienteMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeClienteMenuItem.Text = "Cliente"
        '
        'ParqueSistema
        '
        Me.ParqueSistema.BackColor = System.Drawing.Color.White
        Me.ParqueSistema.CodeText = Nothing
        Me.ParqueSistema.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParqueSistema.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParqueSistema.Image = CType(resources.GetObject("ParqueSistema.Image"), System.Drawing.Image)
        Me.ParqueSistema.LineColor = System.Drawing.Color.Gray
        Me.ParqueSistema.LineColorHover = System.Drawing.Color.Black
        Me.ParqueSistema.Location = New System.Drawing.Point(196, 13)
        Me.ParqueSistema.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.ParqueSistema.Name = "ParqueSistema"
        Me.ParqueSistema.ShowSplit = False
        Me.ParqueSistema.Size = New System.Drawing.Size(164, 22)
        Me.ParqueSistema.SplitContextMenu = Me.CMEntidade
        Me.ParqueSistema.TabIndex = 1
        Me.ParqueSistema.ValueLenght = 32767
        '
        'ParqueEntidade
        '
        Me.ParqueEntidade.BackColor = System.Drawing.Color.White
        Me.ParqueEntidade.CodeText = Nothing
        Me.ParqueEntidade.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParqueEntidade.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParqueEntidade.Image = Nothing
        Me.ParqueEntidade.LineColor = System.Drawing.Color.Gray
        Me.ParqueEntidade.LineColorHover = System.Drawing.Color.Black
        Me.ParqueEntidade.Location = New System.Drawing.Point(10, 13)
        Me.ParqueEntidade.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.ParqueEntidade.Name = "ParqueEntidade"
        Me.ParqueEntidade.ShowSplit = False
        Me.ParqueEntidade.Size = New System.Drawing.Size(163, 22)
        Me.ParqueEntidade.SplitContextMenu = Me.CMEntidade
        Me.ParqueEntidade.TabIndex = 0
        Me.ParqueEntidade.ValueLenght = 32767
        '
        'PnlTrabalhos
        '
        Me.PnlTrabalhos.BackColor = System.Drawing.Color.White
        Me.PnlTrabalhos.Controls.Add(Me.TBLTrabalhos)
        Me.PnlTrabalhos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlTrabalhos.Location = New System.Drawing.Point(0, 506)
        Me.PnlTrabalhos.Name = "PnlTrabalhos"
        Me.PnlTrabalhos.Size = New System.Drawing.Size(585, 40)
        Me.PnlTrabalhos.TabIndex = 5
        '
        'TBLTrabalhos
        '
        Me.TBLTrabalhos.ColumnCount = 7
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLTrabalhos.Controls.Add(Me.CBOTAprovada, 3, 0)
        Me.TBLTrabalhos.Controls.Add(Me.CBOTExecutada, 2, 0)
        Me.TBLTrabalhos.Controls.Add(Me.CBOTEncerrada, 6, 0)
        Me.TBLTrabalhos.Controls.Add(Me.CBOTNaoRealizada, 5, 0)
        Me.TBLTrabalhos.Controls.Add(Me.CBOTProgramada, 0, 0)
        Me.TBLTrabalhos.Controls.Add(Me.CBOTTerminada, 4, 0)
        Me.TBLTrabalhos.Controls.Add(Me.CBOTEmCurso, 1, 0)
        Me.TBLTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLTrabalhos.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TBLTrabalhos.Location = New System.Drawing.Point(0, 0)
        Me.TBLTrabalhos.Name = "TBLTrabalhos"
        Me.TBLTrabalhos.Padding = New System.Windows.Forms.Padding(17, 11, 17, 5)
        Me.TBLTrabalhos.RowCount = 1
        Me.TBLTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLTrabalhos.Size = New System.Drawing.Size(585, 40)
        Me.TBLTrabalhos.TabIndex = 0
        '
        'CBOTAprovada
        '
        Me.CBOTAprovada.AutoSize = True
        Me.CBOTAprovada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTAprovada.Location = New System.Drawing.Point(388, 14)
        Me.CBOTAprovada.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBOTAprovada.Name = "CBOTAprovada"
        Me.CBOTAprovada.Size = New System.Drawing.Size(77, 18)
        Me.CBOTAprovada.TabIndex = 3
        Me.CBOTAprovada.Text = "Aprovada"
        Me.CBOTAprovada.UseVisualStyleBackColor = True
        '
        'CBOTExecutada
        '
        Me.CBOTExecutada.AutoSize = True
        Me.CBOTExecutada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTExecutada.Location = New System.Drawing.Point(268, 14)
        Me.CBOTExecutada.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBOTExecutada.Name = "CBOTExecutada"
        Me.CBOTExecutada.Size = New System.Drawing.Size(80, 18)
        Me.CBOTExecutada.TabIndex = 2
        Me.CBOTExecutada.Text = "Executada"
        Me.CBOTExecutada.UseVisualStyleBackColor = True
        '
        'CBOTEncerrada
        '
        Me.CBOTEncerrada.AutoSize = True
        Me.CBOTEncerrada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTEncerrada.Location = New System.Drawing.Point(749, 14)
        Me.CBOTEncerrada.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.CBOTEncerrada.Name = "CBOTEncerrada"
        Me.CBOTEncerrada.Size = New System.Drawing.Size(78, 18)
        Me.CBOTEncerrada.TabIndex = 6
        Me.CBOTEncerrada.Text = "Encerrada"
        Me.CBOTEncerrada.UseVisualStyleBackColor = True
        '
        'CBOTNaoRealizada
        '
        Me.CBOTNaoRealizada.AutoSize = True
        Me.CBOTNaoRealizada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTNaoRealizada.Location = New System.Drawing.Point(626, 14)
        Me.CBOTNaoRealizada.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.CBOTNaoRealizada.Name = "CBOTNaoRealizada"
        Me.CBOTNaoRealizada.Size = New System.Drawing.Size(100, 18)
        Me.CBOTNaoRealizada.TabIndex = 5
        Me.CBOTNaoRealizada.Text = "Não Realizada"
        Me.CBOTNaoRealizada.UseVisualStyleBackColor = True
        '
        'CBOTProgramada
        '
        Me.CBOTProgramada.AutoSize = True
        Me.CBOTProgramada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTProgramada.Location = New System.Drawing.Point(20, 14)
        Me.CBOTProgramada.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.CBOTProgramada.Name = "CBOTProgramada"
        Me.CBOTProgramada.Size = New System.Drawing.Size(91, 18)
        Me.CBOTProgramada.TabIndex = 0
        Me.CBOTProgramada.Text = "Programada"
        Me.CBOTProgramada.UseVisualStyleBackColor = True
        '
        'CBOTTerminada
        '
        Me.CBOTTerminada.AutoSize = True
        Me.CBOTTerminada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTTerminada.Location = New System.Drawing.Point(505, 14)
        Me.CBOTTerminada.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBOTTerminada.Name = "CBOTTerminada"
        Me.CBOTTerminada.Size = New System.Drawing.Size(81, 18)
        Me.CBOTTerminada.TabIndex = 4
        Me.CBOTTerminada.Text = "Terminada"
        Me.CBOTTerminada.UseVisualStyleBackColor = True
        '
        'CBOTEmCurso
        '
        Me.CBOTEmCurso.AutoSize = True
        Me.CBOTEmCurso.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBOTEmCurso.Location = New System.Drawing.Point(151, 14)
        Me.CBOTEmCurso.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBOTEmCurso.Name = "CBOTEmCurso"
        Me.CBOTEmCurso.Size = New System.Drawing.Size(77, 18)
        Me.CBOTEmCurso.TabIndex = 1
        Me.CBOTEmCurso.Text = "Em Curso"
        Me.CBOTEmCurso.UseVisualStyleBackColor = True
        '
        'PnlVazio
        '
        Me.PnlVazio.BackColor = System.Drawing.Color.White
        Me.PnlVazio.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlVazio.Location = New System.Drawing.Point(0, 546)
        Me.PnlVazio.Name = "PnlVazio"
        Me.PnlVazio.Size = New System.Drawing.Size(585, 40)
        Me.PnlVazio.TabIndex = 8
        '
        'PnlEncomendas
        '
        Me.PnlEncomendas.BackColor = System.Drawing.Color.White
        Me.PnlEncomendas.Controls.Add(Me.TBLEncomendas)
        Me.PnlEncomendas.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlEncomendas.Location = New System.Drawing.Point(0, 586)
        Me.PnlEncomendas.Name = "PnlEncomendas"
        Me.PnlEncomendas.Size = New System.Drawing.Size(585, 40)
        Me.PnlEncomendas.TabIndex = 7
        '
        'TBLEncomendas
        '
        Me.TBLEncomendas.ColumnCount = 5
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLEncomendas.Controls.Add(Me.CBEncDraft, 0, 0)
        Me.TBLEncomendas.Controls.Add(Me.CBEncRecTot, 4, 0)
        Me.TBLEncomendas.Controls.Add(Me.CBEncPrep, 1, 0)
        Me.TBLEncomendas.Controls.Add(Me.CBEncRecPar, 3, 0)
        Me.TBLEncomendas.Controls.Add(Me.CBEncEmitidas, 2, 0)
        Me.TBLEncomendas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBLEncomendas.Location = New System.Drawing.Point(0, 0)
        Me.TBLEncomendas.Name = "TBLEncomendas"
        Me.TBLEncomendas.Padding = New System.Windows.Forms.Padding(17, 11, 17, 5)
        Me.TBLEncomendas.RowCount = 1
        Me.TBLEncomendas.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLEncomendas.Size = New System.Drawing.Size(585, 40)
        Me.TBLEncomendas.TabIndex = 0
        '
        'CBEncDraft
        '
        Me.CBEncDraft.AutoSize = True
        Me.CBEncDraft.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBEncDraft.Location = New System.Drawing.Point(20, 14)
        Me.CBEncDraft.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.CBEncDraft.Name = "CBEncDraft"
        Me.CBEncDraft.Size = New System.Drawing.Size(105, 18)
        Me.CBEncDraft.TabIndex = 0
        Me.CBEncDraft.Text = "Em Preparação"
        Me.CBEncDraft.UseVisualStyleBackColor = True
        '
        'CBEncRecTot
        '
        Me.CBEncRecTot.AutoSize = True
        Me.CBEncRecTot.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBEncRecTot.Location = New System.Drawing.Point(591, 14)
        Me.CBEncRecTot.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.CBEncRecTot.Name = "CBEncRecTot"
        Me.CBEncRecTot.Size = New System.Drawing.Size(141, 18)
        Me.CBEncRecTot.TabIndex = 4
        Me.CBEncRecTot.Text = "Recebidas Totalmente"
        Me.CBEncRecTot.UseVisualStyleBackColor = True
        '
        'CBEncPrep
        '
        Me.CBEncPrep.AutoSize = True
        Me.CBEncPrep.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBEncPrep.Location = New System.Drawing.Point(165, 14)
        Me.CBEncPrep.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBEncPrep.Name = "CBEncPrep"
        Me.CBEncPrep.Size = New System.Drawing.Size(84, 18)
        Me.CBEncPrep.TabIndex = 1
        Me.CBEncPrep.Text = "Preparadas"
        Me.CBEncPrep.UseVisualStyleBackColor = True
        '
        'CBEncRecPar
        '
        Me.CBEncRecPar.AutoSize = True
        Me.CBEncRecPar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBEncRecPar.Location = New System.Drawing.Point(400, 14)
        Me.CBEncRecPar.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBEncRecPar.Name = "CBEncRecPar"
        Me.CBEncRecPar.Size = New System.Drawing.Size(151, 18)
        Me.CBEncRecPar.TabIndex = 3
        Me.CBEncRecPar.Text = "Recebidas Parcialmente"
        Me.CBEncRecPar.UseVisualStyleBackColor = True
        '
        'CBEncEmitidas
        '
        Me.CBEncEmitidas.AutoSize = True
        Me.CBEncEmitidas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBEncEmitidas.Location = New System.Drawing.Point(289, 14)
        Me.CBEncEmitidas.Margin = New System.Windows.Forms.Padding(20, 3, 20, 3)
        Me.CBEncEmitidas.Name = "CBEncEmitidas"
        Me.CBEncEmitidas.Size = New System.Drawing.Size(71, 18)
        Me.CBEncEmitidas.TabIndex = 2
        Me.CBEncEmitidas.Text = "Emitidas"
        Me.CBEncEmitidas.UseVisualStyleBackColor = True
        '
        'TBLLVPrincipal
        '
        Me.TBLLVPrincipal.BackColor = System.Drawing.Color.White
        Me.TBLLVPrincipal.ColumnCount = 5
        Me.TBLLVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLLVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLLVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLLVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLLVPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TBLLVPrincipal.Controls.Add(Me.LBLVActualizar, 1, 0)
        Me.TBLLVPrincipal.Controls.Add(Me.LVPanel, 4, 0)
        Me.TBLLVPrincipal.Controls.Add(Me.LBLVLimpar, 3, 0)
        Me.TBLLVPrincipal.Controls.Add(Me.LBLVConjunto, 2, 0)
        Me.TBLLVPrincipal.Controls.Add(Me.LBLVPrincipal, 0, 0)
        Me.TBLLVPrincipal.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBLLVPrincipal.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TBLLVPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.TBLLVPrincipal.Name = "TBLLVPrincipal"
        Me.TBLLVPrincipal.RowCount = 1
        Me.TBLLVPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLLVPrincipal.Size = New System.Drawing.Size(585, 70)
        Me.TBLLVPrincipal.TabIndex = 13
        '
        'LBLVActualizar
        '
        Me.LBLVActualizar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLVActualizar.BackColor = System.Drawing.Color.Transparent
        Me.LBLVActualizar.Image = CType(resources.GetObject("LBLVActualizar.Image"), System.Drawing.Image)
        Me.LBLVActualizar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBLVActualizar.Location = New System.Drawing.Point(205, 16)
        Me.LBLVActualizar.Margin = New System.Windows.Forms.Padding(10, 16, 10, 16)
        Me.LBLVActualizar.Name = "LBLVActualizar"
        Me.LBLVActualizar.Size = New System.Drawing.Size(30, 38)
        Me.LBLVActualizar.TabIndex = 1
        '
        'LVPanel
        '
        Me.LVPanel.BackColor = System.Drawing.Color.White
        Me.LVPanel.Controls.Add(Me.Procurar)
        Me.LVPanel.Controls.Add(Me.ProcurarPor)
        Me.LVPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVPanel.Location = New System.Drawing.Point(355, 20)
        Me.LVPanel.Margin = New System.Windows.Forms.Padding(10, 20, 10, 20)
        Me.LVPanel.Name = "LVPanel"
        Me.LVPanel.Size = New System.Drawing.Size(220, 30)
        Me.LVPanel.TabIndex = 4
        '
        'Procurar
        '
        Me.Procurar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Procurar.BackColor = System.Drawing.Color.White
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Procurar.Location = New System.Drawing.Point(5, 5)
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(25, 20)
        Me.Procurar.TabIndex = 0
        '
        'ProcurarPor
        '
        Me.ProcurarPor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcurarPor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ProcurarPor.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProcurarPor.Location = New System.Drawing.Point(30, 5)
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(182, 18)
        Me.ProcurarPor.TabIndex = 1
        '
        'LBLVLimpar
        '
        Me.LBLVLimpar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLVLimpar.BackColor = System.Drawing.Color.Transparent
        Me.LBLVLimpar.Image = CType(resources.GetObject("LBLVLimpar.Image"), System.Drawing.Image)
        Me.LBLVLimpar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBLVLimpar.Location = New System.Drawing.Point(305, 16)
        Me.LBLVLimpar.Margin = New System.Windows.Forms.Padding(10, 16, 10, 16)
        Me.LBLVLimpar.Name = "LBLVLimpar"
        Me.LBLVLimpar.Size = New System.Drawing.Size(30, 38)
        Me.LBLVLimpar.TabIndex = 3
        '
        'LBLVConjunto
        '
        Me.LBLVConjunto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLVConjunto.BackColor = System.Drawing.Color.Transparent
        Me.LBLVConjunto.Image = CType(resources.GetObject("LBLVConjunto.Image"), System.Drawing.Image)
        Me.LBLVConjunto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBLVConjunto.Location = New System.Drawing.Point(255, 16)
        Me.LBLVConjunto.Margin = New System.Windows.Forms.Padding(10, 16, 10, 16)
        Me.LBLVConjunto.Name = "LBLVConjunto"
        Me.LBLVConjunto.Size = New System.Drawing.Size(30, 38)
        Me.LBLVConjunto.TabIndex = 2
        '
        'LBLVPrincipal
        '
        Me.LBLVPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLVPrincipal.AutoEllipsis = True
        Me.LBLVPrincipal.BackColor = System.Drawing.Color.Transparent
        Me.LBLVPrincipal.Font = New System.Drawing.Font("Segoe UI Semibold", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LBLVPrincipal.ForeColor = System.Drawing.Color.Black
        Me.LBLVPrincipal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBLVPrincipal.Location = New System.Drawing.Point(3, 3)
        Me.LBLVPrincipal.Margin = New System.Windows.Forms.Padding(3)
        Me.LBLVPrincipal.Name = "LBLVPrincipal"
        Me.LBLVPrincipal.Padding = New System.Windows.Forms.Padding(5)
        Me.LBLVPrincipal.Size = New System.Drawing.Size(189, 64)
        Me.LBLVPrincipal.TabIndex = 0
        Me.LBLVPrincipal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.AutoSize = False
        Me.BarraFerramentas.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BarraFerramentas.Dock = System.Windows.Forms.DockStyle.None
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(50, 50)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFNovo, Me.BFSep1, Me.BFImprimir, Me.BFSep2, Me.BFAbrir, Me.BFRepetir, Me.BFExcluir, Me.BFSep3, Me.BFIndicadores, Me.BFRelTrabalhos, Me.BFSep4, Me.BFVer, Me.BFRegistos, Me.BFAnalises, Me.BFObjectos, Me.BFPedidosMan, Me.BFCalendarioOTS, Me.BFProjectos, Me.BFTrabalhos, Me.BFDocumentos, Me.BFObjAplicados, Me.BFSubstitutos, Me.BFPedidosMat, Me.BFEntradas, Me.BFSaidas, Me.BFMateriais, Me.BFPedidosCmp, Me.BFEncomendas, Me.BFOrcCustos, Me.BFSep5, Me.BFContratos, Me.BFSep6, Me.BFFerramentas, Me.BFSep7, Me.BFUtilizador, Me.BFSep8, Me.BFParam, Me.BFPlugin, Me.BFSep9})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(1008, 53)
        Me.BarraFerramentas.Stretch = True
        Me.BarraFerramentas.TabIndex = 1
        '
        'BFNovo
        '
        Me.BFNovo.AutoSize = False
        Me.BFNovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFNovo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFNovoObjectoMenuItem, Me.BFNovoSep1, Me.BFNovoOTMenuItem, Me.BFNovoSep2, Me.BFNovoArtigoMenuItem, Me.BFNovoSep3, Me.BFNovoEncomendaMenuItem, Me.BFNovoSep4, Me.BFNovoDocCustoMenuItem, Me.BFNovoSep5, Me.BFNovoItemCustoMenuItem})
        Me.BFNovo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovo.Image = CType(resources.GetObject("BFNovo.Image"), System.Drawing.Image)
        Me.BFNovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFNovo.Name = "BFNovo"
        Me.BFNovo.Size = New System.Drawing.Size(66, 50)
        '
        'BFNovoObjectoMenuItem
        '
        Me.BFNovoObjectoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovoObjectoMenuItem.Image = CType(resources.GetObject("BFNovoObjectoMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoObjectoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoObjectoMenuItem.Name = "BFNovoObjectoMenuItem"
        Me.BFNovoObjectoMenuItem.Size = New System.Drawing.Size(179, 30)
        Me.BFNovoObjectoMenuItem.Text = "Objecto"
        '
        'BFNovoSep1
        '
        Me.BFNovoSep1.Name = "BFNovoSep1"
        Me.BFNovoSep1.Size = New System.Drawing.Size(176, 6)
        '
        'BFNovoOTMenuItem
        '
        Me.BFNovoOTMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovoOTMenuItem.Image = CType(resources.GetObject("BFNovoOTMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoOTMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoOTMenuItem.Name = "BFNovoOTMenuItem"
        Me.BFNovoOTMenuItem.Size = New System.Drawing.Size(179, 30)
        Me.BFNovoOTMenuItem.Text = "Ordem Trabalho"
        '
        'BFNovoSep2
        '
        Me.BFNovoSep2.Name = "BFNovoSep2"
        Me.BFNovoSep2.Size = New System.Drawing.Size(176, 6)
        '
        'BFNovoArtigoMenuItem
        '
        Me.BFNovoArtigoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFNovoArtigoMestreArtigosMenuItem, Me.BFNovoArtigoSep1, Me.BFNovoArtigoArmazemMenuItem})
        Me.BFNovoArtigoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovoArtigoMenuItem.Image = CType(resources.GetObject("BFNovoArtigoMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoArtigoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoArtigoMenuItem.Name = "BFNovoArtigoMenuItem"
        Me.BFNovoArtigoMenuItem.Size = New System.Drawing.Size(179, 30)
        Me.BFNovoArtigoMenuItem.Text = "Artigo"
        '
        'BFNovoArtigoMestreArtigosMenuItem
        '
        Me.BFNovoArtigoMestreArtigosMenuItem.Image = CType(resources.GetObject("BFNovoArtigoMestreArtigosMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoArtigoMestreArtigosMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoArtigoMestreArtigosMenuItem.Name = "BFNovoArtigoMestreArtigosMenuItem"
        Me.BFNovoArtigoMestreArtigosMenuItem.Size = New System.Drawing.Size(203, 30)
        Me.BFNovoArtigoMestreArtigosMenuItem.Text = "Artigo - Mestre Artigos"
        '
        'BFNovoArtigoSep1
        '
        Me.BFNovoArtigoSep1.Name = "BFNovoArtigoSep1"
        Me.BFNovoArtigoSep1.Size = New System.Drawing.Size(200, 6)
        '
        'BFNovoArtigoArmazemMenuItem
        '
        Me.BFNovoArtigoArmazemMenuItem.Image = CType(resources.GetObject("BFNovoArtigoArmazemMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoArtigoArmazemMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoArtigoArmazemMenuItem.Name = "BFNovoArtigoArmazemMenuItem"
        Me.BFNovoArtigoArmazemMenuItem.Size = New System.Drawing.Size(203, 30)
        Me.BFNovoArtigoArmazemMenuItem.Text = "Artigo - Armazém"
        '
        'BFNovoSep3
        '
        Me.BFNovoSep3.Name = "BFNovoSep3"
        Me.BFNovoSep3.Size = New System.Drawing.Size(176, 6)
        '
        'BFNovoEncomendaMenuItem
        '
        Me.BFNovoEncomendaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovoEncomendaMenuItem.Image = CType(resources.GetObject("BFNovoEncomendaMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoEncomendaMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoEncomendaMenuItem.Name = "BFNovoEncomendaMenuItem"
        Me.BFNovoEncomendaMenuItem.Size = New System.Drawing.Size(179, 30)
        Me.BFNovoEncomendaMenuItem.Text = "Encomenda"
        '
        'BFNovoSep4
        '
        Me.BFNovoSep4.Name = "BFNovoSep4"
        Me.BFNovoSep4.Size = New System.Drawing.Size(176, 6)
        '
        'BFNovoDocCustoMenuItem
        '
        Me.BFNovoDocCustoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovoDocCustoMenuItem.Image = CType(resources.GetObject("BFNovoDocCustoMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoDocCustoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoDocCustoMenuItem.Name = "BFNovoDocCustoMenuItem"
        Me.BFNovoDocCustoMenuItem.Size = New System.Drawing.Size(179, 30)
        Me.BFNovoDocCustoMenuItem.Text = "Documento Custo"
        '
        'BFNovoSep5
        '
        Me.BFNovoSep5.Name = "BFNovoSep5"
        Me.BFNovoSep5.Size = New System.Drawing.Size(176, 6)
        '
        'BFNovoItemCustoMenuItem
        '
        Me.BFNovoItemCustoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFNovoICAbastecimentoMenuItem, Me.BFNovoICSep1, Me.BFNovoICMaoObraMenuItem, Me.BFNovoICArtigoMenuItem, Me.BFNovoICOutroMenuItem})
        Me.BFNovoItemCustoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFNovoItemCustoMenuItem.Image = CType(resources.GetObject("BFNovoItemCustoMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoItemCustoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoItemCustoMenuItem.Name = "BFNovoItemCustoMenuItem"
        Me.BFNovoItemCustoMenuItem.Size = New System.Drawing.Size(179, 30)
        Me.BFNovoItemCustoMenuItem.Text = "Item Custo"
        '
        'BFNovoICAbastecimentoMenuItem
        '
        Me.BFNovoICAbastecimentoMenuItem.Image = CType(resources.GetObject("BFNovoICAbastecimentoMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoICAbastecimentoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoICAbastecimentoMenuItem.Name = "BFNovoICAbastecimentoMenuItem"
        Me.BFNovoICAbastecimentoMenuItem.Size = New System.Drawing.Size(162, 30)
        Me.BFNovoICAbastecimentoMenuItem.Text = "Abastecimento"
        '
        'BFNovoICSep1
        '
        Me.BFNovoICSep1.Name = "BFNovoICSep1"
        Me.BFNovoICSep1.Size = New System.Drawing.Size(159, 6)
        '
        'BFNovoICMaoObraMenuItem
        '
        Me.BFNovoICMaoObraMenuItem.Image = CType(resources.GetObject("BFNovoICMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoICMaoObraMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoICMaoObraMenuItem.Name = "BFNovoICMaoObraMenuItem"
        Me.BFNovoICMaoObraMenuItem.Size = New System.Drawing.Size(162, 30)
        Me.BFNovoICMaoObraMenuItem.Text = "Mão de Obra"
        '
        'BFNovoICArtigoMenuItem
        '
        Me.BFNovoICArtigoMenuItem.Image = CType(resources.GetObject("BFNovoICArtigoMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoICArtigoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoICArtigoMenuItem.Name = "BFNovoICArtigoMenuItem"
        Me.BFNovoICArtigoMenuItem.Size = New System.Drawing.Size(162, 30)
        Me.BFNovoICArtigoMenuItem.Text = "Artigo"
        '
        'BFNovoICOutroMenuItem
        '
        Me.BFNovoICOutroMenuItem.Image = CType(resources.GetObject("BFNovoICOutroMenuItem.Image"), System.Drawing.Image)
        Me.BFNovoICOutroMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFNovoICOutroMenuItem.Name = "BFNovoICOutroMenuItem"
        Me.BFNovoICOutroMenuItem.Size = New System.Drawing.Size(162, 30)
        Me.BFNovoICOutroMenuItem.Text = "Outro"
        '
        'BFSep1
        '
        Me.BFSep1.AutoSize = False
        Me.BFSep1.Name = "BFSep1"
        Me.BFSep1.Size = New System.Drawing.Size(6, 50)
        '
        'BFImprimir
        '
        Me.BFImprimir.AutoSize = False
        Me.BFImprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFImprimir.Image = CType(resources.GetObject("BFImprimir.Image"), System.Drawing.Image)
        Me.BFImprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFImprimir.Name = "BFImprimir"
        Me.BFImprimir.Size = New System.Drawing.Size(50, 50)
        Me.BFImprimir.ToolTipText = "Imprimir"
        '
        'BFSep2
        '
        Me.BFSep2.AutoSize = False
        Me.BFSep2.Name = "BFSep2"
        Me.BFSep2.Size = New System.Drawing.Size(6, 50)
        '
        'BFAbrir
        '
        Me.BFAbrir.AutoSize = False
        Me.BFAbrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFAbrir.Image = CType(resources.GetObject("BFAbrir.Image"), System.Drawing.Image)
        Me.BFAbrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFAbrir.Name = "BFAbrir"
        Me.BFAbrir.Size = New System.Drawing.Size(50, 50)
        '
        'BFRepetir
        '
        Me.BFRepetir.AutoSize = False
        Me.BFRepetir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFRepetir.Image = CType(resources.GetObject("BFRepetir.Image"), System.Drawing.Image)
        Me.BFRepetir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFRepetir.Name = "BFRepetir"
        Me.BFRepetir.Padding = New System.Windows.Forms.Padding(10, 10, 0, 10)
        Me.BFRepetir.Size = New System.Drawing.Size(50, 50)
        '
        'BFExcluir
        '
        Me.BFExcluir.AutoSize = False
        Me.BFExcluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFExcluir.Image = CType(resources.GetObject("BFExcluir.Image"), System.Drawing.Image)
        Me.BFExcluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFExcluir.Name = "BFExcluir"
        Me.BFExcluir.Size = New System.Drawing.Size(50, 50)
        '
        'BFSep3
        '
        Me.BFSep3.AutoSize = False
        Me.BFSep3.Name = "BFSep3"
        Me.BFSep3.Size = New System.Drawing.Size(6, 50)
        '
        'BFIndicadores
        '
        Me.BFIndicadores.AutoSize = False
        Me.BFIndicadores.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFIndicadores.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFIndicadoresEconomicosMenuItem, Me.BFIndicadoresTecnicosMenuItem, Me.BFIndicadoresOrganizacionaisMenuItem, Me.BFIndicadoresSep1, Me.BFIndicadoresPersonalizadosMenuItem, Me.BFIndicadoresGestEnergeticaMenuItem})
        Me.BFIndicadores.Image = CType(resources.GetObject("BFIndicadores.Image"), System.Drawing.Image)
        Me.BFIndicadores.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFIndicadores.Name = "BFIndicadores"
        Me.BFIndicadores.Size = New System.Drawing.Size(66, 50)
        '
        'BFIndicadoresEconomicosMenuItem
        '
        Me.BFIndicadoresEconomicosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFIndicadoresEconomicosMenuItem.Name = "BFIndicadoresEconomicosMenuItem"
        Me.BFIndicadoresEconomicosMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.BFIndicadoresEconomicosMenuItem.Text = "Indicadores Económicos"
        '
        'BFIndicadoresTecnicosMenuItem
        '
        Me.BFIndicadoresTecnicosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFIndicadoresTecnicosMenuItem.Name = "BFIndicadoresTecnicosMenuItem"
        Me.BFIndicadoresTecnicosMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.BFIndicadoresTecnicosMenuItem.Text = "Indicadores Técnicos"
        '
        'BFIndicadoresOrganizacionaisMenuItem
        '
        Me.BFIndicadoresOrganizacionaisMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFIndicadoresOrganizacionaisMenuItem.Name = "BFIndicadoresOrganizacionaisMenuItem"
        Me.BFIndicadoresOrganizacionaisMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.BFIndicadoresOrganizacionaisMenuItem.Text = "Indicadores Organizacionais"
        '
        'BFIndicadoresSep1
        '
        Me.BFIndicadoresSep1.Name = "BFIndicadoresSep1"
        Me.BFIndicadoresSep1.Size = New System.Drawing.Size(219, 6)
        '
        'BFIndicadoresPersonalizadosMenuItem
        '
        Me.BFIndicadoresPersonalizadosMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFIndicadoresPersonalizadosMenuItem.Name = "BFIndicadoresPersonalizadosMenuItem"
        Me.BFIndicadoresPersonalizadosMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.BFIndicadoresPersonalizadosMenuItem.Text = "Indicadores Personalizados"
        '
        'BFIndicadoresGestEnergeticaMenuItem
        '
        Me.BFIndicadoresGestEnergeticaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFIndicadoresGestEnergeticaMenuItem.Name = "BFIndicadoresGestEnergeticaMenuItem"
        Me.BFIndicadoresGestEnergeticaMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.BFIndicadoresGestEnergeticaMenuItem.Text = "Gestão de Energia"
        '
        'BFRelTrabalhos
        '
        Me.BFRelTrabalhos.AutoSize = False
        Me.BFRelTrabalhos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFRelTrabalhos.Image = CType(resources.GetObject("BFRelTrabalhos.Image"), System.Drawing.Image)
        Me.BFRelTrabalhos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFRelTrabalhos.Name = "BFRelTrabalhos"
        Me.BFRelTrabalhos.Size = New System.Drawing.Size(50, 50)
        '
        'BFSep4
        '
        Me.BFSep4.AutoSize = False
        Me.BFSep4.Name = "BFSep4"
        Me.BFSep4.Size = New System.Drawing.Size(6, 50)
        '
        'BFVer
        '
        Me.BFVer.AutoSize = False
        Me.BFVer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BFVer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFVerParqueMenuItem, Me.BFVerViaturaMenuItem, Me.BFVerEMMenuItem, Me.BFVerSep1, Me.BFVerObjecto, Me.BFVerSep2, Me.BFVerAgruparOT})
        Me.BFVer.Image = CType(resources.GetObject("BFVer.Image"), System.Drawing.Image)
        Me.BFVer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BFVer.Name = "BFVer"
        Me.BFVer.Size = New System.Drawing.Size(66, 50)
        '
        'BFVerParqueMenuItem
        '
        Me.BFVerParqueMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFVerParqueMenuItem.Image = CType(resources.GetObject("BFVerParqueMenuItem.Image"), System.Drawing.Image)
        Me.BFVerParqueMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerParqueMenuItem.Name = "BFVerParqueMenuItem"
        Me.BFVerParqueMenuItem.Size = New System.Drawing.Size(173, 30)
        Me.BFVerParqueMenuItem.Text = "Modo Parque"
        '
        'BFVerViaturaMenuItem
        '
        Me.BFVerViaturaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFVerViaturaMenuItem.Image = CType(resources.GetObject("BFVerViaturaMenuItem.Image"), System.Drawing.Image)
        Me.BFVerViaturaMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerViaturaMenuItem.Name = "BFVerViaturaMenuItem"
        Me.BFVerViaturaMenuItem.Size = New System.Drawing.Size(173, 30)
        Me.BFVerViaturaMenuItem.Text = "Modo Frota"
        '
        'BFVerEMMenuItem
        '
        Me.BFVerEMMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFVerEMMenuItem.Image = CType(resources.GetObject("BFVerEMMenuItem.Image"), System.Drawing.Image)
        Me.BFVerEMMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerEMMenuItem.Name = "BFVerEMMenuItem"
        Me.BFVerEMMenuItem.Size = New System.Drawing.Size(173, 30)
        Me.BFVerEMMenuItem.Text = "Modo Calibração"
        '
        'BFVerSep1
        '
        Me.BFVerSep1.Name = "BFVerSep1"
        Me.BFVerSep1.Size = New System.Drawing.Size(170, 6)
        '
        'BFVerObjecto
        '
        Me.BFVerObjecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFVerObjectoListaMenuItem, Me.BFVerObjectoArvoreMenuItem})
        Me.BFVerObjecto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFVerObjecto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerObjecto.Name = "BFVerObjecto"
        Me.BFVerObjecto.Size = New System.Drawing.Size(173, 30)
        '
        'BFVerObjectoListaMenuItem
        '
        Me.BFVerObjectoListaMenuItem.Image = CType(resources.GetObject("BFVerObjectoListaMenuItem.Image"), System.Drawing.Image)
        Me.BFVerObjectoListaMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerObjectoListaMenuItem.Name = "BFVerObjectoListaMenuItem"
        Me.BFVerObjectoListaMenuItem.Size = New System.Drawing.Size(117, 30)
        Me.BFVerObjectoListaMenuItem.Text = "Lista"
        '
        'BFVerObjectoArvoreMenuItem
        '
        Me.BFVerObjectoArvoreMenuItem.Image = CType(resources.GetObject("BFVerObjectoArvoreMenuItem.Image"), System.Drawing.Image)
        Me.BFVerObjectoArvoreMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerObjectoArvoreMenuItem.Name = "BFVerObjectoArvoreMenuItem"
        Me.BFVerObjectoArvoreMenuItem.Size = New System.Drawing.Size(117, 30)
        Me.BFVerObjectoArvoreMenuItem.Text = "Árvore"
        '
        'BFVerSep2
        '
        Me.BFVerSep2.Name = "BFVerSep2"
        Me.BFVerSep2.Size = New System.Drawing.Size(170, 6)
        '
        'BFVerAgruparOT
        '
        Me.BFVerAgruparOT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BFVerAgruparOTEstadoMenuItem, Me.BFVerAgruparOTObjetoMenuItem, Me.BFVerAgruparOTLocalizacaoMenuItem, Me.BFVerAgruparOTSistemaMenuItem, Me.BFVerAgruparOTCenCustoMenuItem, Me.BFVerAgruparOTClienteMenuItem, Me.BFVerAgruparOTTipTrabMenuItem, Me.BFVerAgruparOTEspecialidadeMenuItem, Me.BFVerAgruparOTFornecedorMenuItem, Me.BFVerAgruparOTResponsavelMenuItem, Me.BFVerAgruparOTTrabPendenteMenuItem, Me.BFVerAgruparOTSep1MenuItem, Me.BFVerAgruparOTNenhumMenuItem})
        Me.BFVerAgruparOT.Image = CType(resources.GetObject("BFVerAgruparOT.Image"), System.Drawing.Image)
        Me.BFVerAgruparOT.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOT.Name = "BFVerAgruparOT"
        Me.BFVerAgruparOT.Size = New System.Drawing.Size(173, 30)
        Me.BFVerAgruparOT.Text = "Agrupadas por"
        '
        'BFVerAgruparOTEstadoMenuItem
        '
        Me.BFVerAgruparOTEstadoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTEstadoMenuItem.Name = "BFVerAgruparOTEstadoMenuItem"
        Me.BFVerAgruparOTEstadoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTEstadoMenuItem.Text = "Estado"
        '
        'BFVerAgruparOTObjetoMenuItem
        '
        Me.BFVerAgruparOTObjetoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTObjetoMenuItem.Name = "BFVerAgruparOTObjetoMenuItem"
        Me.BFVerAgruparOTObjetoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTObjetoMenuItem.Text = "Objecto"
        '
        'BFVerAgruparOTLocalizacaoMenuItem
        '
        Me.BFVerAgruparOTLocalizacaoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTLocalizacaoMenuItem.Name = "BFVerAgruparOTLocalizacaoMenuItem"
        Me.BFVerAgruparOTLocalizacaoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTLocalizacaoMenuItem.Text = "Localização"
        '
        'BFVerAgruparOTSistemaMenuItem
        '
        Me.BFVerAgruparOTSistemaMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTSistemaMenuItem.Name = "BFVerAgruparOTSistemaMenuItem"
        Me.BFVerAgruparOTSistemaMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTSistemaMenuItem.Text = "Sistema"
        '
        'BFVerAgruparOTCenCustoMenuItem
        '
        Me.BFVerAgruparOTCenCustoMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTCenCustoMenuItem.Name = "BFVerAgruparOTCenCustoMenuItem"
        Me.BFVerAgruparOTCenCustoMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTCenCustoMenuItem.Text = "Centro Custo"
        '
        'BFVerAgruparOTClienteMenuItem
        '
        Me.BFVerAgruparOTClienteMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTClienteMenuItem.Name = "BFVerAgruparOTClienteMenuItem"
        Me.BFVerAgruparOTClienteMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTClienteMenuItem.Text = "Cliente"
        '
        'BFVerAgruparOTTipTrabMenuItem
        '
        Me.BFVerAgruparOTTipTrabMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTTipTrabMenuItem.Name = "BFVerAgruparOTTipTrabMenuItem"
        Me.BFVerAgruparOTTipTrabMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTTipTrabMenuItem.Text = "Tipo Trabalho"
        '
        'BFVerAgruparOTEspecialidadeMenuItem
        '
        Me.BFVerAgruparOTEspecialidadeMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTEspecialidadeMenuItem.Name = "BFVerAgruparOTEspecialidadeMenuItem"
        Me.BFVerAgruparOTEspecialidadeMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTEspecialidadeMenuItem.Text = "Função"
        '
        'BFVerAgruparOTFornecedorMenuItem
        '
        Me.BFVerAgruparOTFornecedorMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTFornecedorMenuItem.Name = "BFVerAgruparOTFornecedorMenuItem"
        Me.BFVerAgruparOTFornecedorMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTFornecedorMenuItem.Text = "Fornecedor"
        '
        'BFVerAgruparOTResponsavelMenuItem
        '
        Me.BFVerAgruparOTResponsavelMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTResponsavelMenuItem.Name = "BFVerAgruparOTResponsavelMenuItem"
        Me.BFVerAgruparOTResponsavelMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.BFVerAgruparOTResponsavelMenuItem.Text = "Responsável"
        '
        'BFVerAgruparOTTrabPendenteMenuItem
        '
        Me.BFVerAgruparOTTrabPendenteMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BFVerAgruparOTTrabPendenteMenuItem.Name = "BFVerAgruparOTTrabPendenteMenuItem"
    End Sub
End Class
