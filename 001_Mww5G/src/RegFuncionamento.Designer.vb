<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegFuncionamento
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFuncionamento))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Incluir = New System.Windows.Forms.ToolStripButton
        Me.Abrir = New System.Windows.Forms.ToolStripButton
        Me.Excluir = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Imprimir = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.Registos = New System.Windows.Forms.ToolStripSplitButton
        Me.Reg10 = New System.Windows.Forms.ToolStripMenuItem
        Me.RegMes = New System.Windows.Forms.ToolStripMenuItem
        Me.RegAno = New System.Windows.Forms.ToolStripMenuItem
        Me.RegTodos = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton
        Me.Registo = New System.Windows.Forms.ToolStripLabel
        Me.MoveNext = New System.Windows.Forms.ToolStripButton
        Me.MoveLast = New System.Windows.Forms.ToolStripButton
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator
        Me.Conjunto = New System.Windows.Forms.ToolStripButton
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator
        Me.BarraEstado = New System.Windows.Forms.StatusStrip
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.LVRegFuncionamento = New WindowsControl.ListViewMWW
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.RegistosMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Reg10MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegMesMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegAnoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegTodosMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GBIndicadores = New System.Windows.Forms.GroupBox
        Me.FMDUnd = New System.Windows.Forms.Label
        Me.FMD = New System.Windows.Forms.Label
        Me.LBFMD = New System.Windows.Forms.Label
        Me.UltRegistoUnd = New System.Windows.Forms.Label
        Me.UltRegisto = New System.Windows.Forms.Label
        Me.LBUltRegisto = New System.Windows.Forms.Label
        Me.DataUltRegisto = New System.Windows.Forms.Label
        Me.LBDataUltRegisto = New System.Windows.Forms.Label
        Me.GBProjeccoes = New System.Windows.Forms.GroupBox
        Me.InputData = New WindowsControl.DateControl
        Me.Und2 = New System.Windows.Forms.Label
        Me.Und1 = New System.Windows.Forms.Label
        Me.OutputData = New System.Windows.Forms.Label
        Me.LBInputKm = New System.Windows.Forms.Label
        Me.InputKm = New System.Windows.Forms.TextBox
        Me.Data = New System.Windows.Forms.Button
        Me.OutputKm = New System.Windows.Forms.Label
        Me.LBInputData = New System.Windows.Forms.Label
        Me.Tera = New System.Windows.Forms.Button
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.LBObjContador = New System.Windows.Forms.Label
        Me.ObjContador = New System.Windows.Forms.Label
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.GBIndicadores.SuspendLayout()
        Me.GBProjeccoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Registos, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.Conjunto, Me.Sep5, Me.LimparFiltro, Me.Sep7})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(870, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Incluir
        '
        Me.Incluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(28, 28)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(28, 28)
        Me.Abrir.Text = "Abrir"
        '
        'Excluir
        '
        Me.Excluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(28, 28)
        Me.Excluir.Text = "Excluir"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Imprimir
        '
        Me.Imprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Imprimir.Image = CType(resources.GetObject("Imprimir.Image"), System.Drawing.Image)
        Me.Imprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(28, 28)
        Me.Imprimir.Text = "Imprimir"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'Registos
        '
        Me.Registos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Registos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reg10, Me.RegMes, Me.RegAno, Me.RegTodos})
        Me.Registos.Image = CType(resources.GetObject("Registos.Image"), System.Drawing.Image)
        Me.Registos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Registos.Name = "Registos"
        Me.Registos.Size = New System.Drawing.Size(67, 28)
        Me.Registos.Text = "Registos"
        '
        'Reg10
        '
        Me.Reg10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Reg10.Name = "Reg10"
        Me.Reg10.Size = New System.Drawing.Size(145, 22)
        Me.Reg10.Text = "Últimos 10"
        '
        'RegMes
        '
        Me.RegMes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegMes.Name = "RegMes"
        Me.RegMes.Size = New System.Drawing.Size(145, 22)
        Me.RegMes.Text = "Mês Corrente"
        '
        'RegAno
        '
        Me.RegAno.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegAno.Name = "RegAno"
        Me.RegAno.Size = New System.Drawing.Size(145, 22)
        Me.RegAno.Text = "Ano Corrente"
        '
        'RegTodos
        '
        Me.RegTodos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegTodos.Name = "RegTodos"
        Me.RegTodos.Size = New System.Drawing.Size(145, 22)
        Me.RegTodos.Text = "Todos"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'MoveFirst
        '
        Me.MoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(28, 28)
        Me.MoveFirst.Text = "Primeiro Registo"
        '
        'MovePrevious
        '
        Me.MovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(28, 28)
        Me.MovePrevious.Text = "Registo Anterior"
        '
        'Registo
        '
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(0, 28)
        '
        'MoveNext
        '
        Me.MoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(28, 28)
        Me.MoveNext.Text = "Registo Seguinte"
        '
        'MoveLast
        '
        Me.MoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(28, 28)
        Me.MoveLast.Text = "Último Registo"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'Conjunto
        '
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep7
        '
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(6, 31)
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 448)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(870, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 1
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVRegFuncionamento
        '
        Me.LVRegFuncionamento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVRegFuncionamento.ContextMenuStrip = Me.CMListagem
        Me.LVRegFuncionamento.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVRegFuncionamento.FullRowSelect = True
        Me.LVRegFuncionamento.HideSelection = False
        Me.LVRegFuncionamento.Location = New System.Drawing.Point(12, 118)
        Me.LVRegFuncionamento.MultiSelect = False
        Me.LVRegFuncionamento.Name = "LVRegFuncionamento"
        Me.LVRegFuncionamento.ShowItemToolTips = True
        Me.LVRegFuncionamento.Size = New System.Drawing.Size(535, 313)
        Me.LVRegFuncionamento.TabIndex = 6
        Me.LVRegFuncionamento.UseCompatibleStateImageBehavior = False
        Me.LVRegFuncionamento.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.RegistosMenuItem, Me.Sep3MenuItem, Me.ConjuntoMenuItem, Me.Sep4MenuItem, Me.LimparFiltroMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(162, 182)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'RegistosMenuItem
        '
        Me.RegistosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reg10MenuItem, Me.RegMesMenuItem, Me.RegAnoMenuItem, Me.RegTodosMenuItem})
        Me.RegistosMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.RegistosMenuItem.Image = CType(resources.GetObject("RegistosMenuItem.Image"), System.Drawing.Image)
        Me.RegistosMenuItem.Name = "RegistosMenuItem"
        Me.RegistosMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RegistosMenuItem.Text = "Registos"
        '
        'Reg10MenuItem
        '
        Me.Reg10MenuItem.Name = "Reg10MenuItem"
        Me.Reg10MenuItem.Size = New System.Drawing.Size(139, 22)
        Me.Reg10MenuItem.Text = "Últimos 10"
        '
        'RegMesMenuItem
        '
        Me.RegMesMenuItem.Name = "RegMesMenuItem"
        Me.RegMesMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.RegMesMenuItem.Text = "Mês Corrente"
        '
        'RegAnoMenuItem
        '
        Me.RegAnoMenuItem.Name = "RegAnoMenuItem"
        Me.RegAnoMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.RegAnoMenuItem.Text = "Ano Corrente"
        '
        'RegTodosMenuItem
        '
        Me.RegTodosMenuItem.Name = "RegTodosMenuItem"
        Me.RegTodosMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.RegTodosMenuItem.Text = "Todos"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), System.Drawing.Image)
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
        '
        'GBIndicadores
        '
        Me.GBIndicadores.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBIndicadores.Controls.Add(Me.FMDUnd)
        Me.GBIndicadores.Controls.Add(Me.FMD)
        Me.GBIndicadores.Controls.Add(Me.LBFMD)
        Me.GBIndicadores.Controls.Add(Me.UltRegistoUnd)
        Me.GBIndicadores.Controls.Add(Me.UltRegisto)
        Me.GBIndicadores.Controls.Add(Me.LBUltRegisto)
        Me.GBIndicadores.Controls.Add(Me.DataUltRegisto)
        Me.GBIndicadores.Controls.Add(Me.LBDataUltRegisto)
        Me.GBIndicadores.Location = New System.Drawing.Point(564, 114)
        Me.GBIndicadores.Name = "GBIndicadores"
        Me.GBIndicadores.Size = New System.Drawing.Size(294, 128)
        Me.GBIndicadores.TabIndex = 7
        Me.GBIndicadores.TabStop = False
        '
        'FMDUnd
        '
        Me.FMDUnd.Location = New System.Drawing.Point(236, 95)
        Me.FMDUnd.Name = "FMDUnd"
        Me.FMDUnd.Size = New System.Drawing.Size(50, 20)
        Me.FMDUnd.TabIndex = 7
        Me.FMDUnd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FMD
        '
        Me.FMD.BackColor = System.Drawing.Color.White
        Me.FMD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FMD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FMD.Location = New System.Drawing.Point(140, 95)
        Me.FMD.Name = "FMD"
        Me.FMD.Size = New System.Drawing.Size(90, 20)
        Me.FMD.TabIndex = 6
        Me.FMD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBFMD
        '
        Me.LBFMD.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFMD.Location = New System.Drawing.Point(14, 95)
        Me.LBFMD.Name = "LBFMD"
        Me.LBFMD.Size = New System.Drawing.Size(120, 20)
        Me.LBFMD.TabIndex = 5
        Me.LBFMD.Text = "FMD-R:"
        Me.LBFMD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltRegistoUnd
        '
        Me.UltRegistoUnd.Location = New System.Drawing.Point(236, 60)
        Me.UltRegistoUnd.Name = "UltRegistoUnd"
        Me.UltRegistoUnd.Size = New System.Drawing.Size(50, 20)
        Me.UltRegistoUnd.TabIndex = 4
        Me.UltRegistoUnd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UltRegisto
        '
        Me.UltRegisto.BackColor = System.Drawing.Color.White
        Me.UltRegisto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltRegisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltRegisto.Location = New System.Drawing.Point(140, 60)
        Me.UltRegisto.Name = "UltRegisto"
        Me.UltRegisto.Size = New System.Drawing.Size(90, 20)
        Me.UltRegisto.TabIndex = 3
        Me.UltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBUltRegisto
        '
        Me.LBUltRegisto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUltRegisto.Location = New System.Drawing.Point(14, 60)
        Me.LBUltRegisto.Name = "LBUltRegisto"
        Me.LBUltRegisto.Size = New System.Drawing.Size(120, 20)
        Me.LBUltRegisto.TabIndex = 2
        Me.LBUltRegisto.Text = "Último Registo:"
        Me.LBUltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataUltRegisto
        '
        Me.DataUltRegisto.BackColor = System.Drawing.Color.White
        Me.DataUltRegisto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataUltRegisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataUltRegisto.Location = New System.Drawing.Point(140, 25)
        Me.DataUltRegisto.Name = "DataUltRegisto"
        Me.DataUltRegisto.Size = New System.Drawing.Size(90, 20)
        Me.DataUltRegisto.TabIndex = 1
        Me.DataUltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataUltRegisto
        '
        Me.LBDataUltRegisto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataUltRegisto.Location = New System.Drawing.Point(14, 25)
        Me.LBDataUltRegisto.Name = "LBDataUltRegisto"
        Me.LBDataUltRegisto.Size = New System.Drawing.Size(120, 20)
        Me.LBDataUltRegisto.TabIndex = 0
        Me.LBDataUltRegisto.Text = "Data Ult. Reg.:"
        Me.LBDataUltRegisto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GBProjeccoes
        '
        Me.GBProjeccoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBProjeccoes.Controls.Add(Me.InputData)
        Me.GBProjeccoes.Controls.Add(Me.Und2)
        Me.GBProjeccoes.Controls.Add(Me.Und1)
        Me.GBProjeccoes.Controls.Add(Me.OutputData)
        Me.GBProjeccoes.Controls.Add(Me.LBInputKm)
        Me.GBProjeccoes.Controls.Add(Me.InputKm)
        Me.GBProjeccoes.Controls.Add(Me.Data)
        Me.GBProjeccoes.Controls.Add(Me.OutputKm)
        Me.GBProjeccoes.Controls.Add(Me.LBInputData)
        Me.GBProjeccoes.Controls.Add(Me.Tera)
        Me.GBProjeccoes.Location = New System.Drawing.Point(564, 258)
        Me.GBProjeccoes.Name = "GBProjeccoes"
        Me.GBProjeccoes.Size = New System.Drawing.Size(294, 173)
        Me.GBProjeccoes.TabIndex = 8
        Me.GBProjeccoes.TabStop = False
        Me.GBProjeccoes.Text = "Projecções"
        '
        'InputData
        '
        Me.InputData.DateValue = ""
        Me.InputData.Location = New System.Drawing.Point(140, 25)
        Me.InputData.Name = "InputData"
        Me.InputData.ReadOnlyDate = False
        Me.InputData.Size = New System.Drawing.Size(90, 20)
        Me.InputData.TabIndex = 1
        '
        'Und2
        '
        Me.Und2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Und2.Location = New System.Drawing.Point(236, 95)
        Me.Und2.Name = "Und2"
        Me.Und2.Size = New System.Drawing.Size(50, 20)
        Me.Und2.TabIndex = 7
        Me.Und2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Und1
        '
        Me.Und1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Und1.Location = New System.Drawing.Point(236, 60)
        Me.Und1.Name = "Und1"
        Me.Und1.Size = New System.Drawing.Size(50, 20)
        Me.Und1.TabIndex = 4
        Me.Und1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OutputData
        '
        Me.OutputData.BackColor = System.Drawing.Color.White
        Me.OutputData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputData.Location = New System.Drawing.Point(140, 130)
        Me.OutputData.Name = "OutputData"
        Me.OutputData.Size = New System.Drawing.Size(90, 20)
        Me.OutputData.TabIndex = 9
        Me.OutputData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBInputKm
        '
        Me.LBInputKm.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBInputKm.Location = New System.Drawing.Point(29, 94)
        Me.LBInputKm.Name = "LBInputKm"
        Me.LBInputKm.Size = New System.Drawing.Size(105, 20)
        Me.LBInputKm.TabIndex = 5
        Me.LBInputKm.Text = "Chegará aos:"
        Me.LBInputKm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'InputKm
        '
        Me.InputKm.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputKm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.InputKm.Location = New System.Drawing.Point(140, 95)
        Me.InputKm.MaxLength = 12
        Me.InputKm.Name = "InputKm"
        Me.InputKm.Size = New System.Drawing.Size(90, 23)
        Me.InputKm.TabIndex = 6
        Me.InputKm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Data
        '
        Me.Data.BackColor = System.Drawing.SystemColors.Control
        Me.Data.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Data.Location = New System.Drawing.Point(45, 129)
        Me.Data.Name = "Data"
        Me.Data.Size = New System.Drawing.Size(89, 23)
        Me.Data.TabIndex = 8
        Me.Data.Text = "Na Data >>"
        Me.Data.UseVisualStyleBackColor = False
        '
        'OutputKm
        '
        Me.OutputKm.BackColor = System.Drawing.Color.White
        Me.OutputKm.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputKm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OutputKm.Location = New System.Drawing.Point(140, 60)
        Me.OutputKm.Name = "OutputKm"
        Me.OutputKm.Size = New System.Drawing.Size(90, 20)
        Me.OutputKm.TabIndex = 3
        Me.OutputKm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBInputData
        '
        Me.LBInputData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBInputData.Location = New System.Drawing.Point(29, 24)
        Me.LBInputData.Name = "LBInputData"
        Me.LBInputData.Size = New System.Drawing.Size(105, 20)
        Me.LBInputData.TabIndex = 0
        Me.LBInputData.Text = "Na Data:"
        Me.LBInputData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Tera
        '
        Me.Tera.BackColor = System.Drawing.SystemColors.Control
        Me.Tera.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Tera.Location = New System.Drawing.Point(45, 59)
        Me.Tera.Name = "Tera"
        Me.Tera.Size = New System.Drawing.Size(89, 23)
        Me.Tera.TabIndex = 2
        Me.Tera.Text = "Terá >>"
        Me.Tera.UseVisualStyleBackColor = False
        '
        'Objecto
        '
        Me.Objecto.BackColor = System.Drawing.SystemColors.Control
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 38)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(80, 23)
        Me.Objecto.TabIndex = 2
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = False
        '
        'CodObjecto
        '
        Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(98, 40)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(760, 20)
        Me.CodObjecto.TabIndex = 3
        '
        'LBObjContador
        '
        Me.LBObjContador.AutoSize = True
        Me.LBObjContador.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObjContador.Location = New System.Drawing.Point(12, 64)
        Me.LBObjContador.Name = "LBObjContador"
        Me.LBObjContador.Size = New System.Drawing.Size(105, 15)
        Me.LBObjContador.TabIndex = 4
        Me.LBObjContador.Text = "Objecto Contador:"
        '
        'ObjContador
        '
        Me.ObjContador.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjContador.BackColor = System.Drawing.Color.White
        Me.ObjContador.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjContador.Location = New System.Drawing.Point(12, 82)
        Me.ObjContador.Name = "ObjContador"
        Me.ObjContador.Size = New System.Drawing.Size(846, 20)
        Me.ObjContador.TabIndex = 5
        Me.ObjContador.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RegFuncionamento
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(870, 470)
        Me.Controls.Add(Me.ObjContador)
        Me.Controls.Add(Me.LBObjContador)
        Me.Controls.Add(Me.GBProjeccoes)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.GBIndicadores)
        Me.Controls.Add(Me.LVRegFuncionamento)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(680, 508)
        Me.Name = "RegFuncionamento"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registo Funcionamento"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.GBIndicadores.ResumeLayout(False)
        Me.GBProjeccoes.ResumeLayout(False)
        Me.GBProjeccoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LVRegFuncionamento As WindowsControl.ListViewMWW
    Friend WithEvents GBIndicadores As System.Windows.Forms.GroupBox
    Friend WithEvents LBDataUltRegisto As System.Windows.Forms.Label
    Friend WithEvents DataUltRegisto As System.Windows.Forms.Label
    Friend WithEvents UltRegistoUnd As System.Windows.Forms.Label
    Friend WithEvents UltRegisto As System.Windows.Forms.Label
    Friend WithEvents LBUltRegisto As System.Windows.Forms.Label
    Friend WithEvents FMDUnd As System.Windows.Forms.Label
    Friend WithEvents FMD As System.Windows.Forms.Label
    Friend WithEvents LBFMD As System.Windows.Forms.Label
    Friend WithEvents GBProjeccoes As System.Windows.Forms.GroupBox
    Friend WithEvents OutputData As System.Windows.Forms.Label
    Friend WithEvents LBInputKm As System.Windows.Forms.Label
    Friend WithEvents InputKm As System.Windows.Forms.TextBox
    Friend WithEvents Data As System.Windows.Forms.Button
    Friend WithEvents OutputKm As System.Windows.Forms.Label
    Friend WithEvents LBInputData As System.Windows.Forms.Label
    Friend WithEvents Tera As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegistosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Und1 As System.Windows.Forms.Label
    Friend WithEvents Und2 As System.Windows.Forms.Label
    Friend WithEvents Registos As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Reg10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Reg10MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAnoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents InputData As WindowsControl.DateControl
    Friend WithEvents RegTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBObjContador As System.Windows.Forms.Label
    Friend WithEvents ObjContador As System.Windows.Forms.Label
End Class
