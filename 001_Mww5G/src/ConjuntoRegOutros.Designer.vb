<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoRegOutros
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoRegOutros))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBImputação = New System.Windows.Forms.GroupBox()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
        Me.CBCliente = New System.Windows.Forms.CheckBox()
        Me.Cliente = New System.Windows.Forms.Button()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox()
        Me.OT = New System.Windows.Forms.Button()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CentroCusto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodCentroCusto = New System.Windows.Forms.TextBox()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.GBRegisto = New System.Windows.Forms.GroupBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.LBDescrição = New System.Windows.Forms.Label()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.Descrição = New System.Windows.Forms.TextBox()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBImputação.SuspendLayout()
        Me.GBRegisto.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(458, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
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
        'GBImputação
        '
        Me.GBImputação.Controls.Add(Me.CBListagem)
        Me.GBImputação.Controls.Add(Me.CBCliente)
        Me.GBImputação.Controls.Add(Me.Cliente)
        Me.GBImputação.Controls.Add(Me.CodCliente)
        Me.GBImputação.Controls.Add(Me.CBCentroCusto)
        Me.GBImputação.Controls.Add(Me.OT)
        Me.GBImputação.Controls.Add(Me.CodOT)
        Me.GBImputação.Controls.Add(Me.Objecto)
        Me.GBImputação.Controls.Add(Me.CentroCusto)
        Me.GBImputação.Controls.Add(Me.CodObjecto)
        Me.GBImputação.Controls.Add(Me.Rubrica)
        Me.GBImputação.Controls.Add(Me.CodCentroCusto)
        Me.GBImputação.Controls.Add(Me.CodRubrica)
        Me.GBImputação.Location = New System.Drawing.Point(12, 162)
        Me.GBImputação.Name = "GBImputação"
        Me.GBImputação.Size = New System.Drawing.Size(434, 232)
        Me.GBImputação.TabIndex = 2
        Me.GBImputação.TabStop = False
        Me.GBImputação.Text = "Imputação"
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(118, 20)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(93, 17)
        Me.CBListagem.TabIndex = 0
        Me.CBListagem.Text = "Lista Objectos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(12, 159)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 8
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(32, 155)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 9
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 157)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(300, 20)
        Me.CodCliente.TabIndex = 10
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 124)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 5
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'OT
        '
        Me.OT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OT.Location = New System.Drawing.Point(12, 50)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(100, 23)
        Me.OT.TabIndex = 1
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(118, 52)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(300, 20)
        Me.CodOT.TabIndex = 2
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 85)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 3
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CentroCusto
        '
        Me.CentroCusto.Location = New System.Drawing.Point(32, 120)
        Me.CentroCusto.Name = "CentroCusto"
        Me.CentroCusto.Size = New System.Drawing.Size(80, 23)
        Me.CentroCusto.TabIndex = 6
        Me.CentroCusto.Text = "C. Custo"
        Me.CentroCusto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 87)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(300, 20)
        Me.CodObjecto.TabIndex = 4
        '
        'Rubrica
        '
        Me.Rubrica.Location = New System.Drawing.Point(12, 190)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 11
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodCentroCusto
        '
        Me.CodCentroCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCentroCusto.Location = New System.Drawing.Point(118, 122)
        Me.CodCentroCusto.MaxLength = 20
        Me.CodCentroCusto.Name = "CodCentroCusto"
        Me.CodCentroCusto.Size = New System.Drawing.Size(300, 20)
        Me.CodCentroCusto.TabIndex = 7
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 192)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(300, 20)
        Me.CodRubrica.TabIndex = 12
        '
        'GBRegisto
        '
        Me.GBRegisto.Controls.Add(Me.DataFim)
        Me.GBRegisto.Controls.Add(Me.LBDescrição)
        Me.GBRegisto.Controls.Add(Me.DataInicio)
        Me.GBRegisto.Controls.Add(Me.LBData)
        Me.GBRegisto.Controls.Add(Me.Descrição)
        Me.GBRegisto.Controls.Add(Me.LBDE)
        Me.GBRegisto.Controls.Add(Me.LBA)
        Me.GBRegisto.Location = New System.Drawing.Point(12, 34)
        Me.GBRegisto.Name = "GBRegisto"
        Me.GBRegisto.Size = New System.Drawing.Size(434, 114)
        Me.GBRegisto.TabIndex = 1
        Me.GBRegisto.TabStop = False
        Me.GBRegisto.Text = "Registo"
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(214, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'LBDescrição
        '
        Me.LBDescrição.AutoSize = True
        Me.LBDescrição.Location = New System.Drawing.Point(9, 61)
        Me.LBDescrição.Name = "LBDescrição"
        Me.LBDescrição.Size = New System.Drawing.Size(58, 13)
        Me.LBDescrição.TabIndex = 5
        Me.LBDescrição.Text = "Descrição:"
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(118, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 2
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(12, 29)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(100, 23)
        Me.LBData.TabIndex = 0
        Me.LBData.Text = "Data:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Descrição
        '
        Me.Descrição.Location = New System.Drawing.Point(12, 77)
        Me.Descrição.MaxLength = 250
        Me.Descrição.Name = "Descrição"
        Me.Descrição.Size = New System.Drawing.Size(406, 20)
        Me.Descrição.TabIndex = 6
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(115, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(211, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'ConjuntoRegOutros
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(458, 408)
        Me.Controls.Add(Me.GBImputação)
        Me.Controls.Add(Me.GBRegisto)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoRegOutros"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Registo Outros"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBImputação.ResumeLayout(False)
        Me.GBImputação.PerformLayout()
        Me.GBRegisto.ResumeLayout(False)
        Me.GBRegisto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents CentroCusto As System.Windows.Forms.Button
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CodCentroCusto As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents Descrição As System.Windows.Forms.TextBox
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents LBDescrição As System.Windows.Forms.Label
    Friend WithEvents GBImputação As System.Windows.Forms.GroupBox
    Friend WithEvents GBRegisto As System.Windows.Forms.GroupBox
    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Friend WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
End Class
