<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ArtSubstitutos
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(ArtSubstitutos))
        BarraFerramentas = New ToolStrip()
        Incluir = New ToolStripButton()
        Abrir = New ToolStripButton()
        Excluir = New ToolStripButton()
        Sep1 = New ToolStripSeparator()
        Imprimir = New ToolStripButton()
        Sep2 = New ToolStripSeparator()
        MoveFirst = New ToolStripButton()
        MovePrevious = New ToolStripButton()
        Registo = New ToolStripLabel()
        MoveNext = New ToolStripButton()
        MoveLast = New ToolStripButton()
        Sep3 = New ToolStripSeparator()
        LimparFiltro = New ToolStripButton()
        Sep4 = New ToolStripSeparator()
        VaiPara = New ToolStripButton()
        Sep5 = New ToolStripSeparator()
        StatusStrip = New StatusStrip()
        StatusLabel = New ToolStripStatusLabel()
        CMListagem = New ContextMenuStrip(components)
        IncluirMenuItem = New ToolStripMenuItem()
        AbrirMenuItem = New ToolStripMenuItem()
        ExcluirMenuItem = New ToolStripMenuItem()
        Sep1MenuItem = New ToolStripSeparator()
        ImprimirMenuItem = New ToolStripMenuItem()
        Sep2MenuItem = New ToolStripSeparator()
        LimparFiltroMenuItem = New ToolStripMenuItem()
        CodArtigo = New TextBox()
        Artigo = New Button()
        LVArtSubstitutos = New WindowsControl.ListViewMWW()
        Sep3MenuItem = New ToolStripSeparator()
        VaiParaMenuItem = New ToolStripMenuItem()
        BarraFerramentas.SuspendLayout()
        StatusStrip.SuspendLayout()
        CMListagem.SuspendLayout()
        SuspendLayout()
        ' 
        ' BarraFerramentas
        ' 
        BarraFerramentas.GripStyle = ToolStripGripStyle.Hidden
        BarraFerramentas.ImageScalingSize = New Size(24, 24)
        BarraFerramentas.Items.AddRange(New ToolStripItem() {Incluir, Abrir, Excluir, Sep1, Imprimir, Sep2, MoveFirst, MovePrevious, Registo, MoveNext, MoveLast, Sep3, LimparFiltro, Sep4, VaiPara, Sep5})
        BarraFerramentas.Location = New Point(0, 0)
        BarraFerramentas.Name = "BarraFerramentas"
        BarraFerramentas.Size = New Size(792, 31)
        BarraFerramentas.TabIndex = 0
        ' 
        ' Incluir
        ' 
        Incluir.DisplayStyle = ToolStripItemDisplayStyle.Image
        Incluir.Image = CType(resources.GetObject("Incluir.Image"), Image)
        Incluir.ImageTransparentColor = Color.Magenta
        Incluir.Name = "Incluir"
        Incluir.Size = New Size(28, 28)
        Incluir.Text = "Novo"
        ' 
        ' Abrir
        ' 
        Abrir.DisplayStyle = ToolStripItemDisplayStyle.Image
        Abrir.Image = CType(resources.GetObject("Abrir.Image"), Image)
        Abrir.ImageTransparentColor = Color.Magenta
        Abrir.Name = "Abrir"
        Abrir.Size = New Size(28, 28)
        Abrir.Text = "Abrir"
        ' 
        ' Excluir
        ' 
        Excluir.DisplayStyle = ToolStripItemDisplayStyle.Image
        Excluir.Image = CType(resources.GetObject("Excluir.Image"), Image)
        Excluir.ImageTransparentColor = Color.Magenta
        Excluir.Name = "Excluir"
        Excluir.Size = New Size(28, 28)
        Excluir.Text = "Excluir"
        ' 
        ' Sep1
        ' 
        Sep1.Name = "Sep1"
        Sep1.Size = New Size(6, 31)
        ' 
        ' Imprimir
        ' 
        Imprimir.DisplayStyle = ToolStripItemDisplayStyle.Image
        Imprimir.Image = CType(resources.GetObject("Imprimir.Image"), Image)
        Imprimir.ImageTransparentColor = Color.Magenta
        Imprimir.Name = "Imprimir"
        Imprimir.Size = New Size(28, 28)
        Imprimir.Text = "Imprimir"
        ' 
        ' Sep2
        ' 
        Sep2.Name = "Sep2"
        Sep2.Size = New Size(6, 31)
        ' 
        ' MoveFirst
        ' 
        MoveFirst.DisplayStyle = ToolStripItemDisplayStyle.Image
        MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), Image)
        MoveFirst.ImageTransparentColor = Color.Magenta
        MoveFirst.Name = "MoveFirst"
        MoveFirst.Size = New Size(28, 28)
        MoveFirst.Text = "Primeiro Registo"
        ' 
        ' MovePrevious
        ' 
        MovePrevious.DisplayStyle = ToolStripItemDisplayStyle.Image
        MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), Image)
        MovePrevious.ImageTransparentColor = Color.Magenta
        MovePrevious.Name = "MovePrevious"
        MovePrevious.Size = New Size(28, 28)
        MovePrevious.Text = "Registo Anterior"
        ' 
        ' Registo
        ' 
        Registo.Name = "Registo"
        Registo.Size = New Size(0, 28)
        ' 
        ' MoveNext
        ' 
        MoveNext.DisplayStyle = ToolStripItemDisplayStyle.Image
        MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), Image)
        MoveNext.ImageTransparentColor = Color.Magenta
        MoveNext.Name = "MoveNext"
        MoveNext.Size = New Size(28, 28)
        MoveNext.Text = "Próximo Registo"
        MoveNext.ToolTipText = "Registo Seguinte"
        ' 
        ' MoveLast
        ' 
        MoveLast.DisplayStyle = ToolStripItemDisplayStyle.Image
        MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), Image)
        MoveLast.ImageTransparentColor = Color.Magenta
        MoveLast.Name = "MoveLast"
        MoveLast.Size = New Size(28, 28)
        MoveLast.Text = "Último Registo"
        ' 
        ' Sep3
        ' 
        Sep3.Name = "Sep3"
        Sep3.Size = New Size(6, 31)
        ' 
        ' LimparFiltro
        ' 
        LimparFiltro.DisplayStyle = ToolStripItemDisplayStyle.Text
        LimparFiltro.ImageTransparentColor = Color.Magenta
        LimparFiltro.Name = "LimparFiltro"
        LimparFiltro.Size = New Size(78, 28)
        LimparFiltro.Text = "Limpar Filtro"
        ' 
        ' Sep4
        ' 
        Sep4.Name = "Sep4"
        Sep4.Size = New Size(6, 31)
        ' 
        ' VaiPara
        ' 
        VaiPara.Alignment = ToolStripItemAlignment.Right
        VaiPara.Image = CType(resources.GetObject("VaiPara.Image"), Image)
        VaiPara.ImageTransparentColor = Color.Magenta
        VaiPara.Name = "VaiPara"
        VaiPara.RightToLeft = RightToLeft.No
        VaiPara.Size = New Size(76, 28)
        VaiPara.Text = "Vai Para"
        ' 
        ' Sep5
        ' 
        Sep5.Alignment = ToolStripItemAlignment.Right
        Sep5.Name = "Sep5"
        Sep5.Size = New Size(6, 31)
        ' 
        ' StatusStrip
        ' 
        StatusStrip.Items.AddRange(New ToolStripItem() {StatusLabel})
        StatusStrip.Location = New Point(0, 444)
        StatusStrip.Name = "StatusStrip"
        StatusStrip.RenderMode = ToolStripRenderMode.ManagerRenderMode
        StatusStrip.Size = New Size(792, 22)
        StatusStrip.SizingGrip = False
        StatusStrip.TabIndex = 1
        StatusStrip.Text = "StatusStrip1"
        ' 
        ' StatusLabel
        ' 
        StatusLabel.BackColor = SystemColors.Control
        StatusLabel.ForeColor = Color.DimGray
        StatusLabel.Name = "StatusLabel"
        StatusLabel.Size = New Size(0, 17)
        StatusLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CMListagem
        ' 
        CMListagem.Items.AddRange(New ToolStripItem() {IncluirMenuItem, AbrirMenuItem, ExcluirMenuItem, Sep1MenuItem, ImprimirMenuItem, Sep2MenuItem, LimparFiltroMenuItem, Sep3MenuItem, VaiParaMenuItem})
        CMListagem.Name = "ContextMenuStrip1"
        CMListagem.Size = New Size(162, 154)
        ' 
        ' IncluirMenuItem
        ' 
        IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), Image)
        IncluirMenuItem.Name = "IncluirMenuItem"
        IncluirMenuItem.Size = New Size(161, 22)
        IncluirMenuItem.Text = "Novo"
        ' 
        ' AbrirMenuItem
        ' 
        AbrirMenuItem.Font = New Font("Tahoma", 8.25F, FontStyle.Bold)
        AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), Image)
        AbrirMenuItem.Name = "AbrirMenuItem"
        AbrirMenuItem.Size = New Size(161, 22)
        AbrirMenuItem.Text = "Abrir"
        ' 
        ' ExcluirMenuItem
        ' 
        ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), Image)
        ExcluirMenuItem.Name = "ExcluirMenuItem"
        ExcluirMenuItem.ShortcutKeys = Keys.Delete
        ExcluirMenuItem.Size = New Size(161, 22)
        ExcluirMenuItem.Text = "Excluir"
        ' 
        ' Sep1MenuItem
        ' 
        Sep1MenuItem.Name = "Sep1MenuItem"
        Sep1MenuItem.Size = New Size(158, 6)
        ' 
        ' ImprimirMenuItem
        ' 
        ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), Image)
        ImprimirMenuItem.Name = "ImprimirMenuItem"
        ImprimirMenuItem.ShortcutKeys = Keys.Control Or Keys.P
        ImprimirMenuItem.Size = New Size(161, 22)
        ImprimirMenuItem.Text = "Imprimir"
        ' 
        ' Sep2MenuItem
        ' 
        Sep2MenuItem.Name = "Sep2MenuItem"
        Sep2MenuItem.Size = New Size(158, 6)
        ' 
        ' LimparFiltroMenuItem
        ' 
        LimparFiltroMenuItem.Image = CType(resources.GetObject("LimparFiltroMenuItem.Image"), Image)
        LimparFiltroMenuItem.Name = "LimparFiltroMenuItem"
        LimparFiltroMenuItem.Size = New Size(161, 22)
        LimparFiltroMenuItem.Text = "Limpar Filtro"
        ' 
        ' CodArtigo
        ' 
        CodArtigo.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        CodArtigo.CharacterCasing = CharacterCasing.Upper
        CodArtigo.Location = New Point(98, 40)
        CodArtigo.MaxLength = 40
        CodArtigo.Name = "CodArtigo"
        CodArtigo.Size = New Size(680, 20)
        CodArtigo.TabIndex = 3
        ' 
        ' Artigo
        ' 
        Artigo.BackColor = SystemColors.Control
        Artigo.FlatStyle = FlatStyle.System
        Artigo.Location = New Point(12, 38)
        Artigo.Name = "Artigo"
        Artigo.Size = New Size(80, 23)
        Artigo.TabIndex = 2
        Artigo.Text = "Artigo"
        Artigo.UseVisualStyleBackColor = False
        ' 
        ' LVArtSubstitutos
        ' 
        LVArtSubstitutos.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        LVArtSubstitutos.ContextMenuStrip = CMListagem
        LVArtSubstitutos.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        LVArtSubstitutos.FullRowSelect = True
        LVArtSubstitutos.HideSelection = False
        LVArtSubstitutos.Location = New Point(12, 78)
        LVArtSubstitutos.MultiSelect = False
        LVArtSubstitutos.Name = "LVArtSubstitutos"
        LVArtSubstitutos.ShowItemToolTips = True
        LVArtSubstitutos.Size = New Size(766, 351)
        LVArtSubstitutos.TabIndex = 4
        LVArtSubstitutos.UseCompatibleStateImageBehavior = False
        LVArtSubstitutos.View = View.Details
        ' 
        ' Sep3MenuItem
        ' 
        Sep3MenuItem.Name = "Sep3MenuItem"
        Sep3MenuItem.Size = New Size(158, 6)
        ' 
        ' VaiParaMenuItem
        ' 
        VaiParaMenuItem.Image = CType(resources.GetObject("VaiParaMenuItem.Image"), Image)
        VaiParaMenuItem.Name = "VaiParaMenuItem"
        VaiParaMenuItem.Size = New Size(161, 22)
        VaiParaMenuItem.Text = "Vai Para"
        ' 
        ' ArtSubstitutos
        ' 
        AutoScaleMode = AutoScaleMode.None
        BackColor = SystemColors.Control
        ClientSize = New Size(792, 466)
        Controls.Add(LVArtSubstitutos)
        Controls.Add(CodArtigo)
        Controls.Add(Artigo)
        Controls.Add(StatusStrip)
        Controls.Add(BarraFerramentas)
        KeyPreview = True
        MinimizeBox = False
        MinimumSize = New Size(600, 380)
        Name = "ArtSubstitutos"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Artigos Substitutos"
        BarraFerramentas.ResumeLayout(False)
        BarraFerramentas.PerformLayout()
        StatusStrip.ResumeLayout(False)
        StatusStrip.PerformLayout()
        CMListagem.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents Incluir As ToolStripButton
    Friend WithEvents Abrir As ToolStripButton
    Friend WithEvents Excluir As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Imprimir As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents MoveFirst As ToolStripButton
    Friend WithEvents MovePrevious As ToolStripButton
    Friend WithEvents Registo As ToolStripLabel
    Friend WithEvents MoveNext As ToolStripButton
    Friend WithEvents MoveLast As ToolStripButton
    Friend WithEvents Sep3 As ToolStripSeparator
    Friend WithEvents StatusLabel As ToolStripStatusLabel
    Friend WithEvents CMListagem As ContextMenuStrip
    Friend WithEvents IncluirMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As ToolStripSeparator
    Friend WithEvents LimparFiltro As ToolStripButton
    Friend WithEvents Sep4 As ToolStripSeparator
    Friend WithEvents CodArtigo As TextBox
    Friend WithEvents Artigo As Button
    Friend WithEvents LVArtSubstitutos As WindowsControl.ListViewMWW
    Friend WithEvents LimparFiltroMenuItem As ToolStripMenuItem
    Friend WithEvents VaiPara As ToolStripButton
    Friend WithEvents Sep5 As ToolStripSeparator
    Friend WithEvents Sep3MenuItem As ToolStripSeparator
    Friend WithEvents VaiParaMenuItem As ToolStripMenuItem
End Class
