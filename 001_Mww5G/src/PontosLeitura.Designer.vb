<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PontosLeitura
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PontosLeitura))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Repetir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegLeituras = New System.Windows.Forms.ToolStripSplitButton()
        Me.RegTodosPLeitura = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegNenhumPLeitura = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegSep1 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.SLPontosLeitura = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SLLeituras = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMPontosLeitura = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepetirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RegLeiturasMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodosPLeituraMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegNenhumPLeituraMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegSep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.Reg10MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAnoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.LVPontosLeitura = New WindowsControl.ListViewMWW()
        Me.GBPrevisoes = New System.Windows.Forms.GroupBox()
        Me.LBParamLeitura = New System.Windows.Forms.Label()
        Me.DataAlarmeMaximo = New System.Windows.Forms.Label()
        Me.LBDataAlarmeMaximo = New System.Windows.Forms.Label()
        Me.VlrAlarmeMaximo = New System.Windows.Forms.Label()
        Me.LBVlrAlarmeMaximo = New System.Windows.Forms.Label()
        Me.DataAlarmeMinimo = New System.Windows.Forms.Label()
        Me.LBDataAlarmeMinimo = New System.Windows.Forms.Label()
        Me.VlrAlarmeMinimo = New System.Windows.Forms.Label()
        Me.LBVlrAlarmeMinimo = New System.Windows.Forms.Label()
        Me.DataUltLeitura = New System.Windows.Forms.Label()
        Me.LBDataUltLeitura = New System.Windows.Forms.Label()
        Me.VlrUltLeitura = New System.Windows.Forms.Label()
        Me.LBVlrUltLeitura = New System.Windows.Forms.Label()
        Me.LVLeituras = New WindowsControl.ListViewMWW()
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMPontosLeitura.SuspendLayout()
        Me.GBPrevisoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Repetir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.RegLeituras, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.Conjunto, Me.Sep5, Me.LimparFiltro, Me.Sep6})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(808, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Incluir
        '
        Me.Incluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Incluir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(28, 28)
        Me.Incluir.Text = "Novo"
        '
        'Abrir
        '
        Me.Abrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Abrir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(28, 28)
        Me.Abrir.Text = "Abrir"
        '
        'Repetir
        '
        Me.Repetir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Repetir.Image = CType(resources.GetObject("Repetir.Image"), System.Drawing.Image)
        Me.Repetir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Repetir.Name = "Repetir"
        Me.Repetir.Size = New System.Drawing.Size(28, 28)
        Me.Repetir.Text = "Repetir"
        '
        'Excluir
        '
        Me.Excluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Excluir.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.Imprimir.ForeColor = System.Drawing.SystemColors.ControlText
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
        'RegLeituras
        '
        Me.RegLeituras.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RegLeituras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegTodosPLeitura, Me.RegNenhumPLeitura, Me.RegSep1, Me.Reg10, Me.RegMes, Me.RegAno, Me.RegTodos})
        Me.RegLeituras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RegLeituras.Image = CType(resources.GetObject("RegLeituras.Image"), System.Drawing.Image)
        Me.RegLeituras.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RegLeituras.Name = "RegLeituras"
        Me.RegLeituras.Size = New System.Drawing.Size(64, 28)
        Me.RegLeituras.Text = "Leituras"
        '
        'RegTodosPLeitura
        '
        Me.RegTodosPLeitura.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegTodosPLeitura.Name = "RegTodosPLeitura"
        Me.RegTodosPLeitura.Size = New System.Drawing.Size(247, 22)
        Me.RegTodosPLeitura.Text = "Seleccionar Todos Pontos Leitura"
        '
        'RegNenhumPLeitura
        '
        Me.RegNenhumPLeitura.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegNenhumPLeitura.Name = "RegNenhumPLeitura"
        Me.RegNenhumPLeitura.Size = New System.Drawing.Size(247, 22)
        Me.RegNenhumPLeitura.Text = "Anular Selecção"
        '
        'RegSep1
        '
        Me.RegSep1.Name = "RegSep1"
        Me.RegSep1.Size = New System.Drawing.Size(244, 6)
        '
        'Reg10
        '
        Me.Reg10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Reg10.Name = "Reg10"
        Me.Reg10.Size = New System.Drawing.Size(247, 22)
        Me.Reg10.Text = "Últimas 10"
        '
        'RegMes
        '
        Me.RegMes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegMes.Name = "RegMes"
        Me.RegMes.Size = New System.Drawing.Size(247, 22)
        Me.RegMes.Text = "Mês Corrente"
        '
        'RegAno
        '
        Me.RegAno.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegAno.Name = "RegAno"
        Me.RegAno.Size = New System.Drawing.Size(247, 22)
        Me.RegAno.Text = "Ano Corrente"
        '
        'RegTodos
        '
        Me.RegTodos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegTodos.Name = "RegTodos"
        Me.RegTodos.Size = New System.Drawing.Size(247, 22)
        Me.RegTodos.Text = "Todas"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'MoveFirst
        '
        Me.MoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(28, 28)
        Me.MoveFirst.Text = "Primeiro Registo"
        '
        'MovePrevious
        '
        Me.MovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MovePrevious.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(28, 28)
        Me.MovePrevious.Text = "Registo Anterior"
        '
        'Registo
        '
        Me.Registo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(0, 28)
        '
        'MoveNext
        '
        Me.MoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(28, 28)
        Me.MoveNext.Text = "Registo Seguinte"
        '
        'MoveLast
        '
        Me.MoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveLast.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.Conjunto.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.LimparFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLPontosLeitura, Me.SLLeituras})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 578)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(808, 24)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 1
        '
        'SLPontosLeitura
        '
        Me.SLPontosLeitura.AutoSize = False
        Me.SLPontosLeitura.BackColor = System.Drawing.SystemColors.Control
        Me.SLPontosLeitura.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.SLPontosLeitura.ForeColor = System.Drawing.Color.DimGray
        Me.SLPontosLeitura.Name = "SLPontosLeitura"
        Me.SLPontosLeitura.Size = New System.Drawing.Size(200, 19)
        Me.SLPontosLeitura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SLLeituras
        '
        Me.SLLeituras.AutoSize = False
        Me.SLLeituras.ForeColor = System.Drawing.Color.DimGray
        Me.SLLeituras.Name = "SLLeituras"
        Me.SLLeituras.Size = New System.Drawing.Size(250, 19)
        Me.SLLeituras.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CMPontosLeitura
        '
        Me.CMPontosLeitura.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.RepetirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.RegLeiturasMenuItem, Me.Sep3MenuItem, Me.ConjuntoMenuItem, Me.Sep4MenuItem, Me.LimparFiltroMenuItem})
        Me.CMPontosLeitura.Name = "ContextMenuStrip1"
        Me.CMPontosLeitura.Size = New System.Drawing.Size(162, 204)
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
        'RepetirMenuItem
        '
        Me.RepetirMenuItem.Image = CType(resources.GetObject("RepetirMenuItem.Image"), System.Drawing.Image)
        Me.RepetirMenuItem.Name = "RepetirMenuItem"
        Me.RepetirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RepetirMenuItem.Text = "Repetir"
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
        'RegLeiturasMenuItem
        '
        Me.RegLeiturasMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegTodosPLeituraMenuItem, Me.RegNenhumPLeituraMenuItem, Me.RegSep1MenuItem, Me.Reg10MenuItem, Me.RegMesMenuItem, Me.RegAnoMenuItem, Me.RegTodosMenuItem})
        Me.RegLeiturasMenuItem.Name = "RegLeiturasMenuItem"
        Me.RegLeiturasMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RegLeiturasMenuItem.Text = "Leituras"
        '
        'RegTodosPLeituraMenuItem
        '
        Me.RegTodosPLeituraMenuItem.Name = "RegTodosPLeituraMenuItem"
        Me.RegTodosPLeituraMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RegTodosPLeituraMenuItem.Text = "Seleccionar Todos Pontos Leitura"
        '
        'RegNenhumPLeituraMenuItem
        '
        Me.RegNenhumPLeituraMenuItem.Name = "RegNenhumPLeituraMenuItem"
        Me.RegNenhumPLeituraMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RegNenhumPLeituraMenuItem.Text = "Anular Selecção"
        '
        'RegSep1MenuItem
        '
        Me.RegSep1MenuItem.Name = "RegSep1MenuItem"
        Me.RegSep1MenuItem.Size = New System.Drawing.Size(244, 6)
        '
        'Reg10MenuItem
        '
        Me.Reg10MenuItem.Name = "Reg10MenuItem"
        Me.Reg10MenuItem.Size = New System.Drawing.Size(247, 22)
        Me.Reg10MenuItem.Text = "Últimas 10"
        '
        'RegMesMenuItem
        '
        Me.RegMesMenuItem.Name = "RegMesMenuItem"
        Me.RegMesMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RegMesMenuItem.Text = "Mês Corrente"
        '
        'RegAnoMenuItem
        '
        Me.RegAnoMenuItem.Name = "RegAnoMenuItem"
        Me.RegAnoMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RegAnoMenuItem.Text = "Ano Corrente"
        '
        'RegTodosMenuItem
        '
        Me.RegTodosMenuItem.Name = "RegTodosMenuItem"
        Me.RegTodosMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.RegTodosMenuItem.Text = "Todas"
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
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'CodObjecto
        '
        Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(98, 40)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(698, 20)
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
        'LVPontosLeitura
        '
        Me.LVPontosLeitura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVPontosLeitura.CheckBoxes = True
        Me.LVPontosLeitura.ContextMenuStrip = Me.CMPontosLeitura
        Me.LVPontosLeitura.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVPontosLeitura.FullRowSelect = True
        Me.LVPontosLeitura.HideSelection = False
        Me.LVPontosLeitura.Location = New System.Drawing.Point(12, 78)
        Me.LVPontosLeitura.MultiSelect = False
        Me.LVPontosLeitura.Name = "LVPontosLeitura"
        Me.LVPontosLeitura.ShowItemToolTips = True
        Me.LVPontosLeitura.Size = New System.Drawing.Size(784, 210)
        Me.LVPontosLeitura.SmallImageList = Me.ImageList
        Me.LVPontosLeitura.TabIndex = 4
        Me.LVPontosLeitura.UseCompatibleStateImageBehavior = False
        Me.LVPontosLeitura.View = System.Windows.Forms.View.Details
        '
        'GBPrevisoes
        '
        Me.GBPrevisoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPrevisoes.Controls.Add(Me.LBParamLeitura)
        Me.GBPrevisoes.Controls.Add(Me.DataAlarmeMaximo)
        Me.GBPrevisoes.Controls.Add(Me.LBDataAlarmeMaximo)
        Me.GBPrevisoes.Controls.Add(Me.VlrAlarmeMaximo)
        Me.GBPrevisoes.Controls.Add(Me.LBVlrAlarmeMaximo)
        Me.GBPrevisoes.Controls.Add(Me.DataAlarmeMinimo)
        Me.GBPrevisoes.Controls.Add(Me.LBDataAlarmeMinimo)
        Me.GBPrevisoes.Controls.Add(Me.VlrAlarmeMinimo)
        Me.GBPrevisoes.Controls.Add(Me.LBVlrAlarmeMinimo)
        Me.GBPrevisoes.Controls.Add(Me.DataUltLeitura)
        Me.GBPrevisoes.Controls.Add(Me.LBDataUltLeitura)
        Me.GBPrevisoes.Controls.Add(Me.VlrUltLeitura)
        Me.GBPrevisoes.Controls.Add(Me.LBVlrUltLeitura)
        Me.GBPrevisoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBPrevisoes.Location = New System.Drawing.Point(456, 304)
        Me.GBPrevisoes.Name = "GBPrevisoes"
        Me.GBPrevisoes.Size = New System.Drawing.Size(340, 260)
        Me.GBPrevisoes.TabIndex = 6
        Me.GBPrevisoes.TabStop = False
        Me.GBPrevisoes.Text = "Previsões"
        '
        'LBParamLeitura
        '
        Me.LBParamLeitura.AutoSize = True
        Me.LBParamLeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParamLeitura.Location = New System.Drawing.Point(34, 30)
        Me.LBParamLeitura.Name = "LBParamLeitura"
        Me.LBParamLeitura.Size = New System.Drawing.Size(0, 13)
        Me.LBParamLeitura.TabIndex = 0
        '
        'DataAlarmeMaximo
        '
        Me.DataAlarmeMaximo.BackColor = System.Drawing.Color.White
        Me.DataAlarmeMaximo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataAlarmeMaximo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataAlarmeMaximo.Location = New System.Drawing.Point(192, 190)
        Me.DataAlarmeMaximo.Name = "DataAlarmeMaximo"
        Me.DataAlarmeMaximo.Size = New System.Drawing.Size(120, 20)
        Me.DataAlarmeMaximo.TabIndex = 12
        Me.DataAlarmeMaximo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataAlarmeMaximo
        '
        Me.LBDataAlarmeMaximo.AutoSize = True
        Me.LBDataAlarmeMaximo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAlarmeMaximo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataAlarmeMaximo.Location = New System.Drawing.Point(189, 172)
        Me.LBDataAlarmeMaximo.Name = "LBDataAlarmeMaximo"
        Me.LBDataAlarmeMaximo.Size = New System.Drawing.Size(84, 15)
        Me.LBDataAlarmeMaximo.TabIndex = 11
        Me.LBDataAlarmeMaximo.Text = "Data Prevista:"
        Me.LBDataAlarmeMaximo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VlrAlarmeMaximo
        '
        Me.VlrAlarmeMaximo.BackColor = System.Drawing.Color.White
        Me.VlrAlarmeMaximo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrAlarmeMaximo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrAlarmeMaximo.Location = New System.Drawing.Point(34, 190)
        Me.VlrAlarmeMaximo.Name = "VlrAlarmeMaximo"
        Me.VlrAlarmeMaximo.Size = New System.Drawing.Size(120, 20)
        Me.VlrAlarmeMaximo.TabIndex = 10
        Me.VlrAlarmeMaximo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBVlrAlarmeMaximo
        '
        Me.LBVlrAlarmeMaximo.AutoSize = True
        Me.LBVlrAlarmeMaximo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrAlarmeMaximo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrAlarmeMaximo.Location = New System.Drawing.Point(31, 172)
        Me.LBVlrAlarmeMaximo.Name = "LBVlrAlarmeMaximo"
        Me.LBVlrAlarmeMaximo.Size = New System.Drawing.Size(119, 15)
        Me.LBVlrAlarmeMaximo.TabIndex = 9
        Me.LBVlrAlarmeMaximo.Text = "Nível Alarme N.º 02:"
        Me.LBVlrAlarmeMaximo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataAlarmeMinimo
        '
        Me.DataAlarmeMinimo.BackColor = System.Drawing.Color.White
        Me.DataAlarmeMinimo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataAlarmeMinimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataAlarmeMinimo.Location = New System.Drawing.Point(192, 130)
        Me.DataAlarmeMinimo.Name = "DataAlarmeMinimo"
        Me.DataAlarmeMinimo.Size = New System.Drawing.Size(120, 20)
        Me.DataAlarmeMinimo.TabIndex = 8
        Me.DataAlarmeMinimo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataAlarmeMinimo
        '
        Me.LBDataAlarmeMinimo.AutoSize = True
        Me.LBDataAlarmeMinimo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataAlarmeMinimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataAlarmeMinimo.Location = New System.Drawing.Point(189, 112)
        Me.LBDataAlarmeMinimo.Name = "LBDataAlarmeMinimo"
        Me.LBDataAlarmeMinimo.Size = New System.Drawing.Size(84, 15)
        Me.LBDataAlarmeMinimo.TabIndex = 7
        Me.LBDataAlarmeMinimo.Text = "Data Prevista:"
        Me.LBDataAlarmeMinimo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VlrAlarmeMinimo
        '
        Me.VlrAlarmeMinimo.BackColor = System.Drawing.Color.White
        Me.VlrAlarmeMinimo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrAlarmeMinimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrAlarmeMinimo.Location = New System.Drawing.Point(34, 130)
        Me.VlrAlarmeMinimo.Name = "VlrAlarmeMinimo"
        Me.VlrAlarmeMinimo.Size = New System.Drawing.Size(120, 20)
        Me.VlrAlarmeMinimo.TabIndex = 6
        Me.VlrAlarmeMinimo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBVlrAlarmeMinimo
        '
        Me.LBVlrAlarmeMinimo.AutoSize = True
        Me.LBVlrAlarmeMinimo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrAlarmeMinimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrAlarmeMinimo.Location = New System.Drawing.Point(31, 112)
        Me.LBVlrAlarmeMinimo.Name = "LBVlrAlarmeMinimo"
        Me.LBVlrAlarmeMinimo.Size = New System.Drawing.Size(119, 15)
        Me.LBVlrAlarmeMinimo.TabIndex = 5
        Me.LBVlrAlarmeMinimo.Text = "Nível Alarme N.º 01:"
        Me.LBVlrAlarmeMinimo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataUltLeitura
        '
        Me.DataUltLeitura.BackColor = System.Drawing.Color.White
        Me.DataUltLeitura.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataUltLeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataUltLeitura.Location = New System.Drawing.Point(192, 70)
        Me.DataUltLeitura.Name = "DataUltLeitura"
        Me.DataUltLeitura.Size = New System.Drawing.Size(120, 20)
        Me.DataUltLeitura.TabIndex = 4
        Me.DataUltLeitura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDataUltLeitura
        '
        Me.LBDataUltLeitura.AutoSize = True
        Me.LBDataUltLeitura.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataUltLeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataUltLeitura.Location = New System.Drawing.Point(189, 52)
        Me.LBDataUltLeitura.Name = "LBDataUltLeitura"
        Me.LBDataUltLeitura.Size = New System.Drawing.Size(101, 15)
        Me.LBDataUltLeitura.TabIndex = 3
        Me.LBDataUltLeitura.Text = "Data Últ. Leitura:"
        Me.LBDataUltLeitura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VlrUltLeitura
        '
        Me.VlrUltLeitura.BackColor = System.Drawing.Color.White
        Me.VlrUltLeitura.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VlrUltLeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VlrUltLeitura.Location = New System.Drawing.Point(34, 70)
        Me.VlrUltLeitura.Name = "VlrUltLeitura"
        Me.VlrUltLeitura.Size = New System.Drawing.Size(120, 20)
        Me.VlrUltLeitura.TabIndex = 2
        Me.VlrUltLeitura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBVlrUltLeitura
        '
        Me.LBVlrUltLeitura.AutoSize = True
        Me.LBVlrUltLeitura.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrUltLeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBVlrUltLeitura.Location = New System.Drawing.Point(31, 52)
        Me.LBVlrUltLeitura.Name = "LBVlrUltLeitura"
        Me.LBVlrUltLeitura.Size = New System.Drawing.Size(103, 15)
        Me.LBVlrUltLeitura.TabIndex = 1
        Me.LBVlrUltLeitura.Text = "Valor Últ. Leitura:"
        Me.LBVlrUltLeitura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVLeituras
        '
        Me.LVLeituras.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVLeituras.ContextMenuStrip = Me.CMPontosLeitura
        Me.LVLeituras.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVLeituras.FullRowSelect = True
        Me.LVLeituras.HideSelection = False
        Me.LVLeituras.Location = New System.Drawing.Point(12, 308)
        Me.LVLeituras.MultiSelect = False
        Me.LVLeituras.Name = "LVLeituras"
        Me.LVLeituras.ShowItemToolTips = True
        Me.LVLeituras.Size = New System.Drawing.Size(424, 256)
        Me.LVLeituras.TabIndex = 5
        Me.LVLeituras.UseCompatibleStateImageBehavior = False
        '
        'PontosLeitura
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(808, 602)
        Me.Controls.Add(Me.LVLeituras)
        Me.Controls.Add(Me.LVPontosLeitura)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.GBPrevisoes)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 620)
        Me.Name = "PontosLeitura"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pontos Leitura"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.CMPontosLeitura.ResumeLayout(False)
        Me.GBPrevisoes.ResumeLayout(False)
        Me.GBPrevisoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents SLPontosLeitura As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMPontosLeitura As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LVPontosLeitura As WindowsControl.ListViewMWW
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBPrevisoes As System.Windows.Forms.GroupBox
    Friend WithEvents VlrAlarmeMinimo As System.Windows.Forms.Label
    Friend WithEvents LBVlrAlarmeMinimo As System.Windows.Forms.Label
    Friend WithEvents DataUltLeitura As System.Windows.Forms.Label
    Friend WithEvents LBDataUltLeitura As System.Windows.Forms.Label
    Friend WithEvents VlrUltLeitura As System.Windows.Forms.Label
    Friend WithEvents LBVlrUltLeitura As System.Windows.Forms.Label
    Friend WithEvents DataAlarmeMaximo As System.Windows.Forms.Label
    Friend WithEvents LBDataAlarmeMaximo As System.Windows.Forms.Label
    Friend WithEvents VlrAlarmeMaximo As System.Windows.Forms.Label
    Friend WithEvents LBVlrAlarmeMaximo As System.Windows.Forms.Label
    Friend WithEvents DataAlarmeMinimo As System.Windows.Forms.Label
    Friend WithEvents LBDataAlarmeMinimo As System.Windows.Forms.Label
    Public WithEvents LVLeituras As WindowsControl.ListViewMWW
    Friend WithEvents RegLeituras As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Reg10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegLeiturasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Reg10MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAnoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBParamLeitura As System.Windows.Forms.Label
    Friend WithEvents SLLeituras As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RegTodosPLeitura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegNenhumPLeitura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegTodosPLeituraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegNenhumPLeituraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegSep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Repetir As ToolStripButton
    Friend WithEvents RepetirMenuItem As ToolStripMenuItem
End Class
