<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoPedidosCmp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoPedidosCmp))
        Me.NroPedido = New System.Windows.Forms.TextBox()
        Me.TituloPedido = New System.Windows.Forms.TextBox()
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.GBOrigem = New System.Windows.Forms.GroupBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.LBOutro = New System.Windows.Forms.Label()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.Outro = New System.Windows.Forms.TextBox()
        Me.CodArmazem = New System.Windows.Forms.TextBox()
        Me.Armazem = New System.Windows.Forms.Button()
        Me.GBRequisitante = New System.Windows.Forms.GroupBox()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.Funcionario = New System.Windows.Forms.Button()
        Me.CodFuncionario = New System.Windows.Forms.TextBox()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.GBDestino = New System.Windows.Forms.GroupBox()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CBCliente = New System.Windows.Forms.CheckBox()
        Me.Cliente = New System.Windows.Forms.Button()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.OT = New System.Windows.Forms.Button()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.CenCusto = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.GBEstado = New System.Windows.Forms.GroupBox()
        Me.CBOutroTotal = New System.Windows.Forms.CheckBox()
        Me.CBOutroAtendimento = New System.Windows.Forms.CheckBox()
        Me.CBOutroPorReceber = New System.Windows.Forms.CheckBox()
        Me.CBArtTotal = New System.Windows.Forms.CheckBox()
        Me.CBArtParcial = New System.Windows.Forms.CheckBox()
        Me.CBArtAtendimento = New System.Windows.Forms.CheckBox()
        Me.CBArtPorReceber = New System.Windows.Forms.CheckBox()
        Me.CBConcluido = New System.Windows.Forms.CheckBox()
        Me.CBAtendido = New System.Windows.Forms.CheckBox()
        Me.CBAtendimento = New System.Windows.Forms.CheckBox()
        Me.CBAprovado = New System.Windows.Forms.CheckBox()
        Me.CBRejeitado = New System.Windows.Forms.CheckBox()
        Me.CBPendente = New System.Windows.Forms.CheckBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBTituloPedido = New System.Windows.Forms.Label()
        Me.LBNroPedido = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBOrigem.SuspendLayout()
        Me.GBRequisitante.SuspendLayout()
        Me.GBDestino.SuspendLayout()
        Me.GBEstado.SuspendLayout()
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
        Me.TituloPedido.Location = New System.Drawing.Point(118, 32)
        Me.TituloPedido.MaxLength = 255
        Me.TituloPedido.Name = "TituloPedido"
        Me.TituloPedido.Size = New System.Drawing.Size(460, 20)
        Me.TituloPedido.TabIndex = 3
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(820, 31)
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
        Me.GB1.Controls.Add(Me.GBOrigem)
        Me.GB1.Controls.Add(Me.GBRequisitante)
        Me.GB1.Controls.Add(Me.GBDestino)
        Me.GB1.Controls.Add(Me.LBDataFim)
        Me.GB1.Controls.Add(Me.LBDataInicio)
        Me.GB1.Controls.Add(Me.GBEstado)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBTituloPedido)
        Me.GB1.Controls.Add(Me.LBNroPedido)
        Me.GB1.Controls.Add(Me.NroPedido)
        Me.GB1.Controls.Add(Me.TituloPedido)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(796, 405)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'GBOrigem
        '
        Me.GBOrigem.Controls.Add(Me.Artigo)
        Me.GBOrigem.Controls.Add(Me.LBOutro)
        Me.GBOrigem.Controls.Add(Me.CodArtigo)
        Me.GBOrigem.Controls.Add(Me.Outro)
        Me.GBOrigem.Controls.Add(Me.CodArmazem)
        Me.GBOrigem.Controls.Add(Me.Armazem)
        Me.GBOrigem.Location = New System.Drawing.Point(12, 188)
        Me.GBOrigem.Name = "GBOrigem"
        Me.GBOrigem.Size = New System.Drawing.Size(380, 207)
        Me.GBOrigem.TabIndex = 10
        Me.GBOrigem.TabStop = False
        '
        'Artigo
        '
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(12, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(100, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'LBOutro
        '
        Me.LBOutro.AutoSize = True
        Me.LBOutro.Location = New System.Drawing.Point(9, 91)
        Me.LBOutro.Name = "LBOutro"
        Me.LBOutro.Size = New System.Drawing.Size(41, 13)
        Me.LBOutro.TabIndex = 4
        Me.LBOutro.Text = "Outros:"
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(118, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(240, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'Outro
        '
        Me.Outro.Location = New System.Drawing.Point(12, 107)
        Me.Outro.MaxLength = 255
        Me.Outro.Multiline = True
        Me.Outro.Name = "Outro"
        Me.Outro.Size = New System.Drawing.Size(346, 80)
        Me.Outro.TabIndex = 5
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(118, 67)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(240, 20)
        Me.CodArmazem.TabIndex = 3
        '
        'Armazem
        '
        Me.Armazem.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Armazem.Location = New System.Drawing.Point(12, 65)
        Me.Armazem.Name = "Armazem"
        Me.Armazem.Size = New System.Drawing.Size(100, 23)
        Me.Armazem.TabIndex = 2
        Me.Armazem.Text = "Armazém"
        Me.Armazem.UseVisualStyleBackColor = True
        '
        'GBRequisitante
        '
        Me.GBRequisitante.Controls.Add(Me.Especialidade)
        Me.GBRequisitante.Controls.Add(Me.Funcionario)
        Me.GBRequisitante.Controls.Add(Me.CodFuncionario)
        Me.GBRequisitante.Controls.Add(Me.CodEspecialidade)
        Me.GBRequisitante.Location = New System.Drawing.Point(12, 65)
        Me.GBRequisitante.Name = "GBRequisitante"
        Me.GBRequisitante.Size = New System.Drawing.Size(380, 112)
        Me.GBRequisitante.TabIndex = 8
        Me.GBRequisitante.TabStop = False
        Me.GBRequisitante.Text = "Requisitante"
        '
        'Especialidade
        '
        Me.Especialidade.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Especialidade.Location = New System.Drawing.Point(12, 30)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(100, 23)
        Me.Especialidade.TabIndex = 0
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'Funcionario
        '
        Me.Funcionario.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Funcionario.Location = New System.Drawing.Point(12, 65)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(100, 23)
        Me.Funcionario.TabIndex = 2
        Me.Funcionario.Text = "Funcionário"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'CodFuncionario
        '
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(118, 67)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(240, 20)
        Me.CodFuncionario.TabIndex = 3
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(118, 32)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(240, 20)
        Me.CodEspecialidade.TabIndex = 1
        '
        'GBDestino
        '
        Me.GBDestino.Controls.Add(Me.CodRubrica)
        Me.GBDestino.Controls.Add(Me.Rubrica)
        Me.GBDestino.Controls.Add(Me.CBCliente)
        Me.GBDestino.Controls.Add(Me.Cliente)
        Me.GBDestino.Controls.Add(Me.CodCliente)
        Me.GBDestino.Controls.Add(Me.CBCentroCusto)
        Me.GBDestino.Controls.Add(Me.CodObjecto)
        Me.GBDestino.Controls.Add(Me.Objecto)
        Me.GBDestino.Controls.Add(Me.OT)
        Me.GBDestino.Controls.Add(Me.CodOT)
        Me.GBDestino.Controls.Add(Me.CenCusto)
        Me.GBDestino.Controls.Add(Me.CodCenCusto)
        Me.GBDestino.Location = New System.Drawing.Point(404, 188)
        Me.GBDestino.Name = "GBDestino"
        Me.GBDestino.Size = New System.Drawing.Size(380, 207)
        Me.GBDestino.TabIndex = 11
        Me.GBDestino.TabStop = False
        Me.GBDestino.Text = "Destino"
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 172)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(240, 20)
        Me.CodRubrica.TabIndex = 11
        '
        'Rubrica
        '
        Me.Rubrica.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rubrica.Location = New System.Drawing.Point(12, 170)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 10
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(12, 139)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 7
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cliente.Location = New System.Drawing.Point(32, 135)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 8
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 137)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(240, 20)
        Me.CodCliente.TabIndex = 9
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 104)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 4
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 67)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(240, 20)
        Me.CodObjecto.TabIndex = 3
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 65)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 2
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'OT
        '
        Me.OT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OT.Location = New System.Drawing.Point(12, 30)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(100, 23)
        Me.OT.TabIndex = 0
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(118, 32)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(240, 20)
        Me.CodOT.TabIndex = 1
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Location = New System.Drawing.Point(32, 100)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(80, 23)
        Me.CenCusto.TabIndex = 5
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 102)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(240, 20)
        Me.CodCenCusto.TabIndex = 6
        '
        'LBDataFim
        '
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Location = New System.Drawing.Point(696, 16)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.Size = New System.Drawing.Size(43, 13)
        Me.LBDataFim.TabIndex = 6
        Me.LBDataFim.Text = "Data A:"
        '
        'LBDataInicio
        '
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Location = New System.Drawing.Point(591, 16)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.Size = New System.Drawing.Size(50, 13)
        Me.LBDataInicio.TabIndex = 4
        Me.LBDataInicio.Text = "Data De:"
        '
        'GBEstado
        '
        Me.GBEstado.Controls.Add(Me.CBOutroTotal)
        Me.GBEstado.Controls.Add(Me.CBOutroAtendimento)
        Me.GBEstado.Controls.Add(Me.CBOutroPorReceber)
        Me.GBEstado.Controls.Add(Me.CBArtTotal)
        Me.GBEstado.Controls.Add(Me.CBArtParcial)
        Me.GBEstado.Controls.Add(Me.CBArtAtendimento)
        Me.GBEstado.Controls.Add(Me.CBArtPorReceber)
        Me.GBEstado.Controls.Add(Me.CBConcluido)
        Me.GBEstado.Controls.Add(Me.CBAtendido)
        Me.GBEstado.Controls.Add(Me.CBAtendimento)
        Me.GBEstado.Controls.Add(Me.CBAprovado)
        Me.GBEstado.Controls.Add(Me.CBRejeitado)
        Me.GBEstado.Controls.Add(Me.CBPendente)
        Me.GBEstado.Location = New System.Drawing.Point(404, 65)
        Me.GBEstado.Name = "GBEstado"
        Me.GBEstado.Size = New System.Drawing.Size(380, 112)
        Me.GBEstado.TabIndex = 9
        Me.GBEstado.TabStop = False
        Me.GBEstado.Text = "Estado Pedido"
        '
        'CBOutroTotal
        '
        Me.CBOutroTotal.AutoSize = True
        Me.CBOutroTotal.Location = New System.Drawing.Point(124, 87)
        Me.CBOutroTotal.Name = "CBOutroTotal"
        Me.CBOutroTotal.Size = New System.Drawing.Size(128, 17)
        Me.CBOutroTotal.TabIndex = 12
        Me.CBOutroTotal.Text = "Totalmente Recebido"
        Me.CBOutroTotal.UseVisualStyleBackColor = True
        '
        'CBOutroAtendimento
        '
        Me.CBOutroAtendimento.AutoSize = True
        Me.CBOutroAtendimento.Location = New System.Drawing.Point(124, 77)
        Me.CBOutroAtendimento.Name = "CBOutroAtendimento"
        Me.CBOutroAtendimento.Size = New System.Drawing.Size(103, 17)
        Me.CBOutroAtendimento.TabIndex = 11
        Me.CBOutroAtendimento.Text = "Em Atendimento"
        Me.CBOutroAtendimento.UseVisualStyleBackColor = True
        '
        'CBOutroPorReceber
        '
        Me.CBOutroPorReceber.AutoSize = True
        Me.CBOutroPorReceber.Location = New System.Drawing.Point(124, 67)
        Me.CBOutroPorReceber.Name = "CBOutroPorReceber"
        Me.CBOutroPorReceber.Size = New System.Drawing.Size(86, 17)
        Me.CBOutroPorReceber.TabIndex = 10
        Me.CBOutroPorReceber.Text = "Por Receber"
        Me.CBOutroPorReceber.UseVisualStyleBackColor = True
        '
        'CBArtTotal
        '
        Me.CBArtTotal.AutoSize = True
        Me.CBArtTotal.Location = New System.Drawing.Point(24, 72)
        Me.CBArtTotal.Name = "CBArtTotal"
        Me.CBArtTotal.Size = New System.Drawing.Size(128, 17)
        Me.CBArtTotal.TabIndex = 9
        Me.CBArtTotal.Text = "Totalmente Recebido"
        Me.CBArtTotal.UseVisualStyleBackColor = True
        '
        'CBArtParcial
        '
        Me.CBArtParcial.AutoSize = True
        Me.CBArtParcial.Location = New System.Drawing.Point(24, 62)
        Me.CBArtParcial.Name = "CBArtParcial"
        Me.CBArtParcial.Size = New System.Drawing.Size(136, 17)
        Me.CBArtParcial.TabIndex = 8
        Me.CBArtParcial.Text = "Parcialmente Recebido"
        Me.CBArtParcial.UseVisualStyleBackColor = True
        '
        'CBArtAtendimento
        '
        Me.CBArtAtendimento.AutoSize = True
        Me.CBArtAtendimento.Location = New System.Drawing.Point(24, 52)
        Me.CBArtAtendimento.Name = "CBArtAtendimento"
        Me.CBArtAtendimento.Size = New System.Drawing.Size(103, 17)
        Me.CBArtAtendimento.TabIndex = 7
        Me.CBArtAtendimento.Text = "Em Atendimento"
        Me.CBArtAtendimento.UseVisualStyleBackColor = True
        '
        'CBArtPorReceber
        '
        Me.CBArtPorReceber.AutoSize = True
        Me.CBArtPorReceber.Location = New System.Drawing.Point(24, 42)
        Me.CBArtPorReceber.Name = "CBArtPorReceber"
        Me.CBArtPorReceber.Size = New System.Drawing.Size(86, 17)
        Me.CBArtPorReceber.TabIndex = 6
        Me.CBArtPorReceber.Text = "Por Receber"
        Me.CBArtPorReceber.UseVisualStyleBackColor = True
        '
        'CBConcluido
        '
        Me.CBConcluido.AutoSize = True
        Me.CBConcluido.Location = New System.Drawing.Point(234, 82)
        Me.CBConcluido.Name = "CBConcluido"
        Me.CBConcluido.Size = New System.Drawing.Size(75, 17)
        Me.CBConcluido.TabIndex = 5
        Me.CBConcluido.Text = "Concluído"
        Me.CBConcluido.UseVisualStyleBackColor = True
        '
        'CBAtendido
        '
        Me.CBAtendido.AutoSize = True
        Me.CBAtendido.Location = New System.Drawing.Point(234, 57)
        Me.CBAtendido.Name = "CBAtendido"
        Me.CBAtendido.Size = New System.Drawing.Size(68, 17)
        Me.CBAtendido.TabIndex = 4
        Me.CBAtendido.Text = "Atendido"
        Me.CBAtendido.UseVisualStyleBackColor = True
        '
        'CBAtendimento
        '
        Me.CBAtendimento.AutoSize = True
        Me.CBAtendimento.Location = New System.Drawing.Point(234, 32)
        Me.CBAtendimento.Name = "CBAtendimento"
        Me.CBAtendimento.Size = New System.Drawing.Size(103, 17)
        Me.CBAtendimento.TabIndex = 3
        Me.CBAtendimento.Text = "Em Atendimento"
        Me.CBAtendimento.UseVisualStyleBackColor = True
        '
        'CBAprovado
        '
        Me.CBAprovado.AutoSize = True
        Me.CBAprovado.Location = New System.Drawing.Point(124, 32)
        Me.CBAprovado.Name = "CBAprovado"
        Me.CBAprovado.Size = New System.Drawing.Size(72, 17)
        Me.CBAprovado.TabIndex = 1
        Me.CBAprovado.Text = "Aprovado"
        Me.CBAprovado.UseVisualStyleBackColor = True
        '
        'CBRejeitado
        '
        Me.CBRejeitado.AutoSize = True
        Me.CBRejeitado.Location = New System.Drawing.Point(124, 57)
        Me.CBRejeitado.Name = "CBRejeitado"
        Me.CBRejeitado.Size = New System.Drawing.Size(71, 17)
        Me.CBRejeitado.TabIndex = 2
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
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(699, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 7
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(594, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 5
        '
        'LBTituloPedido
        '
        Me.LBTituloPedido.AutoSize = True
        Me.LBTituloPedido.Location = New System.Drawing.Point(115, 16)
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
        'ConjuntoPedidosCmp
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(820, 449)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoPedidosCmp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Pedidos Compra"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBOrigem.ResumeLayout(False)
        Me.GBOrigem.PerformLayout()
        Me.GBRequisitante.ResumeLayout(False)
        Me.GBRequisitante.PerformLayout()
        Me.GBDestino.ResumeLayout(False)
        Me.GBDestino.PerformLayout()
        Me.GBEstado.ResumeLayout(False)
        Me.GBEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NroPedido As System.Windows.Forms.TextBox
    Friend WithEvents TituloPedido As System.Windows.Forms.TextBox
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBNroPedido As System.Windows.Forms.Label
    Friend WithEvents LBTituloPedido As System.Windows.Forms.Label
    Friend WithEvents GBEstado As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents CBConcluido As System.Windows.Forms.CheckBox
    Friend WithEvents CBAtendido As System.Windows.Forms.CheckBox
    Friend WithEvents CBAtendimento As System.Windows.Forms.CheckBox
    Friend WithEvents CBAprovado As System.Windows.Forms.CheckBox
    Friend WithEvents CBRejeitado As System.Windows.Forms.CheckBox
    Friend WithEvents CBPendente As System.Windows.Forms.CheckBox
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents GBDestino As System.Windows.Forms.GroupBox
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Public WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents OT As System.Windows.Forms.Button
    Public WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Public WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Public WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents GBRequisitante As System.Windows.Forms.GroupBox
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Public WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Public WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents GBOrigem As System.Windows.Forms.GroupBox
    Friend WithEvents LBOutro As System.Windows.Forms.Label
    Public WithEvents Outro As System.Windows.Forms.TextBox
    Public WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Friend WithEvents CBArtTotal As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtParcial As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtAtendimento As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtPorReceber As System.Windows.Forms.CheckBox
    Friend WithEvents CBOutroTotal As System.Windows.Forms.CheckBox
    Friend WithEvents CBOutroAtendimento As System.Windows.Forms.CheckBox
    Friend WithEvents CBOutroPorReceber As System.Windows.Forms.CheckBox
End Class
