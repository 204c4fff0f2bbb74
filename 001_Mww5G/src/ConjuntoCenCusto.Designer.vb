<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoCenCusto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoCenCusto))
        Me.TB1 = New System.Windows.Forms.TabControl()
        Me.TBCriterio = New System.Windows.Forms.TabPage()
        Me.GBCriterio = New System.Windows.Forms.GroupBox()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Incluir = New System.Windows.Forms.Button()
        Me.LVCriterio = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBResultado = New System.Windows.Forms.TabPage()
        Me.GBResultado = New System.Windows.Forms.GroupBox()
        Me.LBResult = New System.Windows.Forms.Label()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.LVResultado = New WindowsControl.ListViewMWW()
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TB1.SuspendLayout()
        Me.TBCriterio.SuspendLayout()
        Me.GBCriterio.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.TBResultado.SuspendLayout()
        Me.GBResultado.SuspendLayout()
        Me.BarraFerramentas.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.Controls.Add(Me.TBCriterio)
        Me.TB1.Controls.Add(Me.TBResultado)
        Me.TB1.Location = New System.Drawing.Point(10, 40)
        Me.TB1.Name = "TB1"
        Me.TB1.SelectedIndex = 0
        Me.TB1.Size = New System.Drawing.Size(640, 360)
        Me.TB1.TabIndex = 0
        '
        'TBCriterio
        '
        Me.TBCriterio.Controls.Add(Me.GBCriterio)
        Me.TBCriterio.Location = New System.Drawing.Point(4, 22)
        Me.TBCriterio.Name = "TBCriterio"
        Me.TBCriterio.Padding = New System.Windows.Forms.Padding(3)
        Me.TBCriterio.Size = New System.Drawing.Size(632, 334)
        Me.TBCriterio.TabIndex = 0
        Me.TBCriterio.Text = "Critério"
        Me.TBCriterio.UseVisualStyleBackColor = True
        '
        'GBCriterio
        '
        Me.GBCriterio.Controls.Add(Me.Excluir)
        Me.GBCriterio.Controls.Add(Me.Abrir)
        Me.GBCriterio.Controls.Add(Me.Incluir)
        Me.GBCriterio.Controls.Add(Me.LVCriterio)
        Me.GBCriterio.Location = New System.Drawing.Point(10, 10)
        Me.GBCriterio.Name = "GBCriterio"
        Me.GBCriterio.Size = New System.Drawing.Size(608, 312)
        Me.GBCriterio.TabIndex = 0
        Me.GBCriterio.TabStop = False
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(84, 270)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 3
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(51, 270)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 2
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Incluir
        '
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Location = New System.Drawing.Point(18, 270)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(27, 23)
        Me.Incluir.TabIndex = 1
        Me.Incluir.UseVisualStyleBackColor = True
        '
        'LVCriterio
        '
        Me.LVCriterio.ContextMenuStrip = Me.CMListagem
        Me.LVCriterio.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVCriterio.FullRowSelect = True
        Me.LVCriterio.HideSelection = False
        Me.LVCriterio.Location = New System.Drawing.Point(18, 32)
        Me.LVCriterio.MultiSelect = False
        Me.LVCriterio.Name = "LVCriterio"
        Me.LVCriterio.ShowItemToolTips = True
        Me.LVCriterio.Size = New System.Drawing.Size(570, 220)
        Me.LVCriterio.TabIndex = 0
        Me.LVCriterio.UseCompatibleStateImageBehavior = False
        Me.LVCriterio.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.ImprimirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(162, 92)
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
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'TBResultado
        '
        Me.TBResultado.Controls.Add(Me.GBResultado)
        Me.TBResultado.Location = New System.Drawing.Point(4, 22)
        Me.TBResultado.Name = "TBResultado"
        Me.TBResultado.Padding = New System.Windows.Forms.Padding(3)
        Me.TBResultado.Size = New System.Drawing.Size(632, 334)
        Me.TBResultado.TabIndex = 1
        Me.TBResultado.Text = "Resultado"
        Me.TBResultado.UseVisualStyleBackColor = True
        '
        'GBResultado
        '
        Me.GBResultado.Controls.Add(Me.LBResult)
        Me.GBResultado.Controls.Add(Me.Imprimir)
        Me.GBResultado.Controls.Add(Me.LVResultado)
        Me.GBResultado.Location = New System.Drawing.Point(10, 10)
        Me.GBResultado.Name = "GBResultado"
        Me.GBResultado.Size = New System.Drawing.Size(608, 312)
        Me.GBResultado.TabIndex = 0
        Me.GBResultado.TabStop = False
        '
        'LBResult
        '
        Me.LBResult.AutoSize = True
        Me.LBResult.Location = New System.Drawing.Point(60, 276)
        Me.LBResult.Name = "LBResult"
        Me.LBResult.Size = New System.Drawing.Size(0, 13)
        Me.LBResult.TabIndex = 2
        '
        'Imprimir
        '
        Me.Imprimir.Image = CType(resources.GetObject("Imprimir.Image"), System.Drawing.Image)
        Me.Imprimir.Location = New System.Drawing.Point(18, 270)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(27, 23)
        Me.Imprimir.TabIndex = 1
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'LVResultado
        '
        Me.LVResultado.ContextMenuStrip = Me.CMListagem
        Me.LVResultado.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVResultado.FullRowSelect = True
        Me.LVResultado.HideSelection = False
        Me.LVResultado.Location = New System.Drawing.Point(18, 32)
        Me.LVResultado.MultiSelect = False
        Me.LVResultado.Name = "LVResultado"
        Me.LVResultado.ShowItemToolTips = True
        Me.LVResultado.Size = New System.Drawing.Size(570, 220)
        Me.LVResultado.TabIndex = 0
        Me.LVResultado.UseCompatibleStateImageBehavior = False
        Me.LVResultado.View = System.Windows.Forms.View.Details
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(662, 31)
        Me.BarraFerramentas.TabIndex = 1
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
        Me.Procurar.Size = New System.Drawing.Size(79, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'ConjuntoCenCusto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(662, 408)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.TB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoCenCusto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Centros Custo"
        Me.TB1.ResumeLayout(False)
        Me.TBCriterio.ResumeLayout(False)
        Me.GBCriterio.ResumeLayout(False)
        Me.CMListagem.ResumeLayout(False)
        Me.TBResultado.ResumeLayout(False)
        Me.GBResultado.ResumeLayout(False)
        Me.GBResultado.PerformLayout()
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBCriterio As System.Windows.Forms.TabPage
    Friend WithEvents TBResultado As System.Windows.Forms.TabPage
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBResultado As System.Windows.Forms.GroupBox
    Friend WithEvents GBCriterio As System.Windows.Forms.GroupBox
    Friend WithEvents Excluir As System.Windows.Forms.Button
    Friend WithEvents Abrir As System.Windows.Forms.Button
    Friend WithEvents Incluir As System.Windows.Forms.Button
    Public WithEvents LVCriterio As WindowsControl.ListViewMWW
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Public WithEvents LVResultado As WindowsControl.ListViewMWW
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LBResult As System.Windows.Forms.Label
End Class
