<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoRegMaoObra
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoRegMaoObra))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBImputacao = New System.Windows.Forms.GroupBox()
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
        Me.Funcionario = New System.Windows.Forms.Button()
        Me.CodFuncionario = New System.Windows.Forms.TextBox()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.TipoTrabalho = New System.Windows.Forms.Button()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBImputacao.SuspendLayout()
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
        Me.BarraFerramentas.Size = New System.Drawing.Size(460, 31)
        Me.BarraFerramentas.TabIndex = 0
        Me.BarraFerramentas.Text = "ToolStrip1"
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
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
        Me.Procurar.Text = "Executar"
        Me.Procurar.ToolTipText = "Executar"
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'GBImputacao
        '
        Me.GBImputacao.Controls.Add(Me.CBListagem)
        Me.GBImputacao.Controls.Add(Me.CBCliente)
        Me.GBImputacao.Controls.Add(Me.Cliente)
        Me.GBImputacao.Controls.Add(Me.CodCliente)
        Me.GBImputacao.Controls.Add(Me.CBCentroCusto)
        Me.GBImputacao.Controls.Add(Me.OT)
        Me.GBImputacao.Controls.Add(Me.CodOT)
        Me.GBImputacao.Controls.Add(Me.Objecto)
        Me.GBImputacao.Controls.Add(Me.CentroCusto)
        Me.GBImputacao.Controls.Add(Me.CodObjecto)
        Me.GBImputacao.Controls.Add(Me.Rubrica)
        Me.GBImputacao.Controls.Add(Me.CodCentroCusto)
        Me.GBImputacao.Controls.Add(Me.CodRubrica)
        Me.GBImputacao.Location = New System.Drawing.Point(12, 220)
        Me.GBImputacao.Name = "GBImputacao"
        Me.GBImputacao.Size = New System.Drawing.Size(434, 232)
        Me.GBImputacao.TabIndex = 2
        Me.GBImputacao.TabStop = False
        Me.GBImputacao.Text = "Imputação"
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
        Me.GBRegisto.Controls.Add(Me.CodTipoTrabalho)
        Me.GBRegisto.Controls.Add(Me.TipoTrabalho)
        Me.GBRegisto.Controls.Add(Me.Funcionario)
        Me.GBRegisto.Controls.Add(Me.CodFuncionario)
        Me.GBRegisto.Controls.Add(Me.Especialidade)
        Me.GBRegisto.Controls.Add(Me.CodEspecialidade)
        Me.GBRegisto.Controls.Add(Me.DataFim)
        Me.GBRegisto.Controls.Add(Me.DataInicio)
        Me.GBRegisto.Controls.Add(Me.LBData)
        Me.GBRegisto.Controls.Add(Me.LBDE)
        Me.GBRegisto.Controls.Add(Me.LBA)
        Me.GBRegisto.Location = New System.Drawing.Point(12, 34)
        Me.GBRegisto.Name = "GBRegisto"
        Me.GBRegisto.Size = New System.Drawing.Size(434, 180)
        Me.GBRegisto.TabIndex = 1
        Me.GBRegisto.TabStop = False
        Me.GBRegisto.Text = "Registo"
        '
        'Funcionario
        '
        Me.Funcionario.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Funcionario.Location = New System.Drawing.Point(12, 70)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(100, 23)
        Me.Funcionario.TabIndex = 5
        Me.Funcionario.Text = "Funcionario"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'CodFuncionario
        '
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(118, 72)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(300, 20)
        Me.CodFuncionario.TabIndex = 6
        '
        'Especialidade
        '
        Me.Especialidade.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Especialidade.Location = New System.Drawing.Point(12, 105)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(100, 23)
        Me.Especialidade.TabIndex = 7
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(118, 107)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(300, 20)
        Me.CodEspecialidade.TabIndex = 8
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
        'TipoTrabalho
        '
        Me.TipoTrabalho.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 140)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(100, 23)
        Me.TipoTrabalho.TabIndex = 9
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(118, 142)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(300, 20)
        Me.CodTipoTrabalho.TabIndex = 10
        '
        'ConjuntoRegMaoObra
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(460, 476)
        Me.Controls.Add(Me.GBImputacao)
        Me.Controls.Add(Me.GBRegisto)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoRegMaoObra"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Registo Mão de Obra"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBImputacao.ResumeLayout(False)
        Me.GBImputacao.PerformLayout()
        Me.GBRegisto.ResumeLayout(False)
        Me.GBRegisto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Procurar As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents LimparFiltro As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents GBImputacao As GroupBox
    Friend WithEvents OT As Button
    Friend WithEvents CodOT As TextBox
    Friend WithEvents Objecto As Button
    Friend WithEvents CentroCusto As Button
    Friend WithEvents CodObjecto As TextBox
    Friend WithEvents Rubrica As Button
    Friend WithEvents CodCentroCusto As TextBox
    Friend WithEvents CodRubrica As TextBox
    Friend WithEvents GBRegisto As GroupBox
    Friend WithEvents Funcionario As Button
    Friend WithEvents CodFuncionario As TextBox
    Friend WithEvents Especialidade As Button
    Friend WithEvents CodEspecialidade As TextBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As Label
    Friend WithEvents LBDE As Label
    Friend WithEvents LBA As Label
    Friend WithEvents CBCentroCusto As CheckBox
    Friend WithEvents CBCliente As CheckBox
    Friend WithEvents Cliente As Button
    Friend WithEvents CodCliente As TextBox
    Friend WithEvents CBListagem As CheckBox
    Friend WithEvents CodTipoTrabalho As TextBox
    Friend WithEvents TipoTrabalho As Button
End Class
