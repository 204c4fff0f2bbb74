<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MovArtigo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MovArtigo))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Registos = New System.Windows.Forms.ToolStripSplitButton()
        Me.Reg10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMes = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAno = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Actualizar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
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
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RegistosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Reg10MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegMesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAnoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegTodosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ActualizarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.LVMovimentos = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Registos, Me.Sep1, Me.Actualizar, Me.Sep2, Me.Imprimir, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.Conjunto, Me.Sep5, Me.LimparFiltro, Me.Sep6})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(1002, 31)
        Me.BarraFerramentas.TabIndex = 0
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
        Me.Reg10.Size = New System.Drawing.Size(152, 22)
        Me.Reg10.Text = "Últimos 10"
        '
        'RegMes
        '
        Me.RegMes.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegMes.Name = "RegMes"
        Me.RegMes.Size = New System.Drawing.Size(152, 22)
        Me.RegMes.Text = "Mês Corrente"
        '
        'RegAno
        '
        Me.RegAno.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegAno.Name = "RegAno"
        Me.RegAno.Size = New System.Drawing.Size(152, 22)
        Me.RegAno.Text = "Ano Corrente"
        '
        'RegTodos
        '
        Me.RegTodos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RegTodos.Name = "RegTodos"
        Me.RegTodos.Size = New System.Drawing.Size(152, 22)
        Me.RegTodos.Text = "Todos"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Actualizar
        '
        Me.Actualizar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Actualizar.Image = CType(resources.GetObject("Actualizar.Image"), System.Drawing.Image)
        Me.Actualizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Actualizar.Name = "Actualizar"
        Me.Actualizar.Size = New System.Drawing.Size(28, 28)
        Me.Actualizar.Text = "Actualizar Existências Artigo"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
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
        Me.MoveNext.Text = "Próximo Registo"
        Me.MoveNext.ToolTipText = "Registo Seguinte"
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
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 444)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(1002, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 1
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = False
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(450, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImprimirMenuItem, Me.Sep1MenuItem, Me.RegistosMenuItem, Me.Sep2MenuItem, Me.ActualizarMenuItem, Me.Sep3MenuItem, Me.ConjuntoMenuItem, Me.Sep4MenuItem, Me.LimparFiltroMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(222, 138)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(218, 6)
        '
        'RegistosMenuItem
        '
        Me.RegistosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reg10MenuItem, Me.RegMesMenuItem, Me.RegAnoMenuItem, Me.RegTodosMenuItem})
        Me.RegistosMenuItem.Name = "RegistosMenuItem"
        Me.RegistosMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.RegistosMenuItem.Text = "Registos"
        '
        'Reg10MenuItem
        '
        Me.Reg10MenuItem.Name = "Reg10MenuItem"
        Me.Reg10MenuItem.Size = New System.Drawing.Size(148, 22)
        Me.Reg10MenuItem.Text = "Últimos 10"
        '
        'RegMesMenuItem
        '
        Me.RegMesMenuItem.Name = "RegMesMenuItem"
        Me.RegMesMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.RegMesMenuItem.Text = "Mês Corrente"
        '
        'RegAnoMenuItem
        '
        Me.RegAnoMenuItem.Name = "RegAnoMenuItem"
        Me.RegAnoMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.RegAnoMenuItem.Text = "Ano  Corrente"
        '
        'RegTodosMenuItem
        '
        Me.RegTodosMenuItem.Name = "RegTodosMenuItem"
        Me.RegTodosMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.RegTodosMenuItem.Text = "Todos"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(218, 6)
        '
        'ActualizarMenuItem
        '
        Me.ActualizarMenuItem.Image = CType(resources.GetObject("ActualizarMenuItem.Image"), System.Drawing.Image)
        Me.ActualizarMenuItem.Name = "ActualizarMenuItem"
        Me.ActualizarMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.ActualizarMenuItem.Text = "Actualizar Existências Artigo"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(218, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(218, 6)
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), System.Drawing.Image)
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
        '
        'CodArtigo
        '
        Me.CodArtigo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(98, 40)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(890, 20)
        Me.CodArtigo.TabIndex = 3
        '
        'Artigo
        '
        Me.Artigo.BackColor = System.Drawing.SystemColors.Control
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(12, 38)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(80, 23)
        Me.Artigo.TabIndex = 2
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = False
        '
        'LVMovimentos
        '
        Me.LVMovimentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVMovimentos.ContextMenuStrip = Me.CMListagem
        Me.LVMovimentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMovimentos.FullRowSelect = True
        Me.LVMovimentos.HideSelection = False
        Me.LVMovimentos.Location = New System.Drawing.Point(12, 78)
        Me.LVMovimentos.MultiSelect = False
        Me.LVMovimentos.Name = "LVMovimentos"
        Me.LVMovimentos.ShowItemToolTips = True
        Me.LVMovimentos.Size = New System.Drawing.Size(976, 351)
        Me.LVMovimentos.SmallImageList = Me.ImageList
        Me.LVMovimentos.TabIndex = 4
        Me.LVMovimentos.UseCompatibleStateImageBehavior = False
        Me.LVMovimentos.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'MovArtigo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1002, 466)
        Me.Controls.Add(Me.LVMovimentos)
        Me.Controls.Add(Me.CodArtigo)
        Me.Controls.Add(Me.Artigo)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 380)
        Me.Name = "MovArtigo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Movimentos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents LVMovimentos As WindowsControl.ListViewMWW
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Registos As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegistosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Reg10MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAnoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Reg10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Actualizar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ActualizarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
End Class
