<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HistOT
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HistOT))
    Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
    Me.Abrir = New System.Windows.Forms.ToolStripButton()
    Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.Imprimir = New System.Windows.Forms.ToolStripButton()
    Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.EstadoOT = New System.Windows.Forms.ToolStripSplitButton()
    Me.EstadoOTTerminada = New System.Windows.Forms.ToolStripMenuItem()
    Me.EstadoOTEncerrada = New System.Windows.Forms.ToolStripMenuItem()
    Me.EstadoOTNaoRealizada = New System.Windows.Forms.ToolStripMenuItem()
    Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
    Me.TiposTrabalho = New System.Windows.Forms.ToolStripSplitButton()
    Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
    Me.MoveFirst = New System.Windows.Forms.ToolStripButton()
    Me.MovePrevious = New System.Windows.Forms.ToolStripButton()
    Me.Registo = New System.Windows.Forms.ToolStripLabel()
    Me.MoveNext = New System.Windows.Forms.ToolStripButton()
    Me.MoveLast = New System.Windows.Forms.ToolStripButton()
    Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
    Me.Conjunto = New System.Windows.Forms.ToolStripButton()
    Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
    Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
    Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
    Me.CodObjecto = New System.Windows.Forms.TextBox()
    Me.Objecto = New System.Windows.Forms.Button()
    Me.LVOT = New WindowsControl.ListViewMWW()
    Me.CMOT = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
    Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
    Me.EstadoOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EstadoOTTerminadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EstadoOTEncerradaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EstadoOTNaoRealizadaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
    Me.TiposTrabalhoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.Sep7MenuItem = New System.Windows.Forms.ToolStripSeparator()
    Me.ConjuntoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
    Me.LimparFiltroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
    Me.BarraEstado = New System.Windows.Forms.StatusStrip()
    Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.BarraFerramentas.SuspendLayout
    Me.CMOT.SuspendLayout
    Me.BarraEstado.SuspendLayout
    Me.SuspendLayout
    '
    'BarraFerramentas
    '
    Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
    Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Abrir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.EstadoOT, Me.Sep3, Me.TiposTrabalho, Me.Sep4, Me.MoveFirst, Me.MovePrevious, Me.Registo, Me.MoveNext, Me.MoveLast, Me.Sep5, Me.Conjunto, Me.Sep6, Me.LimparFiltro, Me.Sep7})
    Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
    Me.BarraFerramentas.Name = "BarraFerramentas"
    Me.BarraFerramentas.Size = New System.Drawing.Size(854, 31)
    Me.BarraFerramentas.TabIndex = 0
    '
    'Abrir
    '
    Me.Abrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"),System.Drawing.Image)
    Me.Abrir.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.Abrir.Name = "Abrir"
    Me.Abrir.Size = New System.Drawing.Size(28, 28)
    Me.Abrir.Text = "Abrir"
    '
    'Sep1
    '
    Me.Sep1.Name = "Sep1"
    Me.Sep1.Size = New System.Drawing.Size(6, 31)
    '
    'Imprimir
    '
    Me.Imprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.Imprimir.Image = CType(resources.GetObject("Imprimir.Image"),System.Drawing.Image)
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
    'EstadoOT
    '
    Me.EstadoOT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.EstadoOT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoOTTerminada, Me.EstadoOTEncerrada, Me.EstadoOTNaoRealizada})
    Me.EstadoOT.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.EstadoOT.Name = "EstadoOT"
    Me.EstadoOT.Size = New System.Drawing.Size(75, 28)
    Me.EstadoOT.Text = "Estado OT"
    '
    'EstadoOTTerminada
    '
    Me.EstadoOTTerminada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.EstadoOTTerminada.Name = "EstadoOTTerminada"
    Me.EstadoOTTerminada.Size = New System.Drawing.Size(148, 22)
    Me.EstadoOTTerminada.Text = "Terminada"
    '
    'EstadoOTEncerrada
    '
    Me.EstadoOTEncerrada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.EstadoOTEncerrada.Name = "EstadoOTEncerrada"
    Me.EstadoOTEncerrada.Size = New System.Drawing.Size(148, 22)
    Me.EstadoOTEncerrada.Text = "Encerrada"
    '
    'EstadoOTNaoRealizada
    '
    Me.EstadoOTNaoRealizada.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.EstadoOTNaoRealizada.Name = "EstadoOTNaoRealizada"
    Me.EstadoOTNaoRealizada.Size = New System.Drawing.Size(148, 22)
    Me.EstadoOTNaoRealizada.Text = "Não Realizada"
    '
    'Sep3
    '
    Me.Sep3.Name = "Sep3"
    Me.Sep3.Size = New System.Drawing.Size(6, 31)
    '
    'TiposTrabalho
    '
    Me.TiposTrabalho.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.TiposTrabalho.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.TiposTrabalho.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.TiposTrabalho.Name = "TiposTrabalho"
    Me.TiposTrabalho.Size = New System.Drawing.Size(99, 28)
    Me.TiposTrabalho.Text = "Tipos Trabalho"
    '
    'Sep4
    '
    Me.Sep4.Name = "Sep4"
    Me.Sep4.Size = New System.Drawing.Size(6, 31)
    '
    'MoveFirst
    '
    Me.MoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"),System.Drawing.Image)
    Me.MoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.MoveFirst.Name = "MoveFirst"
    Me.MoveFirst.Size = New System.Drawing.Size(28, 28)
    Me.MoveFirst.Text = "Primeiro Registo"
    '
    'MovePrevious
    '
    Me.MovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"),System.Drawing.Image)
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
    Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"),System.Drawing.Image)
    Me.MoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.MoveNext.Name = "MoveNext"
    Me.MoveNext.Size = New System.Drawing.Size(28, 28)
    Me.MoveNext.Text = "Registo Seguinte"
    '
    'MoveLast
    '
    Me.MoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"),System.Drawing.Image)
    Me.MoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.MoveLast.Name = "MoveLast"
    Me.MoveLast.Size = New System.Drawing.Size(28, 28)
    Me.MoveLast.Text = "Último Registo"
    '
    'Sep5
    '
    Me.Sep5.Name = "Sep5"
    Me.Sep5.Size = New System.Drawing.Size(6, 31)
    '
    'Conjunto
    '
    Me.Conjunto.Image = CType(resources.GetObject("Conjunto.Image"),System.Drawing.Image)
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
    'LimparFiltro
    '
    Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.LimparFiltro.Name = "LimparFiltro"
    Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
    Me.LimparFiltro.Text = "Limpar Filtro"
    '
    'Sep7
    '
    Me.Sep7.Name = "Sep7"
    Me.Sep7.Size = New System.Drawing.Size(6, 31)
    '
    'CodObjecto
    '
    Me.CodObjecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodObjecto.Location = New System.Drawing.Point(98, 40)
    Me.CodObjecto.MaxLength = 30
    Me.CodObjecto.Name = "CodObjecto"
    Me.CodObjecto.Size = New System.Drawing.Size(744, 20)
    Me.CodObjecto.TabIndex = 2
    '
    'Objecto
    '
    Me.Objecto.BackColor = System.Drawing.SystemColors.Control
    Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Objecto.Location = New System.Drawing.Point(12, 38)
    Me.Objecto.Name = "Objecto"
    Me.Objecto.Size = New System.Drawing.Size(80, 23)
    Me.Objecto.TabIndex = 1
    Me.Objecto.Text = "Objecto"
    Me.Objecto.UseVisualStyleBackColor = false
    '
    'LVOT
    '
    Me.LVOT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.LVOT.ContextMenuStrip = Me.CMOT
    Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.LVOT.FullRowSelect = true
    Me.LVOT.HideSelection = false
    Me.LVOT.Location = New System.Drawing.Point(12, 78)
    Me.LVOT.MultiSelect = false
    Me.LVOT.Name = "LVOT"
    Me.LVOT.ShowItemToolTips = true
    Me.LVOT.Size = New System.Drawing.Size(830, 351)
    Me.LVOT.SmallImageList = Me.ImageList
    Me.LVOT.TabIndex = 3
    Me.LVOT.UseCompatibleStateImageBehavior = false
    Me.LVOT.View = System.Windows.Forms.View.Details
    '
    'CMOT
    '
    Me.CMOT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.EstadoOTMenuItem, Me.Sep3MenuItem, Me.TiposTrabalhoMenuItem, Me.Sep7MenuItem, Me.ConjuntoMenuItem, Me.Sep5MenuItem, Me.LimparFiltroMenuItem})
    Me.CMOT.Name = "ContextMenuStrip1"
    Me.CMOT.Size = New System.Drawing.Size(162, 166)
    '
    'AbrirMenuItem
    '
    Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"),System.Drawing.Image)
    Me.AbrirMenuItem.Name = "AbrirMenuItem"
    Me.AbrirMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.AbrirMenuItem.Text = "Abrir"
    '
    'Sep1MenuItem
    '
    Me.Sep1MenuItem.Name = "Sep1MenuItem"
    Me.Sep1MenuItem.Size = New System.Drawing.Size(158, 6)
    '
    'ImprimirMenuItem
    '
    Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"),System.Drawing.Image)
    Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
    Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P),System.Windows.Forms.Keys)
    Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.ImprimirMenuItem.Text = "Imprimir"
    '
    'Sep2MenuItem
    '
    Me.Sep2MenuItem.Name = "Sep2MenuItem"
    Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
    '
    'EstadoOTMenuItem
    '
    Me.EstadoOTMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadoOTTerminadaMenuItem, Me.EstadoOTEncerradaMenuItem, Me.EstadoOTNaoRealizadaMenuItem})
    Me.EstadoOTMenuItem.Name = "EstadoOTMenuItem"
    Me.EstadoOTMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.EstadoOTMenuItem.Text = "Estado OT"
    '
    'EstadoOTTerminadaMenuItem
    '
    Me.EstadoOTTerminadaMenuItem.Name = "EstadoOTTerminadaMenuItem"
    Me.EstadoOTTerminadaMenuItem.Size = New System.Drawing.Size(148, 22)
    Me.EstadoOTTerminadaMenuItem.Text = "Terminada"
    '
    'EstadoOTEncerradaMenuItem
    '
    Me.EstadoOTEncerradaMenuItem.Name = "EstadoOTEncerradaMenuItem"
    Me.EstadoOTEncerradaMenuItem.Size = New System.Drawing.Size(148, 22)
    Me.EstadoOTEncerradaMenuItem.Text = "Encerrada"
    '
    'EstadoOTNaoRealizadaMenuItem
    '
    Me.EstadoOTNaoRealizadaMenuItem.Name = "EstadoOTNaoRealizadaMenuItem"
    Me.EstadoOTNaoRealizadaMenuItem.Size = New System.Drawing.Size(148, 22)
    Me.EstadoOTNaoRealizadaMenuItem.Text = "Não Realizada"
    '
    'Sep3MenuItem
    '
    Me.Sep3MenuItem.Name = "Sep3MenuItem"
    Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
    '
    'TiposTrabalhoMenuItem
    '
    Me.TiposTrabalhoMenuItem.Image = CType(resources.GetObject("TiposTrabalhoMenuItem.Image"),System.Drawing.Image)
    Me.TiposTrabalhoMenuItem.Name = "TiposTrabalhoMenuItem"
    Me.TiposTrabalhoMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.TiposTrabalhoMenuItem.Text = "Tipos Trabalho"
    '
    'Sep7MenuItem
    '
    Me.Sep7MenuItem.Name = "Sep7MenuItem"
    Me.Sep7MenuItem.Size = New System.Drawing.Size(158, 6)
    '
    'ConjuntoMenuItem
    '
    Me.ConjuntoMenuItem.Image = CType(resources.GetObject("ConjuntoMenuItem.Image"),System.Drawing.Image)
    Me.ConjuntoMenuItem.Name = "ConjuntoMenuItem"
    Me.ConjuntoMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.ConjuntoMenuItem.Text = "Conjunto"
    '
    'Sep5MenuItem
    '
    Me.Sep5MenuItem.Name = "Sep5MenuItem"
    Me.Sep5MenuItem.Size = New System.Drawing.Size(158, 6)
    '
    'LimparFiltroMenuItem
    '
    Me.LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"),System.Drawing.Image)
    Me.LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
    Me.LimparFiltroMenuItem.Size = New System.Drawing.Size(161, 22)
    Me.LimparFiltroMenuItem.Text = "Limpar Filtro"
    '
    'ImageList
    '
    Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
    Me.ImageList.ImageSize = New System.Drawing.Size(26, 26)
    Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
    '
    'BarraEstado
    '
    Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
    Me.BarraEstado.Location = New System.Drawing.Point(0, 444)
    Me.BarraEstado.Name = "BarraEstado"
    Me.BarraEstado.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
    Me.BarraEstado.Size = New System.Drawing.Size(854, 22)
    Me.BarraEstado.SizingGrip = false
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
    'HistOT
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(854, 466)
    Me.Controls.Add(Me.BarraEstado)
    Me.Controls.Add(Me.LVOT)
    Me.Controls.Add(Me.CodObjecto)
    Me.Controls.Add(Me.Objecto)
    Me.Controls.Add(Me.BarraFerramentas)
    Me.KeyPreview = true
    Me.MinimizeBox = false
    Me.MinimumSize = New System.Drawing.Size(600, 380)
    Me.Name = "HistOT"
    Me.ShowInTaskbar = false
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Histórico Completo OTS"
    Me.BarraFerramentas.ResumeLayout(false)
    Me.BarraFerramentas.PerformLayout
    Me.CMOT.ResumeLayout(false)
    Me.BarraEstado.ResumeLayout(false)
    Me.BarraEstado.PerformLayout
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub

    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Abrir As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Imprimir As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents MoveFirst As ToolStripButton
    Friend WithEvents MovePrevious As ToolStripButton
    Friend WithEvents Registo As ToolStripLabel
    Friend WithEvents MoveNext As ToolStripButton
    Friend WithEvents MoveLast As ToolStripButton
    Friend WithEvents Sep3 As ToolStripSeparator
    Friend WithEvents Conjunto As ToolStripButton
    Friend WithEvents Sep5 As ToolStripSeparator
    Friend WithEvents LimparFiltro As ToolStripButton
    Friend WithEvents Sep6 As ToolStripSeparator
    Friend WithEvents Objecto As Button
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents BarraEstado As StatusStrip
    Friend WithEvents StatusLabel As ToolStripStatusLabel
    Friend WithEvents CMOT As ContextMenuStrip
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As ToolStripSeparator
    Friend WithEvents ConjuntoMenuItem As ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As ToolStripSeparator
    Friend WithEvents EstadoOT As ToolStripSplitButton
    Friend WithEvents Sep7 As ToolStripSeparator
    Friend WithEvents EstadoOTTerminada As ToolStripMenuItem
    Friend WithEvents EstadoOTMenuItem As ToolStripMenuItem
    Friend WithEvents EstadoOTTerminadaMenuItem As ToolStripMenuItem
    Friend WithEvents ImageList As ImageList
    Public WithEvents CodObjecto As TextBox
    Friend WithEvents EstadoOTNaoRealizada As ToolStripMenuItem
    Friend WithEvents EstadoOTNaoRealizadaMenuItem As ToolStripMenuItem
    Friend WithEvents TiposTrabalho As ToolStripSplitButton
    Friend WithEvents Sep4 As ToolStripSeparator
    Friend WithEvents TiposTrabalhoMenuItem As ToolStripMenuItem
    Friend WithEvents Sep7MenuItem As ToolStripSeparator
    Friend WithEvents EstadoOTEncerrada As ToolStripMenuItem
    Friend WithEvents EstadoOTEncerradaMenuItem As ToolStripMenuItem
End Class
