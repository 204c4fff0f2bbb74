Partial Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoPedidos))
        Me.NroPedido = New System.Windows.Forms.TextBox
        Me.TituloPedido = New System.Windows.Forms.TextBox
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Limpar = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Procurar = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.TBPedidos = New System.Windows.Forms.TabControl
        Me.TBPedido = New System.Windows.Forms.TabPage
        Me.GBCodPedMan = New System.Windows.Forms.GroupBox
        Me.CodUtilizador02 = New System.Windows.Forms.TextBox
        Me.LBCodUtilizador02 = New System.Windows.Forms.Label
        Me.CodUtilizador01 = New System.Windows.Forms.TextBox
        Me.LBCodUtilizador01 = New System.Windows.Forms.Label
        Me.GBOrcamento = New System.Windows.Forms.GroupBox
        Me.CBPedSemOrc = New System.Windows.Forms.CheckBox
        Me.CBPedConOrc = New System.Windows.Forms.CheckBox
        Me.GBGrauUrgencia = New System.Windows.Forms.GroupBox
        Me.CBUrgente = New System.Windows.Forms.CheckBox
        Me.CBNormal = New System.Windows.Forms.CheckBox
        Me.CBConveniente = New System.Windows.Forms.CheckBox
        Me.CBEmergente = New System.Windows.Forms.CheckBox
        Me.GBrequisitante = New System.Windows.Forms.GroupBox
        Me.Especialidade = New System.Windows.Forms.Button
        Me.Funcionario = New System.Windows.Forms.Button
        Me.CodFuncionario = New System.Windows.Forms.TextBox
        Me.CodEspecialidade = New System.Windows.Forms.TextBox
        Me.GBEstado = New System.Windows.Forms.GroupBox
        Me.CBOrcamentado = New System.Windows.Forms.CheckBox
        Me.CBConcluído = New System.Windows.Forms.CheckBox
        Me.CBAtendido = New System.Windows.Forms.CheckBox
        Me.CBEmAtendimento = New System.Windows.Forms.CheckBox
        Me.CBAprovado = New System.Windows.Forms.CheckBox
        Me.CBRejeitado = New System.Windows.Forms.CheckBox
        Me.CBPendente = New System.Windows.Forms.CheckBox
        Me.TBDestino = New System.Windows.Forms.TabPage
        Me.GBDestino = New System.Windows.Forms.GroupBox
        Me.EspecialidadeDes = New System.Windows.Forms.Button
        Me.CodEspecialidadeDes = New System.Windows.Forms.TextBox
        Me.CBInterno = New System.Windows.Forms.CheckBox
        Me.CodFornecedor = New System.Windows.Forms.TextBox
        Me.CBExterno = New System.Windows.Forms.CheckBox
        Me.Fornecedor = New System.Windows.Forms.Button
        Me.GBEntidade = New System.Windows.Forms.GroupBox
        Me.LimparSistema = New System.Windows.Forms.Label
        Me.CBSistema = New System.Windows.Forms.ComboBox
        Me.CBCliente = New System.Windows.Forms.CheckBox
        Me.Cliente = New System.Windows.Forms.Button
        Me.CodCliente = New System.Windows.Forms.TextBox
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox
        Me.Sistema = New System.Windows.Forms.Button
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.CenCusto = New System.Windows.Forms.Button
        Me.CodCenCusto = New System.Windows.Forms.TextBox
        Me.TBDiagnostico = New System.Windows.Forms.TabPage
        Me.GBDiagnostico = New System.Windows.Forms.GroupBox
        Me.CodCausa = New System.Windows.Forms.TextBox
        Me.Causa = New System.Windows.Forms.Button
        Me.Sintoma = New System.Windows.Forms.Button
        Me.CodSintoma = New System.Windows.Forms.TextBox
        Me.LBDataFim = New System.Windows.Forms.Label
        Me.LBDataInicio = New System.Windows.Forms.Label
        Me.DataFim = New WindowsControl.DateControl
        Me.DataInicio = New WindowsControl.DateControl
        Me.LBTituloPedido = New System.Windows.Forms.Label
        Me.LBNroPedido = New System.Windows.Forms.Label
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.TBPedidos.SuspendLayout()
        Me.TBPedido.SuspendLayout()
        Me.GBCodPedMan.SuspendLayout()
        Me.GBOrcamento.SuspendLayout()
        Me.GBGrauUrgencia.SuspendLayout()
        Me.GBrequisitante.SuspendLayout()
        Me.GBEstado.SuspendLayout()
        Me.TBDestino.SuspendLayout()
        Me.GBDestino.SuspendLayout()
        Me.GBEntidade.SuspendLayout()
        Me.TBDiagnostico.SuspendLayout()
        Me.GBDiagnostico.SuspendLayout()
        Me.SuspendLayout()
        '
        'NroPedido
        '
        Me.NroPedido.Location = New System.Drawing.Point(12, 32)
        Me.NroPedido.MaxLength = 7
        Me.NroPedido.Name = "NroPedido"
        Me.NroPedido.Size = New System.Drawing.Size(100, 20)
        Me.NroPedido.TabIndex = 1
        '
        'TituloPedido
        '
        Me.TituloPedido.Location = New System.Drawing.Point(122, 32)
        Me.TituloPedido.MaxLength = 255
        Me.TituloPedido.Name = "TituloPedido"
        Me.TituloPedido.Size = New System.Drawing.Size(462, 20)
        Me.TituloPedido.TabIndex = 3
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(804, 31)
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
        Me.Procurar.Size = New System.Drawing.Size(80, 28)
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
        Me.GB1.Controls.Add(Me.TBPedidos)
        Me.GB1.Controls.Add(Me.LBDataFim)
        Me.GB1.Controls.Add(Me.LBDataInicio)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBTituloPedido)
        Me.GB1.Controls.Add(Me.LBNroPedido)
        Me.GB1.Controls.Add(Me.NroPedido)
        Me.GB1.Controls.Add(Me.TituloPedido)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(783, 442)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'TBPedidos
        '
        Me.TBPedidos.Controls.Add(Me.TBPedido)
        Me.TBPedidos.Controls.Add(Me.TBDestino)
        Me.TBPedidos.Controls.Add(Me.TBDiagnostico)
        Me.TBPedidos.Location = New System.Drawing.Point(12, 72)
        Me.TBPedidos.Name = "TBPedidos"
        Me.TBPedidos.SelectedIndex = 0
        Me.TBPedidos.Size = New System.Drawing.Size(760, 354)
        Me.TBPedidos.TabIndex = 10
        '
        'TBPedido
        '
        Me.TBPedido.Controls.Add(Me.GBCodPedMan)
        Me.TBPedido.Controls.Add(Me.GBOrcamento)
        Me.TBPedido.Controls.Add(Me.GBGrauUrgencia)
        Me.TBPedido.Controls.Add(Me.GBrequisitante)
        Me.TBPedido.Controls.Add(Me.GBEstado)
        Me.TBPedido.Location = New System.Drawing.Point(4, 22)
        Me.TBPedido.Name = "TBPedido"
        Me.TBPedido.Padding = New System.Windows.Forms.Padding(3)
        Me.TBPedido.Size = New System.Drawing.Size(752, 328)
        Me.TBPedido.TabIndex = 0
        Me.TBPedido.Text = "Pedido"
        Me.TBPedido.UseVisualStyleBackColor = True
        '
        'GBCodPedMan
        '
        Me.GBCodPedMan.Controls.Add(Me.CodUtilizador02)
        Me.GBCodPedMan.Controls.Add(Me.LBCodUtilizador02)
        Me.GBCodPedMan.Controls.Add(Me.CodUtilizador01)
        Me.GBCodPedMan.Controls.Add(Me.LBCodUtilizador01)
        Me.GBCodPedMan.Location = New System.Drawing.Point(380, 206)
        Me.GBCodPedMan.Name = "GBCodPedMan"
        Me.GBCodPedMan.Size = New System.Drawing.Size(360, 107)
        Me.GBCodPedMan.TabIndex = 4
        Me.GBCodPedMan.TabStop = False
        Me.GBCodPedMan.Text = "Códigos Pedidos Manutenção"
        '
        'CodUtilizador02
        '
        Me.CodUtilizador02.Location = New System.Drawing.Point(190, 38)
        Me.CodUtilizador02.MaxLength = 50
        Me.CodUtilizador02.Name = "CodUtilizador02"
        Me.CodUtilizador02.Size = New System.Drawing.Size(150, 20)
        Me.CodUtilizador02.TabIndex = 3
        '
        'LBCodUtilizador02
        '
        Me.LBCodUtilizador02.AutoSize = True
        Me.LBCodUtilizador02.Location = New System.Drawing.Point(187, 22)
        Me.LBCodUtilizador02.Name = "LBCodUtilizador02"
        Me.LBCodUtilizador02.Size = New System.Drawing.Size(105, 13)
        Me.LBCodUtilizador02.TabIndex = 2
        Me.LBCodUtilizador02.Text = "Cód. Utilizador N.º 2:"
        '
        'CodUtilizador01
        '
        Me.CodUtilizador01.Location = New System.Drawing.Point(18, 38)
        Me.CodUtilizador01.MaxLength = 50
        Me.CodUtilizador01.Name = "CodUtilizador01"
        Me.CodUtilizador01.Size = New System.Drawing.Size(150, 20)
        Me.CodUtilizador01.TabIndex = 1
        '
        'LBCodUtilizador01
        '
        Me.LBCodUtilizador01.AutoSize = True
        Me.LBCodUtilizador01.Location = New System.Drawing.Point(15, 22)
        Me.LBCodUtilizador01.Name = "LBCodUtilizador01"
        Me.LBCodUtilizador01.Size = New System.Drawing.Size(105, 13)
        Me.LBCodUtilizador01.TabIndex = 0
        Me.LBCodUtilizador01.Text = "Cód. Utilizador N.º 1:"
        '
        'GBOrcamento
        '
        Me.GBOrcamento.Controls.Add(Me.CBPedSemOrc)
        Me.GBOrcamento.Controls.Add(Me.CBPedConOrc)
        Me.GBOrcamento.Location = New System.Drawing.Point(380, 10)
        Me.GBOrcamento.Name = "GBOrcamento"
        Me.GBOrcamento.Size = New System.Drawing.Size(360, 88)
        Me.GBOrcamento.TabIndex = 1
        Me.GBOrcamento.TabStop = False
        Me.GBOrcamento.Text = "Orçamento"
        '
        'CBPedSemOrc
        '
        Me.CBPedSemOrc.AutoSize = True
        Me.CBPedSemOrc.Location = New System.Drawing.Point(22, 58)
        Me.CBPedSemOrc.Name = "CBPedSemOrc"
        Me.CBPedSemOrc.Size = New System.Drawing.Size(102, 17)
        Me.CBPedSemOrc.TabIndex = 1
        Me.CBPedSemOrc.Text = "Sem Orçamento"
        Me.CBPedSemOrc.UseVisualStyleBackColor = True
        '
        'CBPedConOrc
        '
        Me.CBPedConOrc.AutoSize = True
        Me.CBPedConOrc.Location = New System.Drawing.Point(22, 32)
        Me.CBPedConOrc.Name = "CBPedConOrc"
        Me.CBPedConOrc.Size = New System.Drawing.Size(102, 17)
        Me.CBPedConOrc.TabIndex = 0
        Me.CBPedConOrc.Text = "Com Orçamento"
        Me.CBPedConOrc.UseVisualStyleBackColor = True
        '
        'GBGrauUrgencia
        '
        Me.GBGrauUrgencia.Controls.Add(Me.CBUrgente)
        Me.GBGrauUrgencia.Controls.Add(Me.CBNormal)
        Me.GBGrauUrgencia.Controls.Add(Me.CBConveniente)
        Me.GBGrauUrgencia.Controls.Add(Me.CBEmergente)
        Me.GBGrauUrgencia.Location = New System.Drawing.Point(10, 10)
        Me.GBGrauUrgencia.Name = "GBGrauUrgencia"
        Me.GBGrauUrgencia.Size = New System.Drawing.Size(360, 88)
        Me.GBGrauUrgencia.TabIndex = 0
        Me.GBGrauUrgencia.TabStop = False
        Me.GBGrauUrgencia.Text = "Grau Urgência"
        '
        'CBUrgente
        '
        Me.CBUrgente.AutoSize = True
        Me.CBUrgente.Location = New System.Drawing.Point(24, 57)
        Me.CBUrgente.Name = "CBUrgente"
        Me.CBUrgente.Size = New System.Drawing.Size(69, 17)
        Me.CBUrgente.TabIndex = 1
        Me.CBUrgente.Text = "Urgência"
        Me.CBUrgente.UseVisualStyleBackColor = True
        '
        'CBNormal
        '
        Me.CBNormal.AutoSize = True
        Me.CBNormal.Location = New System.Drawing.Point(184, 32)
        Me.CBNormal.Name = "CBNormal"
        Me.CBNormal.Size = New System.Drawing.Size(59, 17)
        Me.CBNormal.TabIndex = 2
        Me.CBNormal.Text = "Normal"
        Me.CBNormal.UseVisualStyleBackColor = True
        '
        'CBConveniente
        '
        Me.CBConveniente.AutoSize = True
        Me.CBConveniente.Location = New System.Drawing.Point(184, 57)
        Me.CBConveniente.Name = "CBConveniente"
        Me.CBConveniente.Size = New System.Drawing.Size(118, 17)
        Me.CBConveniente.TabIndex = 3
        Me.CBConveniente.Text = "Quanto Conveiente"
        Me.CBConveniente.UseVisualStyleBackColor = True
        '
        'CBEmergente
        '
        Me.CBEmergente.AutoSize = True
        Me.CBEmergente.Location = New System.Drawing.Point(24, 32)
        Me.CBEmergente.Name = "CBEmergente"
        Me.CBEmergente.Size = New System.Drawing.Size(82, 17)
        Me.CBEmergente.TabIndex = 0
        Me.CBEmergente.Text = "Emergência"
        Me.CBEmergente.UseVisualStyleBackColor = True
        '
        'GBrequisitante
        '
        Me.GBrequisitante.Controls.Add(Me.Especialidade)
        Me.GBrequisitante.Controls.Add(Me.Funcionario)
        Me.GBrequisitante.Controls.Add(Me.CodFuncionario)
        Me.GBrequisitante.Controls.Add(Me.CodEspecialidade)
        Me.GBrequisitante.Location = New System.Drawing.Point(10, 206)
        Me.GBrequisitante.Name = "GBrequisitante"
        Me.GBrequisitante.Size = New System.Drawing.Size(360, 107)
        Me.GBrequisitante.TabIndex = 3
        Me.GBrequisitante.TabStop = False
        Me.GBrequisitante.Text = "Requisitante"
        '
        'Especialidade
        '
        Me.Especialidade.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Especialidade.Location = New System.Drawing.Point(12, 36)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(100, 23)
        Me.Especialidade.TabIndex = 0
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'Funcionario
        '
        Me.Funcionario.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Funcionario.Location = New System.Drawing.Point(12, 71)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(100, 23)
        Me.Funcionario.TabIndex = 2
        Me.Funcionario.Text = "Funcionário"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'CodFuncionario
        '
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(118, 73)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(220, 20)
        Me.CodFuncionario.TabIndex = 3
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(118, 38)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(220, 20)
        Me.CodEspecialidade.TabIndex = 1
        '
        'GBEstado
        '
        Me.GBEstado.Controls.Add(Me.CBOrcamentado)
        Me.GBEstado.Controls.Add(Me.CBConcluído)
        Me.GBEstado.Controls.Add(Me.CBAtendido)
        Me.GBEstado.Controls.Add(Me.CBEmAtendimento)
        Me.GBEstado.Controls.Add(Me.CBAprovado)
        Me.GBEstado.Controls.Add(Me.CBRejeitado)
        Me.GBEstado.Controls.Add(Me.CBPendente)
        Me.GBEstado.Location = New System.Drawing.Point(10, 108)
        Me.GBEstado.Name = "GBEstado"
        Me.GBEstado.Size = New System.Drawing.Size(730, 88)
        Me.GBEstado.TabIndex = 2
        Me.GBEstado.TabStop = False
        Me.GBEstado.Text = "Estado Pedido"
        '
        'CBOrcamentado
        '
        Me.CBOrcamentado.AutoSize = True
        Me.CBOrcamentado.Location = New System.Drawing.Point(24, 57)
        Me.CBOrcamentado.Name = "CBOrcamentado"
        Me.CBOrcamentado.Size = New System.Drawing.Size(90, 17)
        Me.CBOrcamentado.TabIndex = 1
        Me.CBOrcamentado.Text = "Orçamentado"
        Me.CBOrcamentado.UseVisualStyleBackColor = True
        '
        'CBConcluído
        '
        Me.CBConcluído.AutoSize = True
        Me.CBConcluído.Location = New System.Drawing.Point(524, 32)
        Me.CBConcluído.Name = "CBConcluído"
        Me.CBConcluído.Size = New System.Drawing.Size(75, 17)
        Me.CBConcluído.TabIndex = 6
        Me.CBConcluído.Text = "Concluído"
        Me.CBConcluído.UseVisualStyleBackColor = True
        '
        'CBAtendido
        '
        Me.CBAtendido.AutoSize = True
        Me.CBAtendido.Location = New System.Drawing.Point(344, 57)
        Me.CBAtendido.Name = "CBAtendido"
        Me.CBAtendido.Size = New System.Drawing.Size(68, 17)
        Me.CBAtendido.TabIndex = 5
        Me.CBAtendido.Text = "Atendido"
        Me.CBAtendido.UseVisualStyleBackColor = True
        '
        'CBEmAtendimento
        '
        Me.CBEmAtendimento.AutoSize = True
        Me.CBEmAtendimento.Location = New System.Drawing.Point(344, 32)
        Me.CBEmAtendimento.Name = "CBEmAtendimento"
        Me.CBEmAtendimento.Size = New System.Drawing.Size(103, 17)
        Me.CBEmAtendimento.TabIndex = 4
        Me.CBEmAtendimento.Text = "Em Atendimento"
        Me.CBEmAtendimento.UseVisualStyleBackColor = True
        '
        'CBAprovado
        '
        Me.CBAprovado.AutoSize = True
        Me.CBAprovado.Location = New System.Drawing.Point(184, 32)
        Me.CBAprovado.Name = "CBAprovado"
        Me.CBAprovado.Size = New System.Drawing.Size(72, 17)
        Me.CBAprovado.TabIndex = 2
        Me.CBAprovado.Text = "Aprovado"
        Me.CBAprovado.UseVisualStyleBackColor = True
        '
        'CBRejeitado
        '
        Me.CBRejeitado.AutoSize = True
        Me.CBRejeitado.Location = New System.Drawing.Point(184, 57)
        Me.CBRejeitado.Name = "CBRejeitado"
        Me.CBRejeitado.Size = New System.Drawing.Size(71, 17)
        Me.CBRejeitado.TabIndex = 3
        Me.CBRejeitado.Text = "Rejeitado"
        Me.CBRejeitado.UseVisualStyleBackColor = True
        '
        'CBPendente
        '
        Me.CBPendente.AutoSize = True
        Me.CBPendente.Location = New System.Drawing.Point(24, 32)
        Me.CBPendente.Name = "CBPendente"
        Me.CBPendente.Size = New System.Drawing.Size(72, 17)
        Me.CBPendente.TabIndex = 0
        Me.CBPendente.Text = "Pendente"
        Me.CBPendente.UseVisualStyleBackColor = True
        '
        'TBDestino
        '
        Me.TBDestino.Controls.Add(Me.GBDestino)
        Me.TBDestino.Controls.Add(Me.GBEntidade)
        Me.TBDestino.Location = New System.Drawing.Point(4, 22)
        Me.TBDestino.Name = "TBDestino"
        Me.TBDestino.Padding = New System.Windows.Forms.Padding(3)
        Me.TBDestino.Size = New System.Drawing.Size(752, 328)
        Me.TBDestino.TabIndex = 1
        Me.TBDestino.Text = "Destino"
        Me.TBDestino.UseVisualStyleBackColor = True
        '
        'GBDestino
        '
        Me.GBDestino.Controls.Add(Me.EspecialidadeDes)
        Me.GBDestino.Controls.Add(Me.CodEspecialidadeDes)
        Me.GBDestino.Controls.Add(Me.CBInterno)
        Me.GBDestino.Controls.Add(Me.CodFornecedor)
        Me.GBDestino.Controls.Add(Me.CBExterno)
        Me.GBDestino.Controls.Add(Me.Fornecedor)
        Me.GBDestino.Location = New System.Drawing.Point(10, 10)
        Me.GBDestino.Name = "GBDestino"
        Me.GBDestino.Size = New System.Drawing.Size(730, 107)
        Me.GBDestino.TabIndex = 13
        Me.GBDestino.TabStop = False
        Me.GBDestino.Text = "Destino"
        '
        'EspecialidadeDes
        '
        Me.EspecialidadeDes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.EspecialidadeDes.Location = New System.Drawing.Point(32, 30)
        Me.EspecialidadeDes.Name = "EspecialidadeDes"
        Me.EspecialidadeDes.Size = New System.Drawing.Size(80, 23)
        Me.EspecialidadeDes.TabIndex = 1
        Me.EspecialidadeDes.Text = "Função"
        Me.EspecialidadeDes.UseVisualStyleBackColor = True
        '
        'CodEspecialidadeDes
        '
        Me.CodEspecialidadeDes.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidadeDes.Location = New System.Drawing.Point(118, 32)
        Me.CodEspecialidadeDes.MaxLength = 20
        Me.CodEspecialidadeDes.Name = "CodEspecialidadeDes"
        Me.CodEspecialidadeDes.Size = New System.Drawing.Size(590, 20)
        Me.CodEspecialidadeDes.TabIndex = 2
        '
        'CBInterno
        '
        Me.CBInterno.AutoSize = True
        Me.CBInterno.Location = New System.Drawing.Point(12, 34)
        Me.CBInterno.Name = "CBInterno"
        Me.CBInterno.Size = New System.Drawing.Size(15, 14)
        Me.CBInterno.TabIndex = 0
        Me.CBInterno.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 67)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(590, 20)
        Me.CodFornecedor.TabIndex = 5
        '
        'CBExterno
        '
        Me.CBExterno.AutoSize = True
        Me.CBExterno.Location = New System.Drawing.Point(12, 69)
        Me.CBExterno.Name = "CBExterno"
        Me.CBExterno.Size = New System.Drawing.Size(15, 14)
        Me.CBExterno.TabIndex = 3
        Me.CBExterno.UseVisualStyleBackColor = True
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(32, 65)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(80, 23)
        Me.Fornecedor.TabIndex = 4
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'GBEntidade
        '
        Me.GBEntidade.Controls.Add(Me.LimparSistema)
        Me.GBEntidade.Controls.Add(Me.CBSistema)
        Me.GBEntidade.Controls.Add(Me.CBCliente)
        Me.GBEntidade.Controls.Add(Me.Cliente)
        Me.GBEntidade.Controls.Add(Me.CodCliente)
        Me.GBEntidade.Controls.Add(Me.CBCentroCusto)
        Me.GBEntidade.Controls.Add(Me.Sistema)
        Me.GBEntidade.Controls.Add(Me.Objecto)
        Me.GBEntidade.Controls.Add(Me.CodObjecto)
        Me.GBEntidade.Controls.Add(Me.CenCusto)
        Me.GBEntidade.Controls.Add(Me.CodCenCusto)
        Me.GBEntidade.Location = New System.Drawing.Point(10, 130)
        Me.GBEntidade.Name = "GBEntidade"
        Me.GBEntidade.Size = New System.Drawing.Size(730, 178)
        Me.GBEntidade.TabIndex = 12
        Me.GBEntidade.TabStop = False
        Me.GBEntidade.Text = "Entidade"
        '
        'LimparSistema
        '
        Me.LimparSistema.AutoSize = True
        Me.LimparSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparSistema.Location = New System.Drawing.Point(694, 71)
        Me.LimparSistema.Name = "LimparSistema"
        Me.LimparSistema.Size = New System.Drawing.Size(15, 13)
        Me.LimparSistema.TabIndex = 4
        Me.LimparSistema.Text = "X"
        '
        'CBSistema
        '
        Me.CBSistema.FormattingEnabled = True
        Me.CBSistema.Location = New System.Drawing.Point(118, 67)
        Me.CBSistema.MaxLength = 50
        Me.CBSistema.Name = "CBSistema"
        Me.CBSistema.Size = New System.Drawing.Size(570, 21)
        Me.CBSistema.Sorted = True
        Me.CBSistema.TabIndex = 3
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(12, 139)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 8
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cliente.Location = New System.Drawing.Point(32, 135)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 9
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 137)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(590, 20)
        Me.CodCliente.TabIndex = 10
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 104)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 5
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'Sistema
        '
        Me.Sistema.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sistema.Location = New System.Drawing.Point(12, 65)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(100, 23)
        Me.Sistema.TabIndex = 2
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(590, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Location = New System.Drawing.Point(32, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(80, 23)
        Me.CenCusto.TabIndex = 6
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(590, 20)
        Me.CodCenCusto.TabIndex = 7
        '
        'TBDiagnostico
        '
        Me.TBDiagnostico.Controls.Add(Me.GBDiagnostico)
        Me.TBDiagnostico.Location = New System.Drawing.Point(4, 22)
        Me.TBDiagnostico.Name = "TBDiagnostico"
        Me.TBDiagnostico.Size = New System.Drawing.Size(752, 328)
        Me.TBDiagnostico.TabIndex = 2
        Me.TBDiagnostico.Text = "Diagnóstico"
        Me.TBDiagnostico.UseVisualStyleBackColor = True
        '
        'GBDiagnostico
        '
        Me.GBDiagnostico.Controls.Add(Me.CodCausa)
        Me.GBDiagnostico.Controls.Add(Me.Causa)
        Me.GBDiagnostico.Controls.Add(Me.Sintoma)
        Me.GBDiagnostico.Controls.Add(Me.CodSintoma)
        Me.GBDiagnostico.Location = New System.Drawing.Point(10, 10)
        Me.GBDiagnostico.Name = "GBDiagnostico"
        Me.GBDiagnostico.Size = New System.Drawing.Size(730, 108)
        Me.GBDiagnostico.TabIndex = 0
        Me.GBDiagnostico.TabStop = False
        '
        'CodCausa
        '
        Me.CodCausa.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCausa.Location = New System.Drawing.Point(118, 67)
        Me.CodCausa.MaxLength = 30
        Me.CodCausa.Name = "CodCausa"
        Me.CodCausa.Size = New System.Drawing.Size(590, 20)
        Me.CodCausa.TabIndex = 3
        '
        'Causa
        '
        Me.Causa.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Causa.Location = New System.Drawing.Point(12, 65)
        Me.Causa.Name = "Causa"
        Me.Causa.Size = New System.Drawing.Size(100, 23)
        Me.Causa.TabIndex = 2
        Me.Causa.Text = "Causa"
        Me.Causa.UseVisualStyleBackColor = True
        '
        'Sintoma
        '
        Me.Sintoma.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sintoma.Location = New System.Drawing.Point(12, 30)
        Me.Sintoma.Name = "Sintoma"
        Me.Sintoma.Size = New System.Drawing.Size(100, 23)
        Me.Sintoma.TabIndex = 0
        Me.Sintoma.Text = "Sintoma"
        Me.Sintoma.UseVisualStyleBackColor = True
        '
        'CodSintoma
        '
        Me.CodSintoma.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSintoma.Location = New System.Drawing.Point(118, 32)
        Me.CodSintoma.MaxLength = 5
        Me.CodSintoma.Name = "CodSintoma"
        Me.CodSintoma.Size = New System.Drawing.Size(590, 20)
        Me.CodSintoma.TabIndex = 1
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Location = New System.Drawing.Point(680, 16)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(43, 13)
        Me.LBDataFim.TabIndex = 8
        Me.LBDataFim.Text = "Data A:"
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Location = New System.Drawing.Point(588, 16)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(50, 13)
        Me.LBDataInicio.TabIndex = 6
        Me.LBDataInicio.Text = "Data De:"
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(683, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 9
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(591, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 7
        '
        'LBTituloPedido
        '
        Me.LBTituloPedido.AutoSize = True
        Me.LBTituloPedido.Location = New System.Drawing.Point(119, 16)
        Me.LBTituloPedido.Name = "LBTituloPedido"
        Me.LBTituloPedido.Size = New System.Drawing.Size(74, 13)
        Me.LBTituloPedido.TabIndex = 2
        Me.LBTituloPedido.Text = "Título Pedido:"
        '
        'LBNroPedido
        '
        Me.LBNroPedido.AutoSize = True
        Me.LBNroPedido.Location = New System.Drawing.Point(9, 16)
        Me.LBNroPedido.Name = "LBNroPedido"
        Me.LBNroPedido.Size = New System.Drawing.Size(61, 13)
        Me.LBNroPedido.TabIndex = 0
        Me.LBNroPedido.Text = "N.º Pedido:"
        '
        'ConjuntoPedidos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(804, 487)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoPedidos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Pedidos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.TBPedidos.ResumeLayout(False)
        Me.TBPedido.ResumeLayout(False)
        Me.GBCodPedMan.ResumeLayout(False)
        Me.GBCodPedMan.PerformLayout()
        Me.GBOrcamento.ResumeLayout(False)
        Me.GBOrcamento.PerformLayout()
        Me.GBGrauUrgencia.ResumeLayout(False)
        Me.GBGrauUrgencia.PerformLayout()
        Me.GBrequisitante.ResumeLayout(False)
        Me.GBrequisitante.PerformLayout()
        Me.GBEstado.ResumeLayout(False)
        Me.GBEstado.PerformLayout()
        Me.TBDestino.ResumeLayout(False)
        Me.GBDestino.ResumeLayout(False)
        Me.GBDestino.PerformLayout()
        Me.GBEntidade.ResumeLayout(False)
        Me.GBEntidade.PerformLayout()
        Me.TBDiagnostico.ResumeLayout(False)
        Me.GBDiagnostico.ResumeLayout(False)
        Me.GBDiagnostico.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
