<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoPontosLeitura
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoPontosLeitura))
    Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
    Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
    Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
    Me.Procurar = New System.Windows.Forms.ToolStripButton()
    Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.GB1 = New System.Windows.Forms.GroupBox()
    Me.DataFim = New WindowsControl.DateControl()
    Me.DataInicio = New WindowsControl.DateControl()
    Me.LBData = New System.Windows.Forms.Label()
    Me.LBDE = New System.Windows.Forms.Label()
    Me.LBA = New System.Windows.Forms.Label()
    Me.CBVermelho = New System.Windows.Forms.CheckBox()
    Me.CBAmarelo = New System.Windows.Forms.CheckBox()
    Me.CodParamLeitura = New System.Windows.Forms.TextBox()
    Me.LBCodParamLeitura = New System.Windows.Forms.Label()
    Me.CBListagem = New System.Windows.Forms.CheckBox()
    Me.CBVerde = New System.Windows.Forms.CheckBox()
    Me.DscParamLeitura = New System.Windows.Forms.TextBox()
    Me.LBDscParamLeitura = New System.Windows.Forms.Label()
    Me.DscObjecto = New System.Windows.Forms.TextBox()
    Me.LBDscObjecto = New System.Windows.Forms.Label()
    Me.CodObjecto = New System.Windows.Forms.TextBox()
    Me.Objecto = New System.Windows.Forms.Button()
    Me.BarraFerramentas.SuspendLayout()
    Me.GB1.SuspendLayout()
    Me.SuspendLayout()
    '
    'BarraFerramentas
    '
    Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
    Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep2})
    Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
    Me.BarraFerramentas.Name = "BarraFerramentas"
    Me.BarraFerramentas.Size = New System.Drawing.Size(468, 31)
    Me.BarraFerramentas.TabIndex = 0
    '
    'LimparFiltro
    '
    Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.LimparFiltro.Name = "LimparFiltro"
    Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
    Me.LimparFiltro.Text = "Limpar Filtro"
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
    Me.GB1.Controls.Add(Me.DataFim)
    Me.GB1.Controls.Add(Me.DataInicio)
    Me.GB1.Controls.Add(Me.LBData)
    Me.GB1.Controls.Add(Me.LBDE)
    Me.GB1.Controls.Add(Me.LBA)
    Me.GB1.Controls.Add(Me.CBVermelho)
    Me.GB1.Controls.Add(Me.CBAmarelo)
    Me.GB1.Controls.Add(Me.CodParamLeitura)
    Me.GB1.Controls.Add(Me.LBCodParamLeitura)
    Me.GB1.Controls.Add(Me.CBListagem)
    Me.GB1.Controls.Add(Me.CBVerde)
    Me.GB1.Controls.Add(Me.DscParamLeitura)
    Me.GB1.Controls.Add(Me.LBDscParamLeitura)
    Me.GB1.Controls.Add(Me.DscObjecto)
    Me.GB1.Controls.Add(Me.LBDscObjecto)
    Me.GB1.Controls.Add(Me.CodObjecto)
    Me.GB1.Controls.Add(Me.Objecto)
    Me.GB1.Location = New System.Drawing.Point(12, 34)
    Me.GB1.Name = "GB1"
    Me.GB1.Size = New System.Drawing.Size(444, 232)
    Me.GB1.TabIndex = 1
    Me.GB1.TabStop = False
    '
    'DataFim
    '
    Me.DataFim.DateValue = ""
    Me.DataFim.Location = New System.Drawing.Point(204, 32)
    Me.DataFim.Name = "DataFim"
    Me.DataFim.ReadOnlyDate = False
    Me.DataFim.Size = New System.Drawing.Size(85, 20)
    Me.DataFim.TabIndex = 4
    '
    'DataInicio
    '
    Me.DataInicio.DateValue = ""
    Me.DataInicio.Location = New System.Drawing.Point(108, 32)
    Me.DataInicio.Name = "DataInicio"
    Me.DataInicio.ReadOnlyDate = False
    Me.DataInicio.Size = New System.Drawing.Size(85, 20)
    Me.DataInicio.TabIndex = 2
    '
    'LBData
    '
    Me.LBData.Location = New System.Drawing.Point(2, 29)
    Me.LBData.Name = "LBData"
    Me.LBData.Size = New System.Drawing.Size(100, 23)
    Me.LBData.TabIndex = 0
    Me.LBData.Text = "Data:"
    Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'LBDE
    '
    Me.LBDE.AutoSize = True
    Me.LBDE.Location = New System.Drawing.Point(105, 16)
    Me.LBDE.Name = "LBDE"
    Me.LBDE.Size = New System.Drawing.Size(24, 13)
    Me.LBDE.TabIndex = 1
    Me.LBDE.Text = "De:"
    '
    'LBA
    '
    Me.LBA.AutoSize = True
    Me.LBA.Location = New System.Drawing.Point(201, 16)
    Me.LBA.Name = "LBA"
    Me.LBA.Size = New System.Drawing.Size(17, 13)
    Me.LBA.TabIndex = 3
    Me.LBA.Text = "A:"
    '
    'CBVermelho
    '
    Me.CBVermelho.Image = CType(resources.GetObject("CBVermelho.Image"), System.Drawing.Image)
    Me.CBVermelho.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.CBVermelho.Location = New System.Drawing.Point(278, 192)
    Me.CBVermelho.Name = "CBVermelho"
    Me.CBVermelho.Size = New System.Drawing.Size(40, 22)
    Me.CBVermelho.TabIndex = 16
    Me.CBVermelho.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.CBVermelho.UseVisualStyleBackColor = True
    '
    'CBAmarelo
    '
    Me.CBAmarelo.Image = CType(resources.GetObject("CBAmarelo.Image"), System.Drawing.Image)
    Me.CBAmarelo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.CBAmarelo.Location = New System.Drawing.Point(210, 192)
    Me.CBAmarelo.Name = "CBAmarelo"
    Me.CBAmarelo.Size = New System.Drawing.Size(40, 22)
    Me.CBAmarelo.TabIndex = 15
    Me.CBAmarelo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.CBAmarelo.UseVisualStyleBackColor = True
    '
    'CodParamLeitura
    '
    Me.CodParamLeitura.Location = New System.Drawing.Point(12, 152)
    Me.CodParamLeitura.MaxLength = 20
    Me.CodParamLeitura.Name = "CodParamLeitura"
    Me.CodParamLeitura.Size = New System.Drawing.Size(120, 20)
    Me.CodParamLeitura.TabIndex = 11
    '
    'LBCodParamLeitura
    '
    Me.LBCodParamLeitura.AutoSize = True
    Me.LBCodParamLeitura.Location = New System.Drawing.Point(9, 136)
    Me.LBCodParamLeitura.Name = "LBCodParamLeitura"
    Me.LBCodParamLeitura.Size = New System.Drawing.Size(94, 13)
    Me.LBCodParamLeitura.TabIndex = 10
    Me.LBCodParamLeitura.Text = "Código Parâmetro:"
    '
    'CBListagem
    '
    Me.CBListagem.AutoSize = True
    Me.CBListagem.Location = New System.Drawing.Point(314, 34)
    Me.CBListagem.Name = "CBListagem"
    Me.CBListagem.Size = New System.Drawing.Size(93, 17)
    Me.CBListagem.TabIndex = 5
    Me.CBListagem.Text = "Lista Objectos"
    Me.CBListagem.UseVisualStyleBackColor = True
    '
    'CBVerde
    '
    Me.CBVerde.Image = CType(resources.GetObject("CBVerde.Image"), System.Drawing.Image)
    Me.CBVerde.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.CBVerde.Location = New System.Drawing.Point(138, 192)
    Me.CBVerde.Name = "CBVerde"
    Me.CBVerde.Size = New System.Drawing.Size(40, 22)
    Me.CBVerde.TabIndex = 14
    Me.CBVerde.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.CBVerde.UseVisualStyleBackColor = True
    '
    'DscParamLeitura
    '
    Me.DscParamLeitura.Location = New System.Drawing.Point(138, 152)
    Me.DscParamLeitura.MaxLength = 50
    Me.DscParamLeitura.Name = "DscParamLeitura"
    Me.DscParamLeitura.Size = New System.Drawing.Size(290, 20)
    Me.DscParamLeitura.TabIndex = 13
    '
    'LBDscParamLeitura
    '
    Me.LBDscParamLeitura.AutoSize = True
    Me.LBDscParamLeitura.Location = New System.Drawing.Point(135, 136)
    Me.LBDscParamLeitura.Name = "LBDscParamLeitura"
    Me.LBDscParamLeitura.Size = New System.Drawing.Size(109, 13)
    Me.LBDscParamLeitura.TabIndex = 12
    Me.LBDscParamLeitura.Text = "Descrição Parâmetro:"
    '
    'DscObjecto
    '
    Me.DscObjecto.Location = New System.Drawing.Point(12, 112)
    Me.DscObjecto.MaxLength = 50
    Me.DscObjecto.Name = "DscObjecto"
    Me.DscObjecto.Size = New System.Drawing.Size(416, 20)
    Me.DscObjecto.TabIndex = 9
    '
    'LBDscObjecto
    '
    Me.LBDscObjecto.AutoSize = True
    Me.LBDscObjecto.Location = New System.Drawing.Point(9, 96)
    Me.LBDscObjecto.Name = "LBDscObjecto"
    Me.LBDscObjecto.Size = New System.Drawing.Size(98, 13)
    Me.LBDscObjecto.TabIndex = 8
    Me.LBDscObjecto.Text = "Descrição Objecto:"
    '
    'CodObjecto
    '
    Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodObjecto.Location = New System.Drawing.Point(108, 72)
    Me.CodObjecto.MaxLength = 30
    Me.CodObjecto.Name = "CodObjecto"
    Me.CodObjecto.Size = New System.Drawing.Size(320, 20)
    Me.CodObjecto.TabIndex = 7
    '
    'Objecto
    '
    Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Objecto.Location = New System.Drawing.Point(12, 70)
    Me.Objecto.Name = "Objecto"
    Me.Objecto.Size = New System.Drawing.Size(90, 23)
    Me.Objecto.TabIndex = 6
    Me.Objecto.Text = "Objecto"
    Me.Objecto.UseVisualStyleBackColor = True
    '
    'ConjuntoPontosLeitura
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(468, 280)
    Me.Controls.Add(Me.GB1)
    Me.Controls.Add(Me.BarraFerramentas)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ConjuntoPontosLeitura"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Filtro Pontos Leitura"
    Me.BarraFerramentas.ResumeLayout(False)
    Me.BarraFerramentas.PerformLayout()
    Me.GB1.ResumeLayout(False)
    Me.GB1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
  Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
  Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
  Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents GB1 As System.Windows.Forms.GroupBox
  Friend WithEvents Objecto As System.Windows.Forms.Button
  Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
  Friend WithEvents DscObjecto As System.Windows.Forms.TextBox
  Friend WithEvents LBDscObjecto As System.Windows.Forms.Label
  Friend WithEvents CBVerde As System.Windows.Forms.CheckBox
  Friend WithEvents DscParamLeitura As System.Windows.Forms.TextBox
  Friend WithEvents LBDscParamLeitura As System.Windows.Forms.Label
  Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
  Friend WithEvents CodParamLeitura As System.Windows.Forms.TextBox
  Friend WithEvents LBCodParamLeitura As System.Windows.Forms.Label
  Friend WithEvents CBVermelho As System.Windows.Forms.CheckBox
  Friend WithEvents CBAmarelo As System.Windows.Forms.CheckBox
  Friend WithEvents DataFim As WindowsControl.DateControl
  Friend WithEvents DataInicio As WindowsControl.DateControl
  Friend WithEvents LBData As System.Windows.Forms.Label
  Friend WithEvents LBDE As System.Windows.Forms.Label
  Friend WithEvents LBA As System.Windows.Forms.Label
End Class
