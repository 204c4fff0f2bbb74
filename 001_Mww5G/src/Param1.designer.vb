Partial Class Param1
    Inherits System.Windows.Forms.Form

    'Windows Form Designer generated code
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Param1))
        Me.CMArvore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RepetirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.AnalisesMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.TemposMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TmpRequeridoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TmpFuncionamentoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TmpSep1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.TmpIndisponibilidadeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.LimparMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep6MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.VaiParaMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep7MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.ExpandirMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Incluir = New System.Windows.Forms.ToolStripButton
        Me.Abrir = New System.Windows.Forms.ToolStripButton
        Me.Repetir = New System.Windows.Forms.ToolStripButton
        Me.Excluir = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Imprimir = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.Analises = New System.Windows.Forms.ToolStripButton
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator
        Me.Tempos = New System.Windows.Forms.ToolStripSplitButton
        Me.TmpRequerido = New System.Windows.Forms.ToolStripMenuItem
        Me.TmpFuncionamento = New System.Windows.Forms.ToolStripMenuItem
        Me.TmpSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.TmpIndisponibilidade = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator
        Me.ProcurarPor = New System.Windows.Forms.ToolStripTextBox
        Me.Procurar = New System.Windows.Forms.ToolStripButton
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator
        Me.Conjunto = New System.Windows.Forms.ToolStripButton
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator
        Me.Limpar = New System.Windows.Forms.ToolStripButton
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator
        Me.VaiPara = New System.Windows.Forms.ToolStripButton
        Me.Sep8 = New System.Windows.Forms.ToolStripSeparator
        Me.BarraEstado = New System.Windows.Forms.StatusStrip
        Me.SLNivel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.SLNivel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.TVParam = New WindowsControl.TreeViewMS
        Me.CMArvore.SuspendLayout()
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'CMArvore
        '
        Me.CMArvore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.RepetirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.AnalisesMenuItem, Me.Sep3MenuItem, Me.TemposMenuItem, Me.Sep4MenuItem, Me.ConjuntoMenuItem, Me.Sep5MenuItem, Me.LimparMenuItem, Me.Sep6MenuItem, Me.VaiParaMenuItem, Me.Sep7MenuItem, Me.ExpandirMenuItem})
        Me.CMArvore.Name = "ContextMenuStrip"
        Me.CMArvore.Size = New System.Drawing.Size(181, 310)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'RepetirMenuItem
        '
        Me.RepetirMenuItem.Image = CType(resources.GetObject("RepetirMenuItem.Image"), System.Drawing.Image)
        Me.RepetirMenuItem.Name = "RepetirMenuItem"
        Me.RepetirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.RepetirMenuItem.Text = "Repetir"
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
        'AnalisesMenuItem
        '
        Me.AnalisesMenuItem.Image = CType(resources.GetObject("AnalisesMenuItem.Image"), System.Drawing.Image)
        Me.AnalisesMenuItem.Name = "AnalisesMenuItem"
        Me.AnalisesMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AnalisesMenuItem.Text = "Análises"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'TemposMenuItem
        '
        Me.TemposMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TmpRequeridoMenuItem, Me.TmpFuncionamentoMenuItem, Me.TmpSep1MenuItem, Me.TmpIndisponibilidadeMenuItem})
        Me.TemposMenuItem.Image = CType(resources.GetObject("TemposMenuItem.Image"), System.Drawing.Image)
        Me.TemposMenuItem.Name = "TemposMenuItem"
        Me.TemposMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TemposMenuItem.Text = "Tempos"
        '
        'TmpRequeridoMenuItem
        '
        Me.TmpRequeridoMenuItem.Image = CType(resources.GetObject("TmpRequeridoMenuItem.Image"), System.Drawing.Image)
        Me.TmpRequeridoMenuItem.Name = "TmpRequeridoMenuItem"
        Me.TmpRequeridoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TmpRequeridoMenuItem.Text = "Tempo Requerido"
        '
        'TmpFuncionamentoMenuItem
        '
        Me.TmpFuncionamentoMenuItem.Image = CType(resources.GetObject("TmpFuncionamentoMenuItem.Image"), System.Drawing.Image)
        Me.TmpFuncionamentoMenuItem.Name = "TmpFuncionamentoMenuItem"
        Me.TmpFuncionamentoMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TmpFuncionamentoMenuItem.Text = "Tempo Funcionamento"
        '
        'TmpSep1MenuItem
        '
        Me.TmpSep1MenuItem.Name = "TmpSep1MenuItem"
        Me.TmpSep1MenuItem.Size = New System.Drawing.Size(194, 6)
        '
        'TmpIndisponibilidadeMenuItem
        '
        Me.TmpIndisponibilidadeMenuItem.Image = CType(resources.GetObject("TmpIndisponibilidadeMenuItem.Image"), System.Drawing.Image)
        Me.TmpIndisponibilidadeMenuItem.Name = "TmpIndisponibilidadeMenuItem"
        Me.TmpIndisponibilidadeMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TmpIndisponibilidadeMenuItem.Text = "Indisponibilidades"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'LimparMenuItem
        '
        Me.LimparMenuItem.Image = CType(resources.GetObject("LimparMenuItem.Image"), System.Drawing.Image)
        Me.LimparMenuItem.Name = "LimparMenuItem"
        Me.LimparMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LimparMenuItem.Text = "Limpar Filtro"
        '
        'Sep6MenuItem
        '
        Me.Sep6MenuItem.Name = "Sep6MenuItem"
        Me.Sep6MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'VaiParaMenuItem
        '
        Me.VaiParaMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VaiParaMenuItem.Image = CType(resources.GetObject("VaiParaMenuItem.Image"), System.Drawing.Image)
        Me.VaiParaMenuItem.Name = "VaiParaMenuItem"
        Me.VaiParaMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.VaiParaMenuItem.Text = "Vai Para"
        '
        'Sep7MenuItem
        '
        Me.Sep7MenuItem.Name = "Sep7MenuItem"
        Me.Sep7MenuItem.Size = New System.Drawing.Size(177, 6)
        '
        'ExpandirMenuItem
        '
        Me.ExpandirMenuItem.Image = CType(resources.GetObject("ExpandirMenuItem.Image"), System.Drawing.Image)
        Me.ExpandirMenuItem.Name = "ExpandirMenuItem"
        Me.ExpandirMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExpandirMenuItem.Text = "Expandir Tudo"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Repetir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Analises, Me.Sep3, Me.Tempos, Me.Sep4, Me.ProcurarPor, Me.Procurar, Me.Sep5, Me.Conjunto, Me.Sep6, Me.Limpar, Me.Sep7, Me.VaiPara, Me.Sep8})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(654, 31)
        Me.BarraFerramentas.TabIndex = 1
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
        'Analises
        '
        Me.Analises.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Analises.Image = CType(resources.GetObject("Analises.Image"), System.Drawing.Image)
        Me.Analises.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Analises.Name = "Analises"
        Me.Analises.Size = New System.Drawing.Size(28, 28)
        Me.Analises.Text = "Análises"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'Tempos
        '
        Me.Tempos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tempos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TmpRequerido, Me.TmpFuncionamento, Me.TmpSep1, Me.TmpIndisponibilidade})
        Me.Tempos.Image = CType(resources.GetObject("Tempos.Image"), System.Drawing.Image)
        Me.Tempos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tempos.Name = "Tempos"
        Me.Tempos.Size = New System.Drawing.Size(64, 28)
        Me.Tempos.Text = "Tempos"
        '
        'TmpRequerido
        '
        Me.TmpRequerido.Image = CType(resources.GetObject("TmpRequerido.Image"), System.Drawing.Image)
        Me.TmpRequerido.Name = "TmpRequerido"
        Me.TmpRequerido.Size = New System.Drawing.Size(197, 22)
        Me.TmpRequerido.Text = "Tempo Requerido"
        '
        'TmpFuncionamento
        '
        Me.TmpFuncionamento.Image = CType(resources.GetObject("TmpFuncionamento.Image"), System.Drawing.Image)
        Me.TmpFuncionamento.Name = "TmpFuncionamento"
        Me.TmpFuncionamento.Size = New System.Drawing.Size(197, 22)
        Me.TmpFuncionamento.Text = "Tempo Funcionamento"
        '
        'TmpSep1
        '
        Me.TmpSep1.Name = "TmpSep1"
        Me.TmpSep1.Size = New System.Drawing.Size(194, 6)
        '
        'TmpIndisponibilidade
        '
        Me.TmpIndisponibilidade.Image = CType(resources.GetObject("TmpIndisponibilidade.Image"), System.Drawing.Image)
        Me.TmpIndisponibilidade.Name = "TmpIndisponibilidade"
        Me.TmpIndisponibilidade.Size = New System.Drawing.Size(197, 22)
        Me.TmpIndisponibilidade.Text = "Indisponibilidades"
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
        'Procurar
        '
        Me.Procurar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(28, 28)
        Me.Procurar.Text = "Procurar"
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
        'Limpar
        '
        Me.Limpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Limpar.Image = CType(resources.GetObject("Limpar.Image"), System.Drawing.Image)
        Me.Limpar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpar.Name = "Limpar"
        Me.Limpar.Size = New System.Drawing.Size(78, 28)
        Me.Limpar.Text = "Limpar Filtro"
        '
        'Sep7
        '
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(6, 31)
        '
        'VaiPara
        '
        Me.VaiPara.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.VaiPara.Image = CType(resources.GetObject("VaiPara.Image"), System.Drawing.Image)
        Me.VaiPara.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VaiPara.Name = "VaiPara"
        Me.VaiPara.Size = New System.Drawing.Size(76, 28)
        Me.VaiPara.Text = "Vai Para"
        '
        'Sep8
        '
        Me.Sep8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep8.Name = "Sep8"
        Me.Sep8.Size = New System.Drawing.Size(6, 31)
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLNivel1, Me.SLNivel2})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 413)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(654, 29)
        Me.BarraEstado.SizingGrip = False
        Me.BarraEstado.TabIndex = 2
        '
        'SLNivel1
        '
        Me.SLNivel1.BackColor = System.Drawing.SystemColors.Control
        Me.SLNivel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.SLNivel1.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.SLNivel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SLNivel1.ForeColor = System.Drawing.Color.DimGray
        Me.SLNivel1.Name = "SLNivel1"
        Me.SLNivel1.Size = New System.Drawing.Size(4, 24)
        Me.SLNivel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SLNivel2
        '
        Me.SLNivel2.AutoSize = False
        Me.SLNivel2.BackColor = System.Drawing.SystemColors.Control
        Me.SLNivel2.ForeColor = System.Drawing.Color.DimGray
        Me.SLNivel2.Name = "SLNivel2"
        Me.SLNivel2.Size = New System.Drawing.Size(350, 24)
        Me.SLNivel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TVParam
        '
        Me.TVParam.BackColor = System.Drawing.Color.White
        Me.TVParam.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TVParam.ContextMenuStrip = Me.CMArvore
        Me.TVParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVParam.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVParam.ForeColor = System.Drawing.Color.Black
        Me.TVParam.HideSelection = False
        Me.TVParam.ImageIndex = 0
        Me.TVParam.ImageList = Me.ImageList
        Me.TVParam.Location = New System.Drawing.Point(0, 31)
        Me.TVParam.Name = "TVParam"
        Me.TVParam.SelectedImageIndex = 0
        Me.TVParam.SelectedNodes = CType(resources.GetObject("TVParam.SelectedNodes"), System.Collections.ArrayList)
        Me.TVParam.ShowLines = False
        Me.TVParam.ShowNodeToolTips = True
        Me.TVParam.Size = New System.Drawing.Size(654, 382)
        Me.TVParam.TabIndex = 3
        '
        'Param1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(654, 442)
        Me.Controls.Add(Me.TVParam)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(620, 350)
        Me.Name = "Param1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Param1"
        Me.CMArvore.ResumeLayout(False)
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CMArvore As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VaiParaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep7MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VaiPara As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
End Class
