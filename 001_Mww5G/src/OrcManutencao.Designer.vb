<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrcManutencao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrcManutencao))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Repetir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Orcamentos = New System.Windows.Forms.ToolStripSplitButton()
        Me.OrcAbertos = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrcFechados = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ControloOrc = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.EncerrarOrc = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.LVOrcManutencao = New WindowsControl.ListViewMWW()
        Me.CMOrcManutencao = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepetirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.OrcamentosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrcAbertosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrcFechadosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ControloOrcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.EncerrarOrcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.SLOrcManutencao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BarraFerramentas.SuspendLayout()
        Me.CMOrcManutencao.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Repetir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Orcamentos, Me.Sep3, Me.ControloOrc, Me.Sep4, Me.EncerrarOrc, Me.Sep5})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(772, 31)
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
        'Orcamentos
        '
        Me.Orcamentos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Orcamentos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrcAbertos, Me.OrcFechados})
        Me.Orcamentos.Image = CType(resources.GetObject("Orcamentos.Image"), System.Drawing.Image)
        Me.Orcamentos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Orcamentos.Name = "Orcamentos"
        Me.Orcamentos.Size = New System.Drawing.Size(88, 28)
        Me.Orcamentos.Text = "Orçamentos"
        '
        'OrcAbertos
        '
        Me.OrcAbertos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OrcAbertos.Name = "OrcAbertos"
        Me.OrcAbertos.Size = New System.Drawing.Size(152, 22)
        Me.OrcAbertos.Text = "Abertos"
        '
        'OrcFechados
        '
        Me.OrcFechados.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OrcFechados.Name = "OrcFechados"
        Me.OrcFechados.Size = New System.Drawing.Size(152, 22)
        Me.OrcFechados.Text = "Encerrados"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'ControloOrc
        '
        Me.ControloOrc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ControloOrc.Image = CType(resources.GetObject("ControloOrc.Image"), System.Drawing.Image)
        Me.ControloOrc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ControloOrc.Name = "ControloOrc"
        Me.ControloOrc.Size = New System.Drawing.Size(28, 28)
        Me.ControloOrc.Text = "Controlo Orçamental"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'EncerrarOrc
        '
        Me.EncerrarOrc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EncerrarOrc.Image = CType(resources.GetObject("EncerrarOrc.Image"), System.Drawing.Image)
        Me.EncerrarOrc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EncerrarOrc.Name = "EncerrarOrc"
        Me.EncerrarOrc.Size = New System.Drawing.Size(28, 28)
        Me.EncerrarOrc.Text = "Encerrar Orçamento"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'LVOrcManutencao
        '
        Me.LVOrcManutencao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVOrcManutencao.ContextMenuStrip = Me.CMOrcManutencao
        Me.LVOrcManutencao.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOrcManutencao.FullRowSelect = True
        Me.LVOrcManutencao.HideSelection = False
        Me.LVOrcManutencao.Location = New System.Drawing.Point(12, 40)
        Me.LVOrcManutencao.MultiSelect = False
        Me.LVOrcManutencao.Name = "LVOrcManutencao"
        Me.LVOrcManutencao.ShowItemToolTips = True
        Me.LVOrcManutencao.Size = New System.Drawing.Size(748, 390)
        Me.LVOrcManutencao.TabIndex = 1
        Me.LVOrcManutencao.UseCompatibleStateImageBehavior = False
        Me.LVOrcManutencao.View = System.Windows.Forms.View.Details
        '
        'CMOrcManutencao
        '
        Me.CMOrcManutencao.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.RepetirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.OrcamentosMenuItem, Me.Sep3MenuItem, Me.ControloOrcMenuItem, Me.Sep4MenuItem, Me.EncerrarOrcMenuItem})
        Me.CMOrcManutencao.Name = "ContextMenuStrip1"
        Me.CMOrcManutencao.Size = New System.Drawing.Size(187, 204)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'RepetirMenuItem
        '
        Me.RepetirMenuItem.Image = CType(resources.GetObject("RepetirMenuItem.Image"), System.Drawing.Image)
        Me.RepetirMenuItem.Name = "RepetirMenuItem"
        Me.RepetirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.RepetirMenuItem.Text = "Repetir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(183, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(183, 6)
        '
        'OrcamentosMenuItem
        '
        Me.OrcamentosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrcAbertosMenuItem, Me.OrcFechadosMenuItem})
        Me.OrcamentosMenuItem.Name = "OrcamentosMenuItem"
        Me.OrcamentosMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.OrcamentosMenuItem.Text = "Orçamentos"
        '
        'OrcAbertosMenuItem
        '
        Me.OrcAbertosMenuItem.Name = "OrcAbertosMenuItem"
        Me.OrcAbertosMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.OrcAbertosMenuItem.Text = "Abertos"
        '
        'OrcFechadosMenuItem
        '
        Me.OrcFechadosMenuItem.Name = "OrcFechadosMenuItem"
        Me.OrcFechadosMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.OrcFechadosMenuItem.Text = "Encerrados"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(183, 6)
        '
        'ControloOrcMenuItem
        '
        Me.ControloOrcMenuItem.Image = CType(resources.GetObject("ControloOrcMenuItem.Image"), System.Drawing.Image)
        Me.ControloOrcMenuItem.Name = "ControloOrcMenuItem"
        Me.ControloOrcMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ControloOrcMenuItem.Text = "Controlo Orçamental"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(183, 6)
        '
        'EncerrarOrcMenuItem
        '
        Me.EncerrarOrcMenuItem.Image = CType(resources.GetObject("EncerrarOrcMenuItem.Image"), System.Drawing.Image)
        Me.EncerrarOrcMenuItem.Name = "EncerrarOrcMenuItem"
        Me.EncerrarOrcMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.EncerrarOrcMenuItem.Text = "Encerrar Orçamento"
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLOrcManutencao})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 444)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(772, 22)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 2
        '
        'SLOrcManutencao
        '
        Me.SLOrcManutencao.AutoSize = False
        Me.SLOrcManutencao.BackColor = System.Drawing.SystemColors.Control
        Me.SLOrcManutencao.ForeColor = System.Drawing.Color.DimGray
        Me.SLOrcManutencao.Name = "SLOrcManutencao"
        Me.SLOrcManutencao.Size = New System.Drawing.Size(450, 17)
        Me.SLOrcManutencao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OrcManutencao
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(772, 466)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.LVOrcManutencao)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 380)
        Me.Name = "OrcManutencao"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orçamentos Manutenção"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.CMOrcManutencao.ResumeLayout(False)
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LVOrcManutencao As WindowsControl.ListViewMWW
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents SLOrcManutencao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMOrcManutencao As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Repetir As System.Windows.Forms.ToolStripButton
    Friend WithEvents RepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControloOrc As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ControloOrcMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EncerrarOrc As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EncerrarOrcMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Orcamentos As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OrcAbertos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrcFechados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrcamentosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OrcAbertosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrcFechadosMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
