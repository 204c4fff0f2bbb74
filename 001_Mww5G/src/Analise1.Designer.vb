<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Analise1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Analise1))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.IncluirInd = New System.Windows.Forms.ToolStripSplitButton()
        Me.IncSimples = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncComposto = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Calcular = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LVAnalise = New WindowsControl.ListViewMWW()
        Me.CMAnalise = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirIndMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncSimplesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncCompostoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.CalcularMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.CMAnalise.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.IncluirInd, Me.Abrir, Me.Excluir, Me.Sep1, Me.Calcular, Me.Sep2, Me.Imprimir, Me.Sep3})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(492, 31)
        Me.BarraFerramentas.TabIndex = 0
        Me.BarraFerramentas.Text = "ToolStrip1"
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
        'IncluirInd
        '
        Me.IncluirInd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.IncluirInd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncSimples, Me.IncComposto})
        Me.IncluirInd.Image = CType(resources.GetObject("IncluirInd.Image"), System.Drawing.Image)
        Me.IncluirInd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IncluirInd.Name = "IncluirInd"
        Me.IncluirInd.Size = New System.Drawing.Size(40, 28)
        Me.IncluirInd.Text = "Novo"
        '
        'IncSimples
        '
        Me.IncSimples.Name = "IncSimples"
        Me.IncSimples.Size = New System.Drawing.Size(130, 22)
        Me.IncSimples.Text = "Simples"
        '
        'IncComposto
        '
        Me.IncComposto.Name = "IncComposto"
        Me.IncComposto.Size = New System.Drawing.Size(130, 22)
        Me.IncComposto.Text = "Composto"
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
        'Calcular
        '
        Me.Calcular.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Calcular.Image = CType(resources.GetObject("Calcular.Image"), System.Drawing.Image)
        Me.Calcular.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Calcular.Name = "Calcular"
        Me.Calcular.Size = New System.Drawing.Size(28, 28)
        Me.Calcular.Text = "Calcular"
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
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 324)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(492, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 1
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'LVAnalise
        '
        Me.LVAnalise.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVAnalise.ContextMenuStrip = Me.CMAnalise
        Me.LVAnalise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVAnalise.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVAnalise.FullRowSelect = True
        Me.LVAnalise.HideSelection = False
        Me.LVAnalise.Location = New System.Drawing.Point(0, 31)
        Me.LVAnalise.MultiSelect = False
        Me.LVAnalise.Name = "LVAnalise"
        Me.LVAnalise.ShowItemToolTips = True
        Me.LVAnalise.Size = New System.Drawing.Size(492, 293)
        Me.LVAnalise.TabIndex = 2
        Me.LVAnalise.UseCompatibleStateImageBehavior = False
        '
        'CMAnalise
        '
        Me.CMAnalise.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.IncluirIndMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.CalcularMenuItem, Me.Sep2MenuItem, Me.ImprimirMenuItem})
        Me.CMAnalise.Name = "ContextMenuStrip1"
        Me.CMAnalise.Size = New System.Drawing.Size(162, 148)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'IncluirIndMenuItem
        '
        Me.IncluirIndMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncSimplesMenuItem, Me.IncCompostoMenuItem})
        Me.IncluirIndMenuItem.Image = CType(resources.GetObject("IncluirIndMenuItem.Image"), System.Drawing.Image)
        Me.IncluirIndMenuItem.Name = "IncluirIndMenuItem"
        Me.IncluirIndMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirIndMenuItem.Text = "Novo"
        '
        'IncSimplesMenuItem
        '
        Me.IncSimplesMenuItem.Name = "IncSimplesMenuItem"
        Me.IncSimplesMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.IncSimplesMenuItem.Text = "Simples"
        '
        'IncCompostoMenuItem
        '
        Me.IncCompostoMenuItem.Name = "IncCompostoMenuItem"
        Me.IncCompostoMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.IncCompostoMenuItem.Text = "Composto"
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
        'CalcularMenuItem
        '
        Me.CalcularMenuItem.Image = CType(resources.GetObject("CalcularMenuItem.Image"), System.Drawing.Image)
        Me.CalcularMenuItem.Name = "CalcularMenuItem"
        Me.CalcularMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.CalcularMenuItem.Text = "Calcular"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Analise1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(492, 346)
        Me.Controls.Add(Me.LVAnalise)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 250)
        Me.Name = "Analise1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Analise1"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.CMAnalise.ResumeLayout(False)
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
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LVAnalise As WindowsControl.ListViewMWW
    Friend WithEvents CMAnalise As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Calcular As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalcularMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents IncluirInd As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents IncSimples As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncComposto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirIndMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncSimplesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncCompostoMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
