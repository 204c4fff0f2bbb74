<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Param3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Param3))
        Me.CMParam = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.PáginaWebMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailEmpresaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailContactoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.ParametrosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArtigosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep4MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.LimparMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep5MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiParaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Incluir = New System.Windows.Forms.ToolStripButton()
        Me.Abrir = New System.Windows.Forms.ToolStripButton()
        Me.Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Imprimir = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PáginaWeb = New System.Windows.Forms.ToolStripButton()
        Me.Mail = New System.Windows.Forms.ToolStripSplitButton()
        Me.MailEmpresa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailContacto = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Parametros = New System.Windows.Forms.ToolStripButton()
        Me.Artigos = New System.Windows.Forms.ToolStripButton()
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProcurarPor = New System.Windows.Forms.ToolStripTextBox()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.VaiPara = New System.Windows.Forms.ToolStripButton()
        Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.LVParam = New WindowsControl.ListViewMWW()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.CMParam.SuspendLayout()
        Me.BarraFerramentas.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'CMParam
        '
        Me.CMParam.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.ExcluirMenuItem, Me.Sep1MenuItem, Me.ImprimirMenuItem, Me.Sep2MenuItem, Me.PáginaWebMenuItem, Me.MailMenuItem, Me.Sep3MenuItem, Me.ParametrosMenuItem, Me.ArtigosMenuItem, Me.Sep4MenuItem, Me.LimparMenuItem, Me.Sep5MenuItem, Me.VaiParaMenuItem})
        Me.CMParam.Name = "ContextMenuStrip"
        Me.CMParam.Size = New System.Drawing.Size(162, 254)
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
        'ImprimirMenuItem
        '
        Me.ImprimirMenuItem.Image = CType(resources.GetObject("ImprimirMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirMenuItem.Name = "ImprimirMenuItem"
        Me.ImprimirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirMenuItem.Text = "Imprimir"
        '
        'Sep2MenuItem
        '
        Me.Sep2MenuItem.Name = "Sep2MenuItem"
        Me.Sep2MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'PáginaWebMenuItem
        '
        Me.PáginaWebMenuItem.Image = CType(resources.GetObject("PáginaWebMenuItem.Image"), System.Drawing.Image)
        Me.PáginaWebMenuItem.Name = "PáginaWebMenuItem"
        Me.PáginaWebMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.PáginaWebMenuItem.Text = "Página Web"
        '
        'MailMenuItem
        '
        Me.MailMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MailEmpresaMenuItem, Me.MailContactoMenuItem})
        Me.MailMenuItem.Image = CType(resources.GetObject("MailMenuItem.Image"), System.Drawing.Image)
        Me.MailMenuItem.Name = "MailMenuItem"
        Me.MailMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.MailMenuItem.Text = "E-Mail"
        '
        'MailEmpresaMenuItem
        '
        Me.MailEmpresaMenuItem.Name = "MailEmpresaMenuItem"
        Me.MailEmpresaMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.MailEmpresaMenuItem.Text = "Empresa"
        '
        'MailContactoMenuItem
        '
        Me.MailContactoMenuItem.Name = "MailContactoMenuItem"
        Me.MailContactoMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.MailContactoMenuItem.Text = "Contacto Pré-Definido"
        '
        'Sep3MenuItem
        '
        Me.Sep3MenuItem.Name = "Sep3MenuItem"
        Me.Sep3MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'ParametrosMenuItem
        '
        Me.ParametrosMenuItem.Image = CType(resources.GetObject("ParametrosMenuItem.Image"), System.Drawing.Image)
        Me.ParametrosMenuItem.Name = "ParametrosMenuItem"
        Me.ParametrosMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ParametrosMenuItem.Text = "Parâmetros"
        '
        'ArtigosMenuItem
        '
        Me.ArtigosMenuItem.Image = CType(resources.GetObject("ArtigosMenuItem.Image"), System.Drawing.Image)
        Me.ArtigosMenuItem.Name = "ArtigosMenuItem"
        Me.ArtigosMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ArtigosMenuItem.Text = "Artigos"
        '
        'Sep4MenuItem
        '
        Me.Sep4MenuItem.Name = "Sep4MenuItem"
        Me.Sep4MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'LimparMenuItem
        '
        Me.LimparMenuItem.Image = CType(resources.GetObject("LimparMenuItem.Image"), System.Drawing.Image)
        Me.LimparMenuItem.Name = "LimparMenuItem"
        Me.LimparMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.LimparMenuItem.Text = "Limpar Filtro"
        '
        'Sep5MenuItem
        '
        Me.Sep5MenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep5MenuItem.Name = "Sep5MenuItem"
        Me.Sep5MenuItem.Size = New System.Drawing.Size(158, 6)
        '
        'VaiParaMenuItem
        '
        Me.VaiParaMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VaiParaMenuItem.Image = CType(resources.GetObject("VaiParaMenuItem.Image"), System.Drawing.Image)
        Me.VaiParaMenuItem.Name = "VaiParaMenuItem"
        Me.VaiParaMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.VaiParaMenuItem.Text = "Vai Para"
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Imprimir, Me.Sep2, Me.PáginaWeb, Me.Mail, Me.Sep3, Me.Parametros, Me.Artigos, Me.Sep4, Me.ProcurarPor, Me.Procurar, Me.Sep5, Me.Limpar, Me.Sep6, Me.VaiPara, Me.Sep7})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(872, 31)
        Me.BarraFerramentas.TabIndex = 20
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
        'PáginaWeb
        '
        Me.PáginaWeb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PáginaWeb.Image = CType(resources.GetObject("PáginaWeb.Image"), System.Drawing.Image)
        Me.PáginaWeb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PáginaWeb.Name = "PáginaWeb"
        Me.PáginaWeb.Size = New System.Drawing.Size(28, 28)
        Me.PáginaWeb.Text = "Página Web"
        '
        'Mail
        '
        Me.Mail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Mail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MailEmpresa, Me.MailContacto})
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(40, 28)
        Me.Mail.Text = "Endereços E-Mail"
        '
        'MailEmpresa
        '
        Me.MailEmpresa.Name = "MailEmpresa"
        Me.MailEmpresa.Size = New System.Drawing.Size(193, 22)
        Me.MailEmpresa.Text = "Empresa"
        '
        'MailContacto
        '
        Me.MailContacto.Name = "MailContacto"
        Me.MailContacto.Size = New System.Drawing.Size(193, 22)
        Me.MailContacto.Text = "Contacto Pré-Definido"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'Parametros
        '
        Me.Parametros.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Parametros.Image = CType(resources.GetObject("Parametros.Image"), System.Drawing.Image)
        Me.Parametros.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Parametros.Name = "Parametros"
        Me.Parametros.Size = New System.Drawing.Size(28, 28)
        Me.Parametros.Text = "ToolStripButton1"
        '
        'Artigos
        '
        Me.Artigos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Artigos.Image = CType(resources.GetObject("Artigos.Image"), System.Drawing.Image)
        Me.Artigos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Artigos.Name = "Artigos"
        Me.Artigos.Size = New System.Drawing.Size(28, 28)
        Me.Artigos.Text = "Artigos"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(6, 31)
        '
        'ProcurarPor
        '
        Me.ProcurarPor.AutoSize = False
        Me.ProcurarPor.BackColor = System.Drawing.SystemColors.Window
        Me.ProcurarPor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Padding = New System.Windows.Forms.Padding(4)
        Me.ProcurarPor.Size = New System.Drawing.Size(100, 25)
        '
        'Procurar
        '
        Me.Procurar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(28, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(6, 31)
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
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(6, 31)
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
        'Sep7
        '
        Me.Sep7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(6, 31)
        '
        'LVParam
        '
        Me.LVParam.AccessibleName = ""
        Me.LVParam.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LVParam.ContextMenuStrip = Me.CMParam
        Me.LVParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVParam.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVParam.FullRowSelect = True
        Me.LVParam.HideSelection = False
        Me.LVParam.Location = New System.Drawing.Point(0, 31)
        Me.LVParam.MultiSelect = False
        Me.LVParam.Name = "LVParam"
        Me.LVParam.ShowItemToolTips = True
        Me.LVParam.Size = New System.Drawing.Size(872, 353)
        Me.LVParam.TabIndex = 0
        Me.LVParam.UseCompatibleStateImageBehavior = False
        '
        'StatusBar
        '
        Me.StatusBar.AutoSize = False
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 384)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusBar.Size = New System.Drawing.Size(872, 22)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 21
        Me.StatusBar.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLabel.ForeColor = System.Drawing.Color.DimGray
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Param3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(872, 406)
        Me.Controls.Add(Me.LVParam)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(670, 250)
        Me.Name = "Param3"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Param3"
        Me.CMParam.ResumeLayout(False)
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CMParam As ContextMenuStrip
    Friend WithEvents VaiParaMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As ToolStripSeparator
    Friend WithEvents IncluirMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents PáginaWebMenuItem As ToolStripMenuItem
    Friend WithEvents MailMenuItem As ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As ToolStripSeparator
    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents VaiPara As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents Imprimir As ToolStripButton
    Friend WithEvents Sep3 As ToolStripSeparator
    Friend WithEvents Abrir As ToolStripButton
    Friend WithEvents Incluir As ToolStripButton
    Friend WithEvents Excluir As ToolStripButton
    Friend WithEvents Sep5 As ToolStripSeparator
    Friend WithEvents PáginaWeb As ToolStripButton
    Friend WithEvents ProcurarPor As ToolStripTextBox
    Friend WithEvents Procurar As ToolStripButton
    Friend WithEvents Limpar As ToolStripButton
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents StatusLabel As ToolStripStatusLabel
    Public WithEvents LVParam As WindowsControl.ListViewMWW
    Friend WithEvents Sep5MenuItem As ToolStripSeparator
    Friend WithEvents Sep7 As ToolStripSeparator
    Friend WithEvents MailEmpresaMenuItem As ToolStripMenuItem
    Friend WithEvents MailContactoMenuItem As ToolStripMenuItem
    Friend WithEvents LimparMenuItem As ToolStripMenuItem
    Friend WithEvents Mail As ToolStripSplitButton
    Friend WithEvents Sep6 As ToolStripSeparator
    Friend WithEvents MailEmpresa As ToolStripMenuItem
    Friend WithEvents MailContacto As ToolStripMenuItem
    Friend WithEvents Parametros As ToolStripButton
    Friend WithEvents Sep4 As ToolStripSeparator
    Friend WithEvents Sep4MenuItem As ToolStripSeparator
    Friend WithEvents ParametrosMenuItem As ToolStripMenuItem
    Friend WithEvents ImageList As ImageList
    Friend WithEvents ArtigosMenuItem As ToolStripMenuItem
    Friend WithEvents Artigos As ToolStripButton
End Class
