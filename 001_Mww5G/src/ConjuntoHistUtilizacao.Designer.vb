<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoHistUtilizacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoHistUtilizacao))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CodLocal = New System.Windows.Forms.TextBox()
        Me.Local = New System.Windows.Forms.Button()
        Me.CodPai = New System.Windows.Forms.TextBox()
        Me.Pai = New System.Windows.Forms.Button()
        Me.CodFamilia = New System.Windows.Forms.TextBox()
        Me.Familia = New System.Windows.Forms.Button()
        Me.CodOperador = New System.Windows.Forms.TextBox()
        Me.Operador = New System.Windows.Forms.Button()
        Me.CBCliente = New System.Windows.Forms.CheckBox()
        Me.Cliente = New System.Windows.Forms.Button()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.CenCusto = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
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
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep3})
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
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
        Me.Procurar.Text = "Executar"
        '
        'Sep3
        '
        Me.Sep3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(6, 31)
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CodLocal)
        Me.GB1.Controls.Add(Me.Local)
        Me.GB1.Controls.Add(Me.CodPai)
        Me.GB1.Controls.Add(Me.Pai)
        Me.GB1.Controls.Add(Me.CodFamilia)
        Me.GB1.Controls.Add(Me.Familia)
        Me.GB1.Controls.Add(Me.CodOperador)
        Me.GB1.Controls.Add(Me.Operador)
        Me.GB1.Controls.Add(Me.CBCliente)
        Me.GB1.Controls.Add(Me.Cliente)
        Me.GB1.Controls.Add(Me.CodCliente)
        Me.GB1.Controls.Add(Me.CBCentroCusto)
        Me.GB1.Controls.Add(Me.CodSistema)
        Me.GB1.Controls.Add(Me.Sistema)
        Me.GB1.Controls.Add(Me.CenCusto)
        Me.GB1.Controls.Add(Me.CodCenCusto)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Controls.Add(Me.CBListagem)
        Me.GB1.Controls.Add(Me.DscObjecto)
        Me.GB1.Controls.Add(Me.LBDscObjecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(444, 402)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CodLocal
        '
        Me.CodLocal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocal.Location = New System.Drawing.Point(118, 292)
        Me.CodLocal.MaxLength = 20
        Me.CodLocal.Name = "CodLocal"
        Me.CodLocal.Size = New System.Drawing.Size(310, 20)
        Me.CodLocal.TabIndex = 21
        '
        'Local
        '
        Me.Local.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Local.Location = New System.Drawing.Point(12, 290)
        Me.Local.Name = "Local"
        Me.Local.Size = New System.Drawing.Size(100, 23)
        Me.Local.TabIndex = 20
        Me.Local.Text = "Localização"
        Me.Local.UseVisualStyleBackColor = True
        '
        'CodPai
        '
        Me.CodPai.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPai.Location = New System.Drawing.Point(118, 152)
        Me.CodPai.MaxLength = 30
        Me.CodPai.Name = "CodPai"
        Me.CodPai.Size = New System.Drawing.Size(310, 20)
        Me.CodPai.TabIndex = 11
        '
        'Pai
        '
        Me.Pai.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Pai.Location = New System.Drawing.Point(12, 150)
        Me.Pai.Name = "Pai"
        Me.Pai.Size = New System.Drawing.Size(100, 23)
        Me.Pai.TabIndex = 10
        Me.Pai.Text = "Pai"
        Me.Pai.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(118, 362)
        Me.CodFamilia.MaxLength = 15
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(310, 20)
        Me.CodFamilia.TabIndex = 25
        '
        'Familia
        '
        Me.Familia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Familia.Location = New System.Drawing.Point(12, 360)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(100, 23)
        Me.Familia.TabIndex = 24
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'CodOperador
        '
        Me.CodOperador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOperador.Location = New System.Drawing.Point(118, 327)
        Me.CodOperador.MaxLength = 15
        Me.CodOperador.Name = "CodOperador"
        Me.CodOperador.Size = New System.Drawing.Size(310, 20)
        Me.CodOperador.TabIndex = 23
        '
        'Operador
        '
        Me.Operador.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Operador.Location = New System.Drawing.Point(12, 325)
        Me.Operador.Name = "Operador"
        Me.Operador.Size = New System.Drawing.Size(100, 23)
        Me.Operador.TabIndex = 22
        Me.Operador.Text = "Operador"
        Me.Operador.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(11, 259)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 17
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cliente.Location = New System.Drawing.Point(32, 255)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 18
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 257)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(310, 20)
        Me.CodCliente.TabIndex = 19
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 224)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 14
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(118, 187)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(310, 20)
        Me.CodSistema.TabIndex = 13
        '
        'Sistema
        '
        Me.Sistema.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sistema.Location = New System.Drawing.Point(12, 185)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(100, 23)
        Me.Sistema.TabIndex = 12
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Location = New System.Drawing.Point(32, 220)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(80, 23)
        Me.CenCusto.TabIndex = 15
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 222)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(310, 20)
        Me.CodCenCusto.TabIndex = 16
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
        Me.CodObjecto.Location = New System.Drawing.Point(118, 72)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(310, 20)
        Me.CodObjecto.TabIndex = 7
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 70)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 6
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'ConjuntoHistUtilizacao
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(468, 451)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoHistUtilizacao"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Histórico Utilização"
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
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents DscObjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscObjecto As System.Windows.Forms.Label
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Public WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Public WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Public WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Public WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Public WithEvents CodOperador As System.Windows.Forms.TextBox
    Friend WithEvents Operador As System.Windows.Forms.Button
    Public WithEvents CodPai As System.Windows.Forms.TextBox
    Friend WithEvents Pai As System.Windows.Forms.Button
    Public WithEvents CodLocal As System.Windows.Forms.TextBox
    Friend WithEvents Local As System.Windows.Forms.Button
End Class
