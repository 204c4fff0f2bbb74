<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoGuiasTransporte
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoGuiasTransporte))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CodLocalCarga = New System.Windows.Forms.TextBox()
        Me.LocalCarga = New System.Windows.Forms.Button()
        Me.Referencia02 = New System.Windows.Forms.TextBox()
        Me.LBReferencia02 = New System.Windows.Forms.Label()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Matricula = New System.Windows.Forms.TextBox()
        Me.LBMatricula = New System.Windows.Forms.Label()
        Me.CBCliente = New System.Windows.Forms.CheckBox()
        Me.Referencia01 = New System.Windows.Forms.TextBox()
        Me.Cliente = New System.Windows.Forms.Button()
        Me.LBReferencia01 = New System.Windows.Forms.Label()
        Me.CBFornecedor = New System.Windows.Forms.CheckBox()
        Me.NroGuia = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.LBNroGuia = New System.Windows.Forms.Label()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(564, 31)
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
        Me.GB1.Controls.Add(Me.CodLocalCarga)
        Me.GB1.Controls.Add(Me.LocalCarga)
        Me.GB1.Controls.Add(Me.Referencia02)
        Me.GB1.Controls.Add(Me.LBReferencia02)
        Me.GB1.Controls.Add(Me.CodCliente)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.Matricula)
        Me.GB1.Controls.Add(Me.LBMatricula)
        Me.GB1.Controls.Add(Me.CBCliente)
        Me.GB1.Controls.Add(Me.Referencia01)
        Me.GB1.Controls.Add(Me.Cliente)
        Me.GB1.Controls.Add(Me.LBReferencia01)
        Me.GB1.Controls.Add(Me.CBFornecedor)
        Me.GB1.Controls.Add(Me.NroGuia)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.LBNroGuia)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(540, 220)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CodLocalCarga
        '
        Me.CodLocalCarga.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocalCarga.Location = New System.Drawing.Point(148, 112)
        Me.CodLocalCarga.MaxLength = 5
        Me.CodLocalCarga.Name = "CodLocalCarga"
        Me.CodLocalCarga.Size = New System.Drawing.Size(380, 20)
        Me.CodLocalCarga.TabIndex = 14
        '
        'LocalCarga
        '
        Me.LocalCarga.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LocalCarga.Location = New System.Drawing.Point(15, 110)
        Me.LocalCarga.Name = "LocalCarga"
        Me.LocalCarga.Size = New System.Drawing.Size(123, 23)
        Me.LocalCarga.TabIndex = 13
        Me.LocalCarga.Text = "Local"
        Me.LocalCarga.UseVisualStyleBackColor = True
        '
        'Referencia02
        '
        Me.Referencia02.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Referencia02.Location = New System.Drawing.Point(278, 72)
        Me.Referencia02.MaxLength = 20
        Me.Referencia02.Name = "Referencia02"
        Me.Referencia02.Size = New System.Drawing.Size(120, 20)
        Me.Referencia02.TabIndex = 10
        '
        'LBReferencia02
        '
        Me.LBReferencia02.AutoSize = True
        Me.LBReferencia02.Location = New System.Drawing.Point(275, 56)
        Me.LBReferencia02.Name = "LBReferencia02"
        Me.LBReferencia02.Size = New System.Drawing.Size(95, 13)
        Me.LBReferencia02.TabIndex = 9
        Me.LBReferencia02.Text = "Referência N.º 02:"
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(148, 182)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(380, 20)
        Me.CodCliente.TabIndex = 20
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(148, 147)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(380, 20)
        Me.CodFornecedor.TabIndex = 17
        '
        'Matricula
        '
        Me.Matricula.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Matricula.Location = New System.Drawing.Point(408, 72)
        Me.Matricula.MaxLength = 30
        Me.Matricula.Name = "Matricula"
        Me.Matricula.Size = New System.Drawing.Size(120, 20)
        Me.Matricula.TabIndex = 12
        '
        'LBMatricula
        '
        Me.LBMatricula.AutoSize = True
        Me.LBMatricula.Location = New System.Drawing.Point(405, 56)
        Me.LBMatricula.Name = "LBMatricula"
        Me.LBMatricula.Size = New System.Drawing.Size(55, 13)
        Me.LBMatricula.TabIndex = 11
        Me.LBMatricula.Text = "Matrícula:"
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(18, 184)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 18
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Referencia01
        '
        Me.Referencia01.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Referencia01.Location = New System.Drawing.Point(148, 72)
        Me.Referencia01.MaxLength = 20
        Me.Referencia01.Name = "Referencia01"
        Me.Referencia01.Size = New System.Drawing.Size(120, 20)
        Me.Referencia01.TabIndex = 8
        '
        'Cliente
        '
        Me.Cliente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cliente.Location = New System.Drawing.Point(38, 180)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(100, 23)
        Me.Cliente.TabIndex = 19
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'LBReferencia01
        '
        Me.LBReferencia01.AutoSize = True
        Me.LBReferencia01.Location = New System.Drawing.Point(145, 56)
        Me.LBReferencia01.Name = "LBReferencia01"
        Me.LBReferencia01.Size = New System.Drawing.Size(95, 13)
        Me.LBReferencia01.TabIndex = 7
        Me.LBReferencia01.Text = "Referência N.º 01:"
        '
        'CBFornecedor
        '
        Me.CBFornecedor.AutoSize = True
        Me.CBFornecedor.Location = New System.Drawing.Point(18, 149)
        Me.CBFornecedor.Name = "CBFornecedor"
        Me.CBFornecedor.Size = New System.Drawing.Size(15, 14)
        Me.CBFornecedor.TabIndex = 15
        Me.CBFornecedor.UseVisualStyleBackColor = True
        '
        'NroGuia
        '
        Me.NroGuia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.NroGuia.Location = New System.Drawing.Point(15, 72)
        Me.NroGuia.MaxLength = 8
        Me.NroGuia.Name = "NroGuia"
        Me.NroGuia.Size = New System.Drawing.Size(123, 20)
        Me.NroGuia.TabIndex = 6
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(38, 145)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 16
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'LBNroGuia
        '
        Me.LBNroGuia.AutoSize = True
        Me.LBNroGuia.Location = New System.Drawing.Point(12, 56)
        Me.LBNroGuia.Name = "LBNroGuia"
        Me.LBNroGuia.Size = New System.Drawing.Size(50, 13)
        Me.LBNroGuia.TabIndex = 5
        Me.LBNroGuia.Text = "N.º Guia:"
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(313, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(203, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 2
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(15, 30)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(178, 23)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data Guia Transporte:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(200, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(310, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'ConjuntoGuiasTransporte
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(564, 266)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoGuiasTransporte"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Guias Transporte"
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
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents Matricula As System.Windows.Forms.TextBox
    Friend WithEvents LBMatricula As System.Windows.Forms.Label
    Friend WithEvents Referencia01 As System.Windows.Forms.TextBox
    Friend WithEvents LBReferencia01 As System.Windows.Forms.Label
    Friend WithEvents NroGuia As System.Windows.Forms.TextBox
    Friend WithEvents LBNroGuia As System.Windows.Forms.Label
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Friend WithEvents CBFornecedor As System.Windows.Forms.CheckBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents CodLocalCarga As System.Windows.Forms.TextBox
    Friend WithEvents LocalCarga As System.Windows.Forms.Button
    Friend WithEvents Referencia02 As System.Windows.Forms.TextBox
    Friend WithEvents LBReferencia02 As System.Windows.Forms.Label
End Class
