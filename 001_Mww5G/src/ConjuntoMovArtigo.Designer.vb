<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoMovArtigo
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoMovArtigo))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.GBMovimentos = New System.Windows.Forms.GroupBox()
        Me.CBTransferencias = New System.Windows.Forms.CheckBox()
        Me.CBDevArmazem = New System.Windows.Forms.CheckBox()
        Me.CBInventarios = New System.Windows.Forms.CheckBox()
        Me.CBDevFornecedores = New System.Windows.Forms.CheckBox()
        Me.CBSaidas = New System.Windows.Forms.CheckBox()
        Me.CBEntradas = New System.Windows.Forms.CheckBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBMovimentos.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(628, 31)
        Me.BarraFerramentas.TabIndex = 0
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
        'GB1
        '
        Me.GB1.Controls.Add(Me.GBMovimentos)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(604, 184)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'GBMovimentos
        '
        Me.GBMovimentos.Controls.Add(Me.CBTransferencias)
        Me.GBMovimentos.Controls.Add(Me.CBDevArmazem)
        Me.GBMovimentos.Controls.Add(Me.CBInventarios)
        Me.GBMovimentos.Controls.Add(Me.CBDevFornecedores)
        Me.GBMovimentos.Controls.Add(Me.CBSaidas)
        Me.GBMovimentos.Controls.Add(Me.CBEntradas)
        Me.GBMovimentos.Location = New System.Drawing.Point(12, 70)
        Me.GBMovimentos.Name = "GBMovimentos"
        Me.GBMovimentos.Size = New System.Drawing.Size(576, 100)
        Me.GBMovimentos.TabIndex = 5
        Me.GBMovimentos.TabStop = False
        Me.GBMovimentos.Text = "Tipos Movimento"
        '
        'CBTransferencias
        '
        Me.CBTransferencias.AutoSize = True
        Me.CBTransferencias.Location = New System.Drawing.Point(408, 60)
        Me.CBTransferencias.Name = "CBTransferencias"
        Me.CBTransferencias.Size = New System.Drawing.Size(142, 17)
        Me.CBTransferencias.TabIndex = 5
        Me.CBTransferencias.Text = "Transferências Armazém"
        Me.CBTransferencias.UseVisualStyleBackColor = True
        '
        'CBDevArmazem
        '
        Me.CBDevArmazem.AutoSize = True
        Me.CBDevArmazem.Location = New System.Drawing.Point(220, 60)
        Me.CBDevArmazem.Name = "CBDevArmazem"
        Me.CBDevArmazem.Size = New System.Drawing.Size(129, 17)
        Me.CBDevArmazem.TabIndex = 3
        Me.CBDevArmazem.Text = "Devoluções Armazém"
        Me.CBDevArmazem.UseVisualStyleBackColor = True
        '
        'CBInventarios
        '
        Me.CBInventarios.AutoSize = True
        Me.CBInventarios.Location = New System.Drawing.Point(408, 30)
        Me.CBInventarios.Name = "CBInventarios"
        Me.CBInventarios.Size = New System.Drawing.Size(78, 17)
        Me.CBInventarios.TabIndex = 4
        Me.CBInventarios.Text = "Inventários"
        Me.CBInventarios.UseVisualStyleBackColor = True
        '
        'CBDevFornecedores
        '
        Me.CBDevFornecedores.AutoSize = True
        Me.CBDevFornecedores.Location = New System.Drawing.Point(32, 60)
        Me.CBDevFornecedores.Name = "CBDevFornecedores"
        Me.CBDevFornecedores.Size = New System.Drawing.Size(151, 17)
        Me.CBDevFornecedores.TabIndex = 1
        Me.CBDevFornecedores.Text = "Devoluções Fornecedores"
        Me.CBDevFornecedores.UseVisualStyleBackColor = True
        '
        'CBSaidas
        '
        Me.CBSaidas.AutoSize = True
        Me.CBSaidas.Location = New System.Drawing.Point(220, 30)
        Me.CBSaidas.Name = "CBSaidas"
        Me.CBSaidas.Size = New System.Drawing.Size(106, 17)
        Me.CBSaidas.TabIndex = 2
        Me.CBSaidas.Text = "Saídas Armazém"
        Me.CBSaidas.UseVisualStyleBackColor = True
        '
        'CBEntradas
        '
        Me.CBEntradas.AutoSize = True
        Me.CBEntradas.Location = New System.Drawing.Point(32, 30)
        Me.CBEntradas.Name = "CBEntradas"
        Me.CBEntradas.Size = New System.Drawing.Size(114, 17)
        Me.CBEntradas.TabIndex = 0
        Me.CBEntradas.Text = "Entradas Armazém"
        Me.CBEntradas.UseVisualStyleBackColor = True
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(302, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(192, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 2
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(12, 29)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(170, 23)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data Movimentos:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(189, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(299, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'ConjuntoMovArtigo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(628, 232)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoMovArtigo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Movimentos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBMovimentos.ResumeLayout(False)
        Me.GBMovimentos.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents GBMovimentos As System.Windows.Forms.GroupBox
    Friend WithEvents CBSaidas As System.Windows.Forms.CheckBox
    Friend WithEvents CBEntradas As System.Windows.Forms.CheckBox
    Friend WithEvents CBTransferencias As System.Windows.Forms.CheckBox
    Friend WithEvents CBDevArmazem As System.Windows.Forms.CheckBox
    Friend WithEvents CBInventarios As System.Windows.Forms.CheckBox
    Friend WithEvents CBDevFornecedores As System.Windows.Forms.CheckBox
End Class
