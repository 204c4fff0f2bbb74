<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOutros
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegOutros))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Registos = New System.Windows.Forms.ToolStripSplitButton()
        Me.Reg10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMes = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAno = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.Registo = New System.Windows.Forms.ToolStripLabel()
        Me.MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProcurarPor = New System.Windows.Forms.ToolStripTextBox()
        Me.LBEm = New System.Windows.Forms.ToolStripLabel()
        Me.ProcurarEm = New System.Windows.Forms.ToolStripComboBox()
        Me.Executar = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1ContextMenu = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2ContextMenu = New System.Windows.Forms.ToolStripSeparator()
        Me.RegistosContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Reg10ContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMesContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAnoContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodosContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3ContextMenu = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4ContextMenu = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroContextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.LVOutros = New WindowsControl.ListViewMWW()
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Registos, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.ProcurarPor, Me.LBEm, Me.ProcurarEm, Me.Executar, Me.Sep5, Me.Conjunto, Me.Sep6, Me.LimparFiltro, Me.Sep7})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(890, 31)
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
        'ProcurarPor
        '
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(100, 31)
        '
        'LBEm
        '
        Me.LBEm.Name = "LBEm"
        Me.LBEm.Size = New System.Drawing.Size(27, 28)
        Me.LBEm.Text = "Em:"
        '
        'ProcurarEm
        '
        Me.ProcurarEm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProcurarEm.Name = "ProcurarEm"
        Me.ProcurarEm.Size = New System.Drawing.Size(121, 31)
        '
        'Executar
        '
        Me.Executar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Executar.Image = CType(resources.GetObject("Executar.Image"), System.Drawing.Image)
        Me.Executar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Executar.Name = "Executar"
        Me.Executar.Size = New System.Drawing.Size(28, 28)
        Me.Executar.Text = "Executar"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'Conjunto
        '
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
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
        Me.BarraEstado.Location = New System.Drawing.Point(0, 442)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(890, 22)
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
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirContextMenu, Me.AbrirContextMenu, Me.ExcluirContextMenu, Me.Sep1ContextMenu, Me.ImprimirContextMenu, Me.Sep2ContextMenu, Me.RegistosContextMenu, Me.Sep3ContextMenu, Me.ConjuntoContextMenu, Me.Sep4ContextMenu, Me.LimparFiltroContextMenu})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(162, 182)
        '
        'IncluirContextMenu
        '
        Me.IncluirContextMenu.Image = CType(resources.GetObject("IncluirContextMenu.Image"), System.Drawing.Image)
        Me.IncluirContextMenu.Name = "IncluirContextMenu"
        Me.IncluirContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.IncluirContextMenu.Text = "Novo"
        '
        'AbrirContextMenu
        '
        Me.AbrirContextMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirContextMenu.Image = CType(resources.GetObject("AbrirContextMenu.Image"), System.Drawing.Image)
        Me.AbrirContextMenu.Name = "AbrirContextMenu"
        Me.AbrirContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.AbrirContextMenu.Text = "Abrir"
        '
        'ExcluirContextMenu
        '
        Me.ExcluirContextMenu.Image = CType(resources.GetObject("ExcluirContextMenu.Image"), System.Drawing.Image)
        Me.ExcluirContextMenu.Name = "ExcluirContextMenu"
        Me.ExcluirContextMenu.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirContextMenu.Text = "Excluir"
        '
        'Sep1ContextMenu
        '
        Me.Sep1ContextMenu.Name = "Sep1ContextMenu"
        Me.Sep1ContextMenu.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirContextMenu
        '
        Me.ImprimirContextMenu.Image = CType(resources.GetObject("ImprimirContextMenu.Image"), System.Drawing.Image)
        Me.ImprimirContextMenu.Name = "ImprimirContextMenu"
        Me.ImprimirContextMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirContextMenu.Text = "Imprimir"
        '
        'Sep2ContextMenu
        '
        Me.Sep2ContextMenu.Name = "Sep2ContextMenu"
        Me.Sep2ContextMenu.Size = New System.Drawing.Size(158, 6)
        '
        'RegistosContextMenu
        '
        Me.RegistosContextMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reg10ContextMenu, Me.RegMesContextMenu, Me.RegAnoContextMenu, Me.RegTodosContextMenu})
        Me.RegistosContextMenu.Image = CType(resources.GetObject("RegistosContextMenu.Image"), System.Drawing.Image)
        Me.RegistosContextMenu.Name = "RegistosContextMenu"
        Me.RegistosContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.RegistosContextMenu.Text = "Registos"
        '
        'Reg10ContextMenu
        '
        Me.Reg10ContextMenu.Name = "Reg10ContextMenu"
        Me.Reg10ContextMenu.Size = New System.Drawing.Size(145, 22)
        Me.Reg10ContextMenu.Text = "Últimos 10"
        '
        'RegMesContextMenu
        '
        Me.RegMesContextMenu.Name = "RegMesContextMenu"
        Me.RegMesContextMenu.Size = New System.Drawing.Size(145, 22)
        Me.RegMesContextMenu.Text = "Mês Corrente"
        '
        'RegAnoContextMenu
        '
        Me.RegAnoContextMenu.Name = "RegAnoContextMenu"
        Me.RegAnoContextMenu.Size = New System.Drawing.Size(145, 22)
        Me.RegAnoContextMenu.Text = "Ano Corrente"
        '
        'RegTodosContextMenu
        '
        Me.RegTodosContextMenu.Name = "RegTodosContextMenu"
        Me.RegTodosContextMenu.Size = New System.Drawing.Size(145, 22)
        Me.RegTodosContextMenu.Text = "Todos"
        '
        'Sep3ContextMenu
        '
        Me.Sep3ContextMenu.Name = "Sep3ContextMenu"
        Me.Sep3ContextMenu.Size = New System.Drawing.Size(158, 6)
        '
        'ConjuntoContextMenu
        '
        Me.ConjuntoContextMenu.Image = CType(resources.GetObject("ConjuntoContextMenu.Image"), System.Drawing.Image)
        Me.ConjuntoContextMenu.Name = "ConjuntoContextMenu"
        Me.ConjuntoContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.ConjuntoContextMenu.Text = "Conjunto"
        '
        'Sep4ContextMenu
        '
        Me.Sep4ContextMenu.Name = "Sep4ContextMenu"
        Me.Sep4ContextMenu.Size = New System.Drawing.Size(158, 6)
        '
        'LimparFiltroContextMenu
        '
        Me.LimparFiltroContextMenu.Image = CType(resources.GetObject("LimparFiltroContextMenu.Image"), System.Drawing.Image)
        Me.LimparFiltroContextMenu.Name = "LimparFiltroContextMenu"
        Me.LimparFiltroContextMenu.Size = New System.Drawing.Size(161, 22)
        Me.LimparFiltroContextMenu.Text = "Limpar Filtro"
        '
        'CodObjecto
        '
        Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(98, 40)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(780, 20)
        Me.CodObjecto.TabIndex = 3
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
        'LVOutros
        '
        Me.LVOutros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVOutros.ContextMenuStrip = Me.CMListagem
        Me.LVOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOutros.FullRowSelect = True
        Me.LVOutros.HideSelection = False
        Me.LVOutros.Location = New System.Drawing.Point(12, 78)
        Me.LVOutros.MultiSelect = False
        Me.LVOutros.Name = "LVOutros"
        Me.LVOutros.ShowItemToolTips = True
        Me.LVOutros.Size = New System.Drawing.Size(866, 345)
        Me.LVOutros.TabIndex = 4
        Me.LVOutros.UseCompatibleStateImageBehavior = False
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'RegOutros
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(890, 464)
        Me.Controls.Add(Me.LVOutros)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(810, 380)
        Me.Name = "RegOutros"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registo Outros"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Registos As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Reg10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProcurarPor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents LBEm As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ProcurarEm As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Executar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents LVOutros As WindowsControl.ListViewMWW
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents IncluirContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1ContextMenu As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2ContextMenu As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegistosContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Reg10ContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMesContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAnoContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3ContextMenu As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConjuntoContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4ContextMenu As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroContextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodosContextMenu As System.Windows.Forms.ToolStripMenuItem
End Class
