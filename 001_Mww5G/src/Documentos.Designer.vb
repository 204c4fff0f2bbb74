<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Documentos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Documentos))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Registo = New System.Windows.Forms.ToolStripLabel()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMDocumentos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.DocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocTodosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocAtrasadosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.CMFicheiro = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.LVDocumentos = New WindowsControl.ListViewMWW()
        Me.Ficheiro = New System.Windows.Forms.Label()
        Me.GBFicheiro = New System.Windows.Forms.GroupBox()
        Me.FicheiroVerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Documento = New System.Windows.Forms.ToolStripSplitButton()
        Me.DocTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocAtrasados = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.Conjunto = New System.Windows.Forms.ToolStripButton()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.BarraFerramentas.SuspendLayout()
        Me.BarraEstado.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
        Me.CMFicheiro.SuspendLayout()
        Me.GBFicheiro.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.Documento, Me.Sep3, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep4, Me.Conjunto, Me.Sep5, Me.LimparFiltro, Me.Sep6})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(768, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'Registo
        '
        Me.Registo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(0, 28)
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 434)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.BarraEstado.Size = New System.Drawing.Size(768, 22)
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
        'CMDocumentos
        '
        Me.CMDocumentos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.DocumentoMenuItem, Me.Sep3MenuItem, Me.ConjuntoMenuItem, Me.Sep4MenuItem, Me.LimparFiltroMenuItem})
        Me.CMDocumentos.Name = "ContextMenuStrip1"
        Me.CMDocumentos.Size = New System.Drawing.Size(162, 182)
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'DocumentoMenuItem
        '
        Me.DocumentoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DocTodosMenuItem, Me.DocAtrasadosMenuItem})
        Me.DocumentoMenuItem.Name = "DocumentoMenuItem"
        Me.DocumentoMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.DocumentoMenuItem.Text = "Documento"
        '
        'DocTodosMenuItem
        '
        Me.DocTodosMenuItem.Name = "DocTodosMenuItem"
        Me.DocTodosMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.DocTodosMenuItem.Text = "Todos"
        '
        'DocAtrasadosMenuItem
        '
        Me.DocAtrasadosMenuItem.Name = "DocAtrasadosMenuItem"
        Me.DocAtrasadosMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.DocAtrasadosMenuItem.Text = "Atrasados"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'CMFicheiro
        '
        Me.CMFicheiro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FicheiroVerMenuItem})
        Me.CMFicheiro.Name = "ContextMenuStrip2"
        Me.CMFicheiro.Size = New System.Drawing.Size(91, 26)
        '
        'CodObjecto
        '
        Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(98, 40)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(658, 20)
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
        'LVDocumentos
        '
        Me.LVDocumentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVDocumentos.ContextMenuStrip = Me.CMDocumentos
        Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDocumentos.FullRowSelect = True
        Me.LVDocumentos.HideSelection = False
        Me.LVDocumentos.Location = New System.Drawing.Point(12, 78)
        Me.LVDocumentos.MultiSelect = False
        Me.LVDocumentos.Name = "LVDocumentos"
        Me.LVDocumentos.ShowItemToolTips = True
        Me.LVDocumentos.Size = New System.Drawing.Size(744, 277)
        Me.LVDocumentos.SmallImageList = Me.ImageList
        Me.LVDocumentos.TabIndex = 4
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'Ficheiro
        '
        Me.Ficheiro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ficheiro.AutoSize = True
        Me.Ficheiro.ContextMenuStrip = Me.CMFicheiro
        Me.Ficheiro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ficheiro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ficheiro.Location = New System.Drawing.Point(15, 20)
        Me.Ficheiro.Name = "Ficheiro"
        Me.Ficheiro.Size = New System.Drawing.Size(0, 15)
        Me.Ficheiro.TabIndex = 0
        Me.Ficheiro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBFicheiro
        '
        Me.GBFicheiro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBFicheiro.Controls.Add(Me.Ficheiro)
        Me.GBFicheiro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBFicheiro.Location = New System.Drawing.Point(12, 371)
        Me.GBFicheiro.Name = "GBFicheiro"
        Me.GBFicheiro.Size = New System.Drawing.Size(744, 49)
        Me.GBFicheiro.TabIndex = 5
        Me.GBFicheiro.TabStop = False
        Me.GBFicheiro.Text = "Ficheiro Associado"
        '
        'FicheiroVerMenuItem
        '
        Me.FicheiroVerMenuItem.Image = CType(resources.GetObject("FicheiroVerMenuItem.Image"), System.Drawing.Image)
        Me.FicheiroVerMenuItem.Name = "FicheiroVerMenuItem"
        Me.FicheiroVerMenuItem.Size = New System.Drawing.Size(90, 22)
        Me.FicheiroVerMenuItem.Text = "Ver"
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
        'ConjuntoMenuItem
        '
        Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"), System.Drawing.Image)
        Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
        Me.ConjuntoMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ConjuntoMenuItem.Text = "Conjunto"
        '
        'LimparFiltroMenuItem
        '
        Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), System.Drawing.Image)
        Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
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
        'Documento
        '
        Me.Documento.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Documento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DocTodos, Me.DocAtrasados})
        Me.Documento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Documento.Image = CType(resources.GetObject("Documento.Image"), System.Drawing.Image)
        Me.Documento.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Documento.Name = "Documento"
        Me.Documento.Size = New System.Drawing.Size(86, 28)
        Me.Documento.Text = "Documento"
        '
        'DocTodos
        '
        Me.DocTodos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DocTodos.Name = "DocTodos"
        Me.DocTodos.Size = New System.Drawing.Size(152, 22)
        Me.DocTodos.Text = "Todos"
        '
        'DocAtrasados
        '
        Me.DocAtrasados.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DocAtrasados.Name = "DocAtrasados"
        Me.DocAtrasados.Size = New System.Drawing.Size(152, 22)
        Me.DocAtrasados.Text = "Atrasados"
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
        'Conjunto
        '
        Me.Conjunto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"), System.Drawing.Image)
        Me.Conjunto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Conjunto.Name = "Conjunto"
        Me.Conjunto.Size = New System.Drawing.Size(85, 28)
        Me.Conjunto.Text = "Conjunto"
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
        '
        'Documentos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(768, 456)
        Me.Controls.Add(Me.GBFicheiro)
        Me.Controls.Add(Me.LVDocumentos)
        Me.Controls.Add(Me.Objecto)
        Me.Controls.Add(Me.CodObjecto)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 380)
        Me.Name = "Documentos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Documentos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.CMDocumentos.ResumeLayout(False)
        Me.CMFicheiro.ResumeLayout(False)
        Me.GBFicheiro.ResumeLayout(False)
        Me.GBFicheiro.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Imprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Abrir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Incluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents MovePrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents Registo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMDocumentos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Ficheiro As System.Windows.Forms.Label
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents Documento As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents DocTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocAtrasados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocTodosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocAtrasadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMFicheiro As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FicheiroVerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GBFicheiro As System.Windows.Forms.GroupBox
End Class
