<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Projectos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Projectos))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Novo = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoProjecto = New System.Windows.Forms.ToolStripSplitButton()
        Me.EstadoProjectoProgramado = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoEmCurso = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoTerminado = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoNaoRealizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.LVProjectos = New WindowsControl.ListViewMWW()
        Me.CMProjectos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NovoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.EstadoProjectoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoProgramadoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoEmCursoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoTerminadoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadoProjectoNaoRealizadoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BarraFerramentas.SuspendLayout()
        Me.CMProjectos.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Novo, Me.Abrir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.EstadoProjecto, Me.Sep3, Me.Conjunto, Me.Sep4, Me.LimparFiltro, Me.Sep5})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(902, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Novo
        '
        Me.Novo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Novo.Image = CType(resources.GetObject("Novo.Image"), System.Drawing.Image)
        Me.Novo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Novo.Name = "Novo"
        Me.Novo.Size = New System.Drawing.Size(28, 28)
        Me.Novo.Text = "Novo"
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
        'EstadoProjecto
        '
        Me.EstadoProjecto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.EstadoProjecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoProjectoProgramado, Me.EstadoProjectoEmCurso, Me.EstadoProjectoTerminado, Me.EstadoProjectoNaoRealizado})
        Me.EstadoProjecto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EstadoProjecto.Name = "EstadoProjecto"
        Me.EstadoProjecto.Size = New System.Drawing.Size(105, 28)
        Me.EstadoProjecto.Text = "Estado Projecto"
        '
        'EstadoProjectoProgramado
        '
        Me.EstadoProjectoProgramado.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoProjectoProgramado.Name = "EstadoProjectoProgramado"
        Me.EstadoProjectoProgramado.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoProgramado.Text = "Programado"
        '
        'EstadoProjectoEmCurso
        '
        Me.EstadoProjectoEmCurso.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoProjectoEmCurso.Name = "EstadoProjectoEmCurso"
        Me.EstadoProjectoEmCurso.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoEmCurso.Text = "Em Curso"
        '
        'EstadoProjectoTerminado
        '
        Me.EstadoProjectoTerminado.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoProjectoTerminado.Name = "EstadoProjectoTerminado"
        Me.EstadoProjectoTerminado.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoTerminado.Text = "Terminado"
        '
        'EstadoProjectoNaoRealizado
        '
        Me.EstadoProjectoNaoRealizado.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EstadoProjectoNaoRealizado.Name = "EstadoProjectoNaoRealizado"
        Me.EstadoProjectoNaoRealizado.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoNaoRealizado.Text = "Não Realizado"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'Conjunto
        '
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'LVProjectos
        '
        Me.LVProjectos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVProjectos.ContextMenuStrip = Me.CMProjectos
        Me.LVProjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVProjectos.FullRowSelect = True
        Me.LVProjectos.HideSelection = False
        Me.LVProjectos.Location = New System.Drawing.Point(12, 38)
        Me.LVProjectos.MultiSelect = False
        Me.LVProjectos.Name = "LVProjectos"
        Me.LVProjectos.ShowItemToolTips = True
        Me.LVProjectos.Size = New System.Drawing.Size(878, 390)
        Me.LVProjectos.SmallImageList = Me.ImageList
        Me.LVProjectos.TabIndex = 3
        Me.LVProjectos.UseCompatibleStateImageBehavior = False
        Me.LVProjectos.View = System.Windows.Forms.View.Details
        '
        'CMProjectos
        '
        Me.CMProjectos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NovoMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.EstadoProjectoMenuItem, Me.Sep3MenuItem, Me.ConjuntoMenuItem, Me.Sep4MenuItem, Me.LimparFiltroMenuItem})
        Me.CMProjectos.Name = "ContextMenuStrip1"
        Me.CMProjectos.Size = New System.Drawing.Size(181, 204)
        '
        'NovoMenuItem
        '
        Me.NovoMenuItem.Image = CType(resources.GetObject("NovoMenuItem.Image"), System.Drawing.Image)
        Me.NovoMenuItem.Name = "NovoMenuItem"
        Me.NovoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.NovoMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'EstadoProjectoMenuItem
        '
        Me.EstadoProjectoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoProjectoProgramadoMenuItem, Me.EstadoProjectoEmCursoMenuItem, Me.EstadoProjectoTerminadoMenuItem, Me.EstadoProjectoNaoRealizadoMenuItem})
        Me.EstadoProjectoMenuItem.Name = "EstadoProjectoMenuItem"
        Me.EstadoProjectoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstadoProjectoMenuItem.Text = "Estado Projecto"
        '
        'EstadoProjectoProgramadoMenuItem
        '
        Me.EstadoProjectoProgramadoMenuItem.Name = "EstadoProjectoProgramadoMenuItem"
        Me.EstadoProjectoProgramadoMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoProgramadoMenuItem.Text = "Programado"
        '
        'EstadoProjectoEmCursoMenuItem
        '
        Me.EstadoProjectoEmCursoMenuItem.Name = "EstadoProjectoEmCursoMenuItem"
        Me.EstadoProjectoEmCursoMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoEmCursoMenuItem.Text = "Em Curso"
        '
        'EstadoProjectoTerminadoMenuItem
        '
        Me.EstadoProjectoTerminadoMenuItem.Name = "EstadoProjectoTerminadoMenuItem"
        Me.EstadoProjectoTerminadoMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoTerminadoMenuItem.Text = "Terminado"
        '
        'EstadoProjectoNaoRealizadoMenuItem
        '
        Me.EstadoProjectoNaoRealizadoMenuItem.Name = "EstadoProjectoNaoRealizadoMenuItem"
        Me.EstadoProjectoNaoRealizadoMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.EstadoProjectoNaoRealizadoMenuItem.Text = "Não Realizado"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), System.Drawing.Image)
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 444)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(902, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 4
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Projectos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(902, 466)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.LVProjectos)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 380)
        Me.Name = "Projectos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Projectos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.CMProjectos.ResumeLayout(False)
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Novo As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents LVProjectos As WindowsControl.ListViewMWW
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMProjectos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoProjecto As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoProjectoProgramado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoEmCurso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoTerminado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoProgramadoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoEmCursoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoTerminadoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents EstadoProjectoNaoRealizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoProjectoNaoRealizadoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
End Class
