<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoDashboard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoDashboard))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBLDashboardParque = New System.Windows.Forms.TableLayoutPanel()
        Me.CBEstadoParque = New System.Windows.Forms.CheckBox()
        Me.CBParqueTrabalhos = New System.Windows.Forms.CheckBox()
        Me.CBParqueCustos = New System.Windows.Forms.CheckBox()
        Me.TCDashboard = New System.Windows.Forms.TabControl()
        Me.TBMostrar = New System.Windows.Forms.TabPage()
        Me.GBMostrar = New System.Windows.Forms.GroupBox()
        Me.TBLDashboardMateriais = New System.Windows.Forms.TableLayoutPanel()
        Me.CBMateriais02 = New System.Windows.Forms.CheckBox()
        Me.CBMateriais01 = New System.Windows.Forms.CheckBox()
        Me.TBLDashboardTrabalhos = New System.Windows.Forms.TableLayoutPanel()
        Me.CBTrabalhosRealizados02 = New System.Windows.Forms.CheckBox()
        Me.CBTrabalhosProgramados = New System.Windows.Forms.CheckBox()
        Me.CBTrabalhosCurso = New System.Windows.Forms.CheckBox()
        Me.CBTrabalhosRealizados01 = New System.Windows.Forms.CheckBox()
        Me.TBParametros = New System.Windows.Forms.TabPage()
        Me.GBParametros = New System.Windows.Forms.GroupBox()
        Me.EntidadeBaixo = New System.Windows.Forms.Button()
        Me.EntidadeCima = New System.Windows.Forms.Button()
        Me.ParametroBaixo = New System.Windows.Forms.Button()
        Me.ParametroCima = New System.Windows.Forms.Button()
        Me.LBModoVisualizacao = New System.Windows.Forms.Label()
        Me.CBModoVisualizacao = New System.Windows.Forms.ComboBox()
        Me.LBAplica = New System.Windows.Forms.Label()
        Me.CBAplica = New System.Windows.Forms.ComboBox()
        Me.ExcluirEntidade = New System.Windows.Forms.Button()
        Me.IncluirEntidade = New System.Windows.Forms.Button()
        Me.ExcluirParametro = New System.Windows.Forms.Button()
        Me.IncluirParametro = New System.Windows.Forms.Button()
        Me.LVEntidades = New WindowsControl.ListViewMWW()
        Me.CMParametros = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMParametrosIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMParametrosExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMParametrosSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMParametrosCima = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMParametrosBaixo = New System.Windows.Forms.ToolStripMenuItem()
        Me.LVParametros = New WindowsControl.ListViewMWW()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BarraFerramentas.SuspendLayout()
        Me.TBLDashboardParque.SuspendLayout()
        Me.TCDashboard.SuspendLayout()
        Me.TBMostrar.SuspendLayout()
        Me.GBMostrar.SuspendLayout()
        Me.TBLDashboardMateriais.SuspendLayout()
        Me.TBLDashboardTrabalhos.SuspendLayout()
        Me.TBParametros.SuspendLayout()
        Me.GBParametros.SuspendLayout()
        Me.CMParametros.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(982, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Limpar
        '
        Me.Limpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Limpar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(78, 28)
        Me.Limpar.Text = "Limpar Filtro"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Procurar
        '
        Me.Procurar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'TBLDashboardParque
        '
        Me.TBLDashboardParque.BackColor = System.Drawing.Color.Gainsboro
        Me.TBLDashboardParque.ColumnCount = 2
        Me.TBLDashboardParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardParque.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardParque.Controls.Add(Me.CBEstadoParque, 0, 1)
        Me.TBLDashboardParque.Controls.Add(Me.CBParqueTrabalhos, 0, 0)
        Me.TBLDashboardParque.Controls.Add(Me.CBParqueCustos, 1, 0)
        Me.TBLDashboardParque.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.TBLDashboardParque.Location = New System.Drawing.Point(16, 20)
        Me.TBLDashboardParque.Name = "TBLDashboardParque"
        Me.TBLDashboardParque.RowCount = 2
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBLDashboardParque.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TBLDashboardParque.Size = New System.Drawing.Size(914, 60)
        Me.TBLDashboardParque.TabIndex = 2
        '
        'CBEstadoParque
        '
        Me.CBEstadoParque.BackColor = System.Drawing.SystemColors.Window
        Me.TBLDashboardParque.SetColumnSpan(Me.CBEstadoParque, 2)
        Me.CBEstadoParque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBEstadoParque.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBEstadoParque.Location = New System.Drawing.Point(6, 33)
        Me.CBEstadoParque.Margin = New System.Windows.Forms.Padding(6, 3, 6, 6)
        Me.CBEstadoParque.Name = "CBEstadoParque"
        Me.CBEstadoParque.Padding = New System.Windows.Forms.Padding(2)
        Me.CBEstadoParque.Size = New System.Drawing.Size(902, 21)
        Me.CBEstadoParque.TabIndex = 2
        Me.CBEstadoParque.Text = "Estado Parque"
        Me.CBEstadoParque.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBEstadoParque.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBEstadoParque.UseVisualStyleBackColor = False
        '
        'CBParqueTrabalhos
        '
        Me.CBParqueTrabalhos.BackColor = System.Drawing.SystemColors.Window
        Me.CBParqueTrabalhos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBParqueTrabalhos.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBParqueTrabalhos.Location = New System.Drawing.Point(6, 6)
        Me.CBParqueTrabalhos.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
        Me.CBParqueTrabalhos.Name = "CBParqueTrabalhos"
        Me.CBParqueTrabalhos.Padding = New System.Windows.Forms.Padding(2)
        Me.CBParqueTrabalhos.Size = New System.Drawing.Size(448, 21)
        Me.CBParqueTrabalhos.TabIndex = 0
        Me.CBParqueTrabalhos.Text = "TOP 15 - Trabalhos Não Planeados - Últimos 12 Meses"
        Me.CBParqueTrabalhos.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBParqueTrabalhos.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBParqueTrabalhos.UseVisualStyleBackColor = False
        '
        'CBParqueCustos
        '
        Me.CBParqueCustos.BackColor = System.Drawing.SystemColors.Window
        Me.CBParqueCustos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBParqueCustos.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBParqueCustos.Location = New System.Drawing.Point(460, 6)
        Me.CBParqueCustos.Margin = New System.Windows.Forms.Padding(3, 6, 6, 3)
        Me.CBParqueCustos.Name = "CBParqueCustos"
        Me.CBParqueCustos.Padding = New System.Windows.Forms.Padding(2)
        Me.CBParqueCustos.Size = New System.Drawing.Size(448, 21)
        Me.CBParqueCustos.TabIndex = 1
        Me.CBParqueCustos.Text = "TOP 15 - Custos Manutenção - Últimos 12 Meses"
        Me.CBParqueCustos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CBParqueCustos.UseVisualStyleBackColor = False
        '
        'TCDashboard
        '
        Me.TCDashboard.Controls.Add(Me.TBMostrar)
        Me.TCDashboard.Controls.Add(Me.TBParametros)
        Me.TCDashboard.Location = New System.Drawing.Point(10, 40)
        Me.TCDashboard.Name = "TCDashboard"
        Me.TCDashboard.SelectedIndex = 0
        Me.TCDashboard.Size = New System.Drawing.Size(966, 244)
        Me.TCDashboard.TabIndex = 1
        '
        'TBMostrar
        '
        Me.TBMostrar.Controls.Add(Me.GBMostrar)
        Me.TBMostrar.Location = New System.Drawing.Point(4, 22)
        Me.TBMostrar.Name = "TBMostrar"
        Me.TBMostrar.Padding = New System.Windows.Forms.Padding(3)
        Me.TBMostrar.Size = New System.Drawing.Size(958, 218)
        Me.TBMostrar.TabIndex = 0
        Me.TBMostrar.Text = "Mostrar"
        Me.TBMostrar.UseVisualStyleBackColor = True
        '
        'GBMostrar
        '
        Me.GBMostrar.Controls.Add(Me.TBLDashboardMateriais)
        Me.GBMostrar.Controls.Add(Me.TBLDashboardTrabalhos)
        Me.GBMostrar.Controls.Add(Me.TBLDashboardParque)
        Me.GBMostrar.Location = New System.Drawing.Point(10, 10)
        Me.GBMostrar.Name = "GBMostrar"
        Me.GBMostrar.Size = New System.Drawing.Size(940, 196)
        Me.GBMostrar.TabIndex = 0
        Me.GBMostrar.TabStop = False
        '
        'TBLDashboardMateriais
        '
        Me.TBLDashboardMateriais.BackColor = System.Drawing.Color.Gainsboro
        Me.TBLDashboardMateriais.ColumnCount = 2
        Me.TBLDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardMateriais.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLDashboardMateriais.Controls.Add(Me.CBMateriais02, 0, 0)
        Me.TBLDashboardMateriais.Controls.Add(Me.CBMateriais01, 0, 0)
        Me.TBLDashboardMateriais.Location = New System.Drawing.Point(16, 148)
        Me.TBLDashboardMateriais.Name = "TBLDashboardMateriais"
        Me.TBLDashboardMateriais.RowCount = 1
        Me.TBLDashboardMateriais.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLDashboardMateriais.Size = New System.Drawing.Size(914, 30)
        Me.TBLDashboardMateriais.TabIndex = 4
        '
        'CBMateriais02
        '
        Me.CBMateriais02.BackColor = System.Drawing.SystemColors.Window
        Me.CBMateriais02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBMateriais02.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMateriais02.Location = New System.Drawing.Point(460, 6)
        Me.CBMateriais02.Margin = New System.Windows.Forms.Padding(3, 6, 6, 6)
        Me.CBMateriais02.Name = "CBMateriais02"
        Me.CBMateriais02.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.CBMateriais02.Size = New System.Drawing.Size(448, 18)
        Me.CBMateriais02.TabIndex = 1
        Me.CBMateriais02.Text = "Valores Stock por Classe"
        Me.CBMateriais02.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBMateriais02.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBMateriais02.UseVisualStyleBackColor = False
        '
        'CBMateriais01
        '
        Me.CBMateriais01.BackColor = System.Drawing.SystemColors.Window
        Me.CBMateriais01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBMateriais01.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBMateriais01.Location = New System.Drawing.Point(6, 6)
        Me.CBMateriais01.Margin = New System.Windows.Forms.Padding(6, 6, 3, 6)
        Me.CBMateriais01.Name = "CBMateriais01"
        Me.CBMateriais01.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.CBMateriais01.Size = New System.Drawing.Size(448, 18)
        Me.CBMateriais01.TabIndex = 0
        Me.CBMateriais01.Text = "TOP 15 - Valores Stock"
        Me.CBMateriais01.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBMateriais01.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBMateriais01.UseVisualStyleBackColor = False
        '
        'TBLDashboardTrabalhos
        '
        Me.TBLDashboardTrabalhos.BackColor = System.Drawing.Color.Gainsboro
        Me.TBLDashboardTrabalhos.ColumnCount = 3
        Me.TBLDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBLDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBLDashboardTrabalhos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TBLDashboardTrabalhos.Controls.Add(Me.CBTrabalhosRealizados02, 0, 1)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.CBTrabalhosProgramados, 0, 1)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.CBTrabalhosCurso, 0, 1)
        Me.TBLDashboardTrabalhos.Controls.Add(Me.CBTrabalhosRealizados01, 0, 0)
        Me.TBLDashboardTrabalhos.Location = New System.Drawing.Point(16, 84)
        Me.TBLDashboardTrabalhos.Name = "TBLDashboardTrabalhos"
        Me.TBLDashboardTrabalhos.RowCount = 2
        Me.TBLDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardTrabalhos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TBLDashboardTrabalhos.Size = New System.Drawing.Size(914, 60)
        Me.TBLDashboardTrabalhos.TabIndex = 3
        '
        'CBTrabalhosRealizados02
        '
        Me.CBTrabalhosRealizados02.BackColor = System.Drawing.SystemColors.Window
        Me.CBTrabalhosRealizados02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBTrabalhosRealizados02.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBTrabalhosRealizados02.Location = New System.Drawing.Point(6, 33)
        Me.CBTrabalhosRealizados02.Margin = New System.Windows.Forms.Padding(6, 3, 3, 6)
        Me.CBTrabalhosRealizados02.Name = "CBTrabalhosRealizados02"
        Me.CBTrabalhosRealizados02.Padding = New System.Windows.Forms.Padding(2)
        Me.CBTrabalhosRealizados02.Size = New System.Drawing.Size(295, 21)
        Me.CBTrabalhosRealizados02.TabIndex = 1
        Me.CBTrabalhosRealizados02.Text = "Trabalhos Realizados Últimos 12 Meses"
        Me.CBTrabalhosRealizados02.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBTrabalhosRealizados02.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBTrabalhosRealizados02.UseVisualStyleBackColor = False
        '
        'CBTrabalhosProgramados
        '
        Me.CBTrabalhosProgramados.BackColor = System.Drawing.SystemColors.Window
        Me.CBTrabalhosProgramados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBTrabalhosProgramados.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBTrabalhosProgramados.Location = New System.Drawing.Point(611, 33)
        Me.CBTrabalhosProgramados.Margin = New System.Windows.Forms.Padding(3, 3, 6, 6)
        Me.CBTrabalhosProgramados.Name = "CBTrabalhosProgramados"
        Me.CBTrabalhosProgramados.Padding = New System.Windows.Forms.Padding(2)
        Me.CBTrabalhosProgramados.Size = New System.Drawing.Size(297, 21)
        Me.CBTrabalhosProgramados.TabIndex = 3
        Me.CBTrabalhosProgramados.Text = "Trabalhos Programados"
        Me.CBTrabalhosProgramados.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBTrabalhosProgramados.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBTrabalhosProgramados.UseVisualStyleBackColor = False
        '
        'CBTrabalhosCurso
        '
        Me.CBTrabalhosCurso.BackColor = System.Drawing.SystemColors.Window
        Me.CBTrabalhosCurso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBTrabalhosCurso.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBTrabalhosCurso.Location = New System.Drawing.Point(307, 33)
        Me.CBTrabalhosCurso.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.CBTrabalhosCurso.Name = "CBTrabalhosCurso"
        Me.CBTrabalhosCurso.Padding = New System.Windows.Forms.Padding(2)
        Me.CBTrabalhosCurso.Size = New System.Drawing.Size(298, 21)
        Me.CBTrabalhosCurso.TabIndex = 2
        Me.CBTrabalhosCurso.Text = "Trabalhos Em Curso"
        Me.CBTrabalhosCurso.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBTrabalhosCurso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBTrabalhosCurso.UseVisualStyleBackColor = False
        '
        'CBTrabalhosRealizados01
        '
        Me.CBTrabalhosRealizados01.BackColor = System.Drawing.SystemColors.Window
        Me.TBLDashboardTrabalhos.SetColumnSpan(Me.CBTrabalhosRealizados01, 3)
        Me.CBTrabalhosRealizados01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBTrabalhosRealizados01.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBTrabalhosRealizados01.Location = New System.Drawing.Point(6, 6)
        Me.CBTrabalhosRealizados01.Margin = New System.Windows.Forms.Padding(6, 6, 6, 3)
        Me.CBTrabalhosRealizados01.Name = "CBTrabalhosRealizados01"
        Me.CBTrabalhosRealizados01.Padding = New System.Windows.Forms.Padding(2)
        Me.CBTrabalhosRealizados01.Size = New System.Drawing.Size(902, 21)
        Me.CBTrabalhosRealizados01.TabIndex = 0
        Me.CBTrabalhosRealizados01.Text = "Trabalhos Realizados Últimos 12 Meses"
        Me.CBTrabalhosRealizados01.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CBTrabalhosRealizados01.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CBTrabalhosRealizados01.UseVisualStyleBackColor = False
        '
        'TBParametros
        '
        Me.TBParametros.Controls.Add(Me.GBParametros)
        Me.TBParametros.Location = New System.Drawing.Point(4, 22)
        Me.TBParametros.Name = "TBParametros"
        Me.TBParametros.Padding = New System.Windows.Forms.Padding(3)
        Me.TBParametros.Size = New System.Drawing.Size(958, 218)
        Me.TBParametros.TabIndex = 1
        Me.TBParametros.Text = "Parâmetros Automáticos"
        Me.TBParametros.UseVisualStyleBackColor = True
        '
        'GBParametros
        '
        Me.GBParametros.Controls.Add(Me.EntidadeBaixo)
        Me.GBParametros.Controls.Add(Me.EntidadeCima)
        Me.GBParametros.Controls.Add(Me.ParametroBaixo)
        Me.GBParametros.Controls.Add(Me.ParametroCima)
        Me.GBParametros.Controls.Add(Me.LBModoVisualizacao)
        Me.GBParametros.Controls.Add(Me.CBModoVisualizacao)
        Me.GBParametros.Controls.Add(Me.LBAplica)
        Me.GBParametros.Controls.Add(Me.CBAplica)
        Me.GBParametros.Controls.Add(Me.ExcluirEntidade)
        Me.GBParametros.Controls.Add(Me.IncluirEntidade)
        Me.GBParametros.Controls.Add(Me.ExcluirParametro)
        Me.GBParametros.Controls.Add(Me.IncluirParametro)
        Me.GBParametros.Controls.Add(Me.LVEntidades)
        Me.GBParametros.Controls.Add(Me.LVParametros)
        Me.GBParametros.Location = New System.Drawing.Point(10, 10)
        Me.GBParametros.Name = "GBParametros"
        Me.GBParametros.Size = New System.Drawing.Size(940, 196)
        Me.GBParametros.TabIndex = 0
        Me.GBParametros.TabStop = False
        '
        'EntidadeBaixo
        '
        Me.EntidadeBaixo.Image = CType(resources.GetObject("EntidadeBaixo.Image"), System.Drawing.Image)
        Me.EntidadeBaixo.Location = New System.Drawing.Point(907, 159)
        Me.EntidadeBaixo.Name = "EntidadeBaixo"
        Me.EntidadeBaixo.Size = New System.Drawing.Size(27, 23)
        Me.EntidadeBaixo.TabIndex = 13
        Me.EntidadeBaixo.UseVisualStyleBackColor = True
        '
        'EntidadeCima
        '
        Me.EntidadeCima.Image = CType(resources.GetObject("EntidadeCima.Image"), System.Drawing.Image)
        Me.EntidadeCima.Location = New System.Drawing.Point(874, 159)
        Me.EntidadeCima.Name = "EntidadeCima"
        Me.EntidadeCima.Size = New System.Drawing.Size(27, 23)
        Me.EntidadeCima.TabIndex = 12
        Me.EntidadeCima.UseVisualStyleBackColor = True
        '
        'ParametroBaixo
        '
        Me.ParametroBaixo.Image = CType(resources.GetObject("ParametroBaixo.Image"), System.Drawing.Image)
        Me.ParametroBaixo.Location = New System.Drawing.Point(439, 159)
        Me.ParametroBaixo.Name = "ParametroBaixo"
        Me.ParametroBaixo.Size = New System.Drawing.Size(27, 23)
        Me.ParametroBaixo.TabIndex = 6
        Me.ParametroBaixo.UseVisualStyleBackColor = True
        '
        'ParametroCima
        '
        Me.ParametroCima.Image = CType(resources.GetObject("ParametroCima.Image"), System.Drawing.Image)
        Me.ParametroCima.Location = New System.Drawing.Point(406, 159)
        Me.ParametroCima.Name = "ParametroCima"
        Me.ParametroCima.Size = New System.Drawing.Size(27, 23)
        Me.ParametroCima.TabIndex = 5
        Me.ParametroCima.UseVisualStyleBackColor = True
        '
        'LBModoVisualizacao
        '
        Me.LBModoVisualizacao.AutoSize = True
        Me.LBModoVisualizacao.Location = New System.Drawing.Point(13, 144)
        Me.LBModoVisualizacao.Name = "LBModoVisualizacao"
        Me.LBModoVisualizacao.Size = New System.Drawing.Size(99, 13)
        Me.LBModoVisualizacao.TabIndex = 1
        Me.LBModoVisualizacao.Text = "Modo Visualização:"
        '
        'CBModoVisualizacao
        '
        Me.CBModoVisualizacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBModoVisualizacao.FormattingEnabled = True
        Me.CBModoVisualizacao.Location = New System.Drawing.Point(16, 160)
        Me.CBModoVisualizacao.Name = "CBModoVisualizacao"
        Me.CBModoVisualizacao.Size = New System.Drawing.Size(140, 21)
        Me.CBModoVisualizacao.TabIndex = 2
        '
        'LBAplica
        '
        Me.LBAplica.AutoSize = True
        Me.LBAplica.Location = New System.Drawing.Point(481, 144)
        Me.LBAplica.Name = "LBAplica"
        Me.LBAplica.Size = New System.Drawing.Size(53, 13)
        Me.LBAplica.TabIndex = 8
        Me.LBAplica.Text = "Aplica-se:"
        '
        'CBAplica
        '
        Me.CBAplica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBAplica.FormattingEnabled = True
        Me.CBAplica.Location = New System.Drawing.Point(484, 160)
        Me.CBAplica.Name = "CBAplica"
        Me.CBAplica.Size = New System.Drawing.Size(140, 21)
        Me.CBAplica.TabIndex = 9
        '
        'ExcluirEntidade
        '
        Me.ExcluirEntidade.Image = CType(resources.GetObject("ExcluirEntidade.Image"), System.Drawing.Image)
        Me.ExcluirEntidade.Location = New System.Drawing.Point(841, 159)
        Me.ExcluirEntidade.Name = "ExcluirEntidade"
        Me.ExcluirEntidade.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirEntidade.TabIndex = 11
        Me.ExcluirEntidade.UseVisualStyleBackColor = True
        '
        'IncluirEntidade
        '
        Me.IncluirEntidade.Image = CType(resources.GetObject("IncluirEntidade.Image"), System.Drawing.Image)
        Me.IncluirEntidade.Location = New System.Drawing.Point(808, 159)
        Me.IncluirEntidade.Name = "IncluirEntidade"
        Me.IncluirEntidade.Size = New System.Drawing.Size(27, 23)
        Me.IncluirEntidade.TabIndex = 10
        Me.IncluirEntidade.UseVisualStyleBackColor = True
        '
        'ExcluirParametro
        '
        Me.ExcluirParametro.Image = CType(resources.GetObject("ExcluirParametro.Image"), System.Drawing.Image)
        Me.ExcluirParametro.Location = New System.Drawing.Point(373, 159)
        Me.ExcluirParametro.Name = "ExcluirParametro"
        Me.ExcluirParametro.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirParametro.TabIndex = 4
        Me.ExcluirParametro.UseVisualStyleBackColor = True
        '
        'IncluirParametro
        '
        Me.IncluirParametro.Image = CType(resources.GetObject("IncluirParametro.Image"), System.Drawing.Image)
        Me.IncluirParametro.Location = New System.Drawing.Point(340, 159)
        Me.IncluirParametro.Name = "IncluirParametro"
        Me.IncluirParametro.Size = New System.Drawing.Size(27, 23)
        Me.IncluirParametro.TabIndex = 3
        Me.IncluirParametro.UseVisualStyleBackColor = True
        '
        'LVEntidades
        '
        Me.LVEntidades.ContextMenuStrip = Me.CMParametros
        Me.LVEntidades.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVEntidades.FullRowSelect = True
        Me.LVEntidades.HideSelection = False
        Me.LVEntidades.Location = New System.Drawing.Point(484, 20)
        Me.LVEntidades.MultiSelect = False
        Me.LVEntidades.Name = "LVEntidades"
        Me.LVEntidades.Size = New System.Drawing.Size(450, 120)
        Me.LVEntidades.TabIndex = 7
        Me.LVEntidades.UseCompatibleStateImageBehavior = False
        Me.LVEntidades.View = System.Windows.Forms.View.Details
        '
        'CMParametros
        '
        Me.CMParametros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMParametrosIncluir, Me.CMParametrosExcluir, Me.CMParametrosSep1, Me.CMParametrosCima, Me.CMParametrosBaixo})
        Me.CMParametros.Name = "ContextMenuStrip1"
        Me.CMParametros.Size = New System.Drawing.Size(134, 98)
        '
        'CMParametrosIncluir
        '
        Me.CMParametrosIncluir.Image = CType(resources.GetObject("CMParametrosIncluir.Image"), System.Drawing.Image)
        Me.CMParametrosIncluir.Name = "CMParametrosIncluir"
        Me.CMParametrosIncluir.Size = New System.Drawing.Size(133, 22)
        Me.CMParametrosIncluir.Text = "Novo"
        '
        'CMParametrosExcluir
        '
        Me.CMParametrosExcluir.Image = CType(resources.GetObject("CMParametrosExcluir.Image"), System.Drawing.Image)
        Me.CMParametrosExcluir.Name = "CMParametrosExcluir"
        Me.CMParametrosExcluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMParametrosExcluir.Size = New System.Drawing.Size(133, 22)
        Me.CMParametrosExcluir.Text = "Excluir"
        '
        'CMParametrosSep1
        '
        Me.CMParametrosSep1.Name = "CMParametrosSep1"
        Me.CMParametrosSep1.Size = New System.Drawing.Size(130, 6)
        '
        'CMParametrosCima
        '
        Me.CMParametrosCima.Image = CType(resources.GetObject("CMParametrosCima.Image"), System.Drawing.Image)
        Me.CMParametrosCima.Name = "CMParametrosCima"
        Me.CMParametrosCima.Size = New System.Drawing.Size(133, 22)
        Me.CMParametrosCima.Text = "Para Cima"
        '
        'CMParametrosBaixo
        '
        Me.CMParametrosBaixo.Image = CType(resources.GetObject("CMParametrosBaixo.Image"), System.Drawing.Image)
        Me.CMParametrosBaixo.Name = "CMParametrosBaixo"
        Me.CMParametrosBaixo.Size = New System.Drawing.Size(133, 22)
        Me.CMParametrosBaixo.Text = "Para Baixo"
        '
        'LVParametros
        '
        Me.LVParametros.ContextMenuStrip = Me.CMParametros
        Me.LVParametros.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVParametros.FullRowSelect = True
        Me.LVParametros.HideSelection = False
        Me.LVParametros.Location = New System.Drawing.Point(16, 20)
        Me.LVParametros.MultiSelect = False
        Me.LVParametros.Name = "LVParametros"
        Me.LVParametros.Size = New System.Drawing.Size(450, 120)
        Me.LVParametros.TabIndex = 0
        Me.LVParametros.UseCompatibleStateImageBehavior = False
        Me.LVParametros.View = System.Windows.Forms.View.Details
        '
        'ConjuntoDashboard
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(982, 295)
        Me.Controls.Add(Me.TCDashboard)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoDashboard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Dashboard"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.TBLDashboardParque.ResumeLayout(False)
        Me.TCDashboard.ResumeLayout(False)
        Me.TBMostrar.ResumeLayout(False)
        Me.GBMostrar.ResumeLayout(False)
        Me.TBLDashboardMateriais.ResumeLayout(False)
        Me.TBLDashboardTrabalhos.ResumeLayout(False)
        Me.TBParametros.ResumeLayout(False)
        Me.GBParametros.ResumeLayout(False)
        Me.GBParametros.PerformLayout()
        Me.CMParametros.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TBLDashboardParque As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBParqueTrabalhos As System.Windows.Forms.CheckBox
    Friend WithEvents CBEstadoParque As System.Windows.Forms.CheckBox
    Friend WithEvents CBParqueCustos As System.Windows.Forms.CheckBox
    Friend WithEvents TCDashboard As System.Windows.Forms.TabControl
    Friend WithEvents TBMostrar As System.Windows.Forms.TabPage
    Friend WithEvents TBParametros As System.Windows.Forms.TabPage
    Friend WithEvents GBMostrar As System.Windows.Forms.GroupBox
    Friend WithEvents TBLDashboardMateriais As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBMateriais02 As System.Windows.Forms.CheckBox
    Friend WithEvents CBMateriais01 As System.Windows.Forms.CheckBox
    Friend WithEvents TBLDashboardTrabalhos As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBTrabalhosRealizados02 As System.Windows.Forms.CheckBox
    Friend WithEvents CBTrabalhosProgramados As System.Windows.Forms.CheckBox
    Friend WithEvents CBTrabalhosCurso As System.Windows.Forms.CheckBox
    Friend WithEvents CBTrabalhosRealizados01 As System.Windows.Forms.CheckBox
    Friend WithEvents GBParametros As System.Windows.Forms.GroupBox
    Friend WithEvents LVEntidades As WindowsControl.ListViewMWW
    Friend WithEvents LVParametros As WindowsControl.ListViewMWW
    Friend WithEvents ExcluirEntidade As System.Windows.Forms.Button
    Friend WithEvents IncluirEntidade As System.Windows.Forms.Button
    Friend WithEvents ExcluirParametro As System.Windows.Forms.Button
    Friend WithEvents IncluirParametro As System.Windows.Forms.Button
    Friend WithEvents LBAplica As System.Windows.Forms.Label
    Friend WithEvents CBAplica As System.Windows.Forms.ComboBox
    Friend WithEvents LBModoVisualizacao As System.Windows.Forms.Label
    Friend WithEvents CBModoVisualizacao As System.Windows.Forms.ComboBox
    Friend WithEvents ParametroBaixo As System.Windows.Forms.Button
    Friend WithEvents ParametroCima As System.Windows.Forms.Button
    Friend WithEvents EntidadeBaixo As System.Windows.Forms.Button
    Friend WithEvents EntidadeCima As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMParametros As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMParametrosIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMParametrosExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMParametrosSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMParametrosCima As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMParametrosBaixo As System.Windows.Forms.ToolStripMenuItem
End Class
