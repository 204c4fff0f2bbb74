<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StockArmazens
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StockArmazens))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Substituir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.Registo = New System.Windows.Forms.ToolStripLabel()
        Me.MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.SLArmazens = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SLArtigosSubstitutos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SubstituirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.LVArmazens = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.CustoMedio = New System.Windows.Forms.Label()
        Me.LBCustoMedio = New System.Windows.Forms.Label()
        Me.Existencia = New System.Windows.Forms.Label()
        Me.LBExistencia = New System.Windows.Forms.Label()
        Me.SCStocks = New System.Windows.Forms.SplitContainer()
        Me.LVSubstitutos = New WindowsControl.ListViewMWW()
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        CType(Me.SCStocks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCStocks.Panel1.SuspendLayout()
        Me.SCStocks.Panel2.SuspendLayout()
        Me.SCStocks.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Substituir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep3})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(792, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Substituir
        '
        Me.Substituir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Substituir.Image = CType(resources.GetObject("Substituir.Image"), System.Drawing.Image)
        Me.Substituir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Substituir.Name = "Substituir"
        Me.Substituir.Size = New System.Drawing.Size(28, 28)
        Me.Substituir.Text = "Substituir Artigo"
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
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLArmazens, Me.SLArtigosSubstitutos})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 519)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(792, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 8
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'SLArmazens
        '
        Me.SLArmazens.AutoSize = False
        Me.SLArmazens.BackColor = System.Drawing.SystemColors.Control
        Me.SLArmazens.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.SLArmazens.ForeColor = System.Drawing.Color.DimGray
        Me.SLArmazens.Name = "SLArmazens"
        Me.SLArmazens.Size = New System.Drawing.Size(300, 17)
        Me.SLArmazens.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SLArtigosSubstitutos
        '
        Me.SLArtigosSubstitutos.ForeColor = System.Drawing.Color.DimGray
        Me.SLArtigosSubstitutos.Name = "SLArtigosSubstitutos"
        Me.SLArtigosSubstitutos.Size = New System.Drawing.Size(0, 17)
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubstituirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(162, 54)
        '
        'SubstituirMenuItem
        '
        Me.SubstituirMenuItem.Image = CType(resources.GetObject("SubstituirMenuItem.Image"), System.Drawing.Image)
        Me.SubstituirMenuItem.Name = "SubstituirMenuItem"
        Me.SubstituirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.SubstituirMenuItem.Text = "Substituir Artigo"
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
        'CodArtigo
        '
        Me.CodArtigo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(98, 50)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(440, 20)
        Me.CodArtigo.TabIndex = 2
        '
        'Artigo
        '
        Me.Artigo.BackColor = System.Drawing.SystemColors.Control
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(12, 48)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(80, 23)
        Me.Artigo.TabIndex = 1
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = False
        '
        'LVArmazens
        '
        Me.LVArmazens.ContextMenuStrip = Me.CMListagem
        Me.LVArmazens.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVArmazens.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArmazens.FullRowSelect = True
        Me.LVArmazens.HideSelection = False
        Me.LVArmazens.Location = New System.Drawing.Point(0, 0)
        Me.LVArmazens.MultiSelect = False
        Me.LVArmazens.Name = "LVArmazens"
        Me.LVArmazens.ShowItemToolTips = True
        Me.LVArmazens.Size = New System.Drawing.Size(766, 270)
        Me.LVArmazens.SmallImageList = Me.ImageList
        Me.LVArmazens.TabIndex = 0
        Me.LVArmazens.UseCompatibleStateImageBehavior = False
        Me.LVArmazens.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'CustoMedio
        '
        Me.CustoMedio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CustoMedio.BackColor = System.Drawing.Color.White
        Me.CustoMedio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoMedio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoMedio.Location = New System.Drawing.Point(678, 50)
        Me.CustoMedio.Name = "CustoMedio"
        Me.CustoMedio.Size = New System.Drawing.Size(100, 20)
        Me.CustoMedio.TabIndex = 6
        Me.CustoMedio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBCustoMedio
        '
        Me.LBCustoMedio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBCustoMedio.AutoSize = True
        Me.LBCustoMedio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoMedio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoMedio.Location = New System.Drawing.Point(675, 34)
        Me.LBCustoMedio.Name = "LBCustoMedio"
        Me.LBCustoMedio.Size = New System.Drawing.Size(81, 13)
        Me.LBCustoMedio.TabIndex = 5
        Me.LBCustoMedio.Text = "Custo Médio:"
        Me.LBCustoMedio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Existencia
        '
        Me.Existencia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Existencia.BackColor = System.Drawing.Color.White
        Me.Existencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Existencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Existencia.Location = New System.Drawing.Point(558, 50)
        Me.Existencia.Name = "Existencia"
        Me.Existencia.Size = New System.Drawing.Size(100, 20)
        Me.Existencia.TabIndex = 4
        Me.Existencia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBExistencia
        '
        Me.LBExistencia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBExistencia.AutoSize = True
        Me.LBExistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBExistencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBExistencia.Location = New System.Drawing.Point(555, 34)
        Me.LBExistencia.Name = "LBExistencia"
        Me.LBExistencia.Size = New System.Drawing.Size(69, 13)
        Me.LBExistencia.TabIndex = 3
        Me.LBExistencia.Text = "Existência:"
        Me.LBExistencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SCStocks
        '
        Me.SCStocks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCStocks.Location = New System.Drawing.Point(12, 88)
        Me.SCStocks.Name = "SCStocks"
        Me.SCStocks.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SCStocks.Panel1
        '
        Me.SCStocks.Panel1.Controls.Add(Me.LVArmazens)
        Me.SCStocks.Panel1MinSize = 70
        '
        'SCStocks.Panel2
        '
        Me.SCStocks.Panel2.Controls.Add(Me.LVSubstitutos)
        Me.SCStocks.Panel2MinSize = 70
        Me.SCStocks.Size = New System.Drawing.Size(766, 410)
        Me.SCStocks.SplitterDistance = 270
        Me.SCStocks.SplitterWidth = 6
        Me.SCStocks.TabIndex = 7
        Me.SCStocks.TabStop = False
        '
        'LVSubstitutos
        '
        Me.LVSubstitutos.ContextMenuStrip = Me.CMListagem
        Me.LVSubstitutos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVSubstitutos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVSubstitutos.FullRowSelect = True
        Me.LVSubstitutos.HideSelection = False
        Me.LVSubstitutos.Location = New System.Drawing.Point(0, 0)
        Me.LVSubstitutos.MultiSelect = False
        Me.LVSubstitutos.Name = "LVSubstitutos"
        Me.LVSubstitutos.Size = New System.Drawing.Size(766, 134)
        Me.LVSubstitutos.SmallImageList = Me.ImageList
        Me.LVSubstitutos.TabIndex = 0
        Me.LVSubstitutos.UseCompatibleStateImageBehavior = False
        Me.LVSubstitutos.View = System.Windows.Forms.View.Details
        '
        'StockArmazens
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(792, 541)
        Me.Controls.Add(Me.SCStocks)
        Me.Controls.Add(Me.CustoMedio)
        Me.Controls.Add(Me.LBCustoMedio)
        Me.Controls.Add(Me.Existencia)
        Me.Controls.Add(Me.LBExistencia)
        Me.Controls.Add(Me.CodArtigo)
        Me.Controls.Add(Me.Artigo)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 380)
        Me.Name = "StockArmazens"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stocks Armazém"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.SCStocks.Panel1.ResumeLayout(False)
        Me.SCStocks.Panel2.ResumeLayout(False)
        CType(Me.SCStocks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCStocks.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SLArmazens As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMListagem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents LVArmazens As WindowsControl.ListViewMWW
    Friend WithEvents CustoMedio As System.Windows.Forms.Label
    Friend WithEvents LBCustoMedio As System.Windows.Forms.Label
    Friend WithEvents Existencia As System.Windows.Forms.Label
    Friend WithEvents LBExistencia As System.Windows.Forms.Label
    Friend WithEvents SCStocks As System.Windows.Forms.SplitContainer
    Friend WithEvents LVSubstitutos As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents SLArtigosSubstitutos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Substituir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubstituirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
End Class
