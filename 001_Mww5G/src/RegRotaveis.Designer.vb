<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegRotaveis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegRotaveis))
        Me.TVObjectos = New WindowsControl.TreeViewMS()
        Me.CMRotaveis = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AdicionarMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoverMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetalhesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Adicionar = New System.Windows.Forms.Button()
        Me.Remover = New System.Windows.Forms.Button()
        Me.Detalhes = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.OK = New System.Windows.Forms.Button()
        Me.CMRotaveis.SuspendLayout()
        Me.SuspendLayout()
        '
        'TVObjectos
        '
        Me.TVObjectos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TVObjectos.ContextMenuStrip = Me.CMRotaveis
        Me.TVObjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVObjectos.HideSelection = False
        Me.TVObjectos.ImageIndex = 0
        Me.TVObjectos.ImageList = Me.ImageList
        Me.TVObjectos.Location = New System.Drawing.Point(12, 20)
        Me.TVObjectos.Name = "TVObjectos"
        Me.TVObjectos.SelectedImageIndex = 0
        Me.TVObjectos.SelectedNodes = CType(resources.GetObject("TVObjectos.SelectedNodes"), System.Collections.ArrayList)
        Me.TVObjectos.ShowLines = False
        Me.TVObjectos.Size = New System.Drawing.Size(660, 520)
        Me.TVObjectos.TabIndex = 0
        '
        'CMRotaveis
        '
        Me.CMRotaveis.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdicionarMenuItem, Me.RemoverMenuItem, Me.DetalhesMenuItem})
        Me.CMRotaveis.Name = "CMRotaveis"
        Me.CMRotaveis.Size = New System.Drawing.Size(146, 70)
        '
        'AdicionarMenuItem
        '
        Me.AdicionarMenuItem.Image = CType(resources.GetObject("AdicionarMenuItem.Image"), System.Drawing.Image)
        Me.AdicionarMenuItem.Name = "AdicionarMenuItem"
        Me.AdicionarMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.AdicionarMenuItem.Text = "Adicionar"
        '
        'RemoverMenuItem
        '
        Me.RemoverMenuItem.Image = CType(resources.GetObject("RemoverMenuItem.Image"), System.Drawing.Image)
        Me.RemoverMenuItem.Name = "RemoverMenuItem"
        Me.RemoverMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.RemoverMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.RemoverMenuItem.Text = "Remover"
        '
        'DetalhesMenuItem
        '
        Me.DetalhesMenuItem.Image = CType(resources.GetObject("DetalhesMenuItem.Image"), System.Drawing.Image)
        Me.DetalhesMenuItem.Name = "DetalhesMenuItem"
        Me.DetalhesMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.DetalhesMenuItem.Text = "Detalhes"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Adicionar
        '
        Me.Adicionar.Image = CType(resources.GetObject("Adicionar.Image"), System.Drawing.Image)
        Me.Adicionar.Location = New System.Drawing.Point(12, 548)
        Me.Adicionar.Name = "Adicionar"
        Me.Adicionar.Size = New System.Drawing.Size(27, 23)
        Me.Adicionar.TabIndex = 1
        Me.Adicionar.UseVisualStyleBackColor = True
        '
        'Remover
        '
        Me.Remover.Image = CType(resources.GetObject("Remover.Image"), System.Drawing.Image)
        Me.Remover.Location = New System.Drawing.Point(46, 548)
        Me.Remover.Name = "Remover"
        Me.Remover.Size = New System.Drawing.Size(27, 23)
        Me.Remover.TabIndex = 2
        Me.Remover.UseVisualStyleBackColor = True
        '
        'Detalhes
        '
        Me.Detalhes.Image = CType(resources.GetObject("Detalhes.Image"), System.Drawing.Image)
        Me.Detalhes.Location = New System.Drawing.Point(80, 548)
        Me.Detalhes.Name = "Detalhes"
        Me.Detalhes.Size = New System.Drawing.Size(27, 23)
        Me.Detalhes.TabIndex = 3
        Me.Detalhes.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Location = New System.Drawing.Point(597, 548)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(516, 548)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'RegRotaveis
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(684, 581)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Detalhes)
        Me.Controls.Add(Me.Remover)
        Me.Controls.Add(Me.Adicionar)
        Me.Controls.Add(Me.TVObjectos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegRotaveis"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rotáveis"
        Me.CMRotaveis.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TVObjectos As WindowsControl.TreeViewMS
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Adicionar As System.Windows.Forms.Button
    Friend WithEvents Remover As System.Windows.Forms.Button
    Friend WithEvents Detalhes As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents CMRotaveis As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AdicionarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoverMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetalhesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents OK As System.Windows.Forms.Button
End Class
