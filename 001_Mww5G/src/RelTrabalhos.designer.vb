Partial Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RelTrabalhos))
        Me.GBRelatório = New System.Windows.Forms.GroupBox()
        Me.LBAgrupados = New System.Windows.Forms.Label()
        Me.CBGrafico = New System.Windows.Forms.CheckBox()
        Me.CBHoras = New System.Windows.Forms.ComboBox()
        Me.CBCustos = New System.Windows.Forms.ComboBox()
        Me.CBOT = New System.Windows.Forms.ComboBox()
        Me.OpHoras = New System.Windows.Forms.RadioButton()
        Me.OpCustos = New System.Windows.Forms.RadioButton()
        Me.CBPed = New System.Windows.Forms.ComboBox()
        Me.OpOT = New System.Windows.Forms.RadioButton()
        Me.OpPed = New System.Windows.Forms.RadioButton()
        Me.Texto = New System.Windows.Forms.Button()
        Me.GBListagem = New System.Windows.Forms.GroupBox()
        Me.ParaImpressora = New System.Windows.Forms.RadioButton()
        Me.ParaEcrã = New System.Windows.Forms.RadioButton()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GBFiltro = New System.Windows.Forms.GroupBox()
        Me.CBListaObjectos = New System.Windows.Forms.CheckBox()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.TipoTrabalho = New WindowsControl.UserButtons.SplitButton()
        Me.CMTipoTrabalho = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMTipoManutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTipoTrabMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CBNVRubricas = New System.Windows.Forms.ComboBox()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CBNVSistemas = New System.Windows.Forms.ComboBox()
        Me.CBNVCenCusto = New System.Windows.Forms.ComboBox()
        Me.LBNivel = New System.Windows.Forms.Label()
        Me.LimparFiltro = New System.Windows.Forms.LinkLabel()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.CodTipoObjecto = New System.Windows.Forms.TextBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoObjecto = New System.Windows.Forms.Button()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.GBRelatório.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.GBFiltro.SuspendLayout()
        Me.CMTipoTrabalho.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBRelatório
        '
        Me.GBRelatório.Controls.Add(Me.LBAgrupados)
        Me.GBRelatório.Controls.Add(Me.CBGrafico)
        Me.GBRelatório.Controls.Add(Me.CBHoras)
        Me.GBRelatório.Controls.Add(Me.CBCustos)
        Me.GBRelatório.Controls.Add(Me.CBOT)
        Me.GBRelatório.Controls.Add(Me.OpHoras)
        Me.GBRelatório.Controls.Add(Me.OpCustos)
        Me.GBRelatório.Controls.Add(Me.CBPed)
        Me.GBRelatório.Controls.Add(Me.OpOT)
        Me.GBRelatório.Controls.Add(Me.OpPed)
        Me.GBRelatório.Location = New System.Drawing.Point(10, 322)
        Me.GBRelatório.Name = "GBRelatório"
        Me.GBRelatório.Size = New System.Drawing.Size(472, 186)
        Me.GBRelatório.TabIndex = 1
        Me.GBRelatório.TabStop = False
        Me.GBRelatório.Text = "Tipo Relatório"
        '
        'LBAgrupados
        '
        Me.LBAgrupados.AutoSize = True
        Me.LBAgrupados.Location = New System.Drawing.Point(150, 30)
        Me.LBAgrupados.Name = "LBAgrupados"
        Me.LBAgrupados.Size = New System.Drawing.Size(80, 13)
        Me.LBAgrupados.TabIndex = 0
        Me.LBAgrupados.Text = "Agrupados Por:"
        '
        'CBGrafico
        '
        Me.CBGrafico.AutoSize = True
        Me.CBGrafico.Location = New System.Drawing.Point(18, 155)
        Me.CBGrafico.Name = "CBGrafico"
        Me.CBGrafico.Size = New System.Drawing.Size(84, 17)
        Me.CBGrafico.TabIndex = 9
        Me.CBGrafico.Text = "Com Gráfico"
        Me.CBGrafico.UseVisualStyleBackColor = True
        '
        'CBHoras
        '
        Me.CBHoras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBHoras.FormattingEnabled = True
        Me.CBHoras.Location = New System.Drawing.Point(150, 123)
        Me.CBHoras.Name = "CBHoras"
        Me.CBHoras.Size = New System.Drawing.Size(180, 21)
        Me.CBHoras.TabIndex = 8
        '
        'CBCustos
        '
        Me.CBCustos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCustos.FormattingEnabled = True
        Me.CBCustos.Location = New System.Drawing.Point(150, 98)
        Me.CBCustos.Name = "CBCustos"
        Me.CBCustos.Size = New System.Drawing.Size(180, 21)
        Me.CBCustos.TabIndex = 6
        '
        'CBOT
        '
        Me.CBOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBOT.FormattingEnabled = True
        Me.CBOT.Location = New System.Drawing.Point(150, 73)
        Me.CBOT.Name = "CBOT"
        Me.CBOT.Size = New System.Drawing.Size(180, 21)
        Me.CBOT.TabIndex = 4
        '
        'OpHoras
        '
        Me.OpHoras.AutoSize = True
        Me.OpHoras.Location = New System.Drawing.Point(18, 125)
        Me.OpHoras.Name = "OpHoras"
        Me.OpHoras.Size = New System.Drawing.Size(53, 17)
        Me.OpHoras.TabIndex = 7
        Me.OpHoras.TabStop = True
        Me.OpHoras.Text = "Horas"
        Me.OpHoras.UseVisualStyleBackColor = True
        '
        'OpCustos
        '
        Me.OpCustos.AutoSize = True
        Me.OpCustos.Location = New System.Drawing.Point(18, 100)
        Me.OpCustos.Name = "OpCustos"
        Me.OpCustos.Size = New System.Drawing.Size(57, 17)
        Me.OpCustos.TabIndex = 5
        Me.OpCustos.TabStop = True
        Me.OpCustos.Text = "Custos"
        Me.OpCustos.UseVisualStyleBackColor = True
        '
        'CBPed
        '
        Me.CBPed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPed.FormattingEnabled = True
        Me.CBPed.Location = New System.Drawing.Point(150, 48)
        Me.CBPed.Name = "CBPed"
        Me.CBPed.Size = New System.Drawing.Size(180, 21)
        Me.CBPed.TabIndex = 2
        '
        'OpOT
        '
        Me.OpOT.AutoSize = True
        Me.OpOT.Location = New System.Drawing.Point(18, 75)
        Me.OpOT.Name = "OpOT"
        Me.OpOT.Size = New System.Drawing.Size(104, 17)
        Me.OpOT.TabIndex = 3
        Me.OpOT.TabStop = True
        Me.OpOT.Text = "Ordens Trabalho"
        Me.OpOT.UseVisualStyleBackColor = True
        '
        'OpPed
        '
        Me.OpPed.AutoSize = True
        Me.OpPed.Location = New System.Drawing.Point(18, 50)
        Me.OpPed.Name = "OpPed"
        Me.OpPed.Size = New System.Drawing.Size(63, 17)
        Me.OpPed.TabIndex = 1
        Me.OpPed.TabStop = True
        Me.OpPed.Text = "Pedidos"
        Me.OpPed.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 596)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 3
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcrã)
        Me.GBListagem.Location = New System.Drawing.Point(10, 518)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(472, 72)
        Me.GBListagem.TabIndex = 2
        Me.GBListagem.TabStop = False
        Me.GBListagem.Text = "Destino Listagem"
        '
        'ParaImpressora
        '
        Me.ParaImpressora.AutoSize = True
        Me.ParaImpressora.Location = New System.Drawing.Point(18, 40)
        Me.ParaImpressora.Name = "ParaImpressora"
        Me.ParaImpressora.Size = New System.Drawing.Size(60, 17)
        Me.ParaImpressora.TabIndex = 1
        Me.ParaImpressora.TabStop = True
        Me.ParaImpressora.Text = "Imprimir"
        Me.ParaImpressora.UseVisualStyleBackColor = True
        '
        'ParaEcrã
        '
        Me.ParaEcrã.AutoSize = True
        Me.ParaEcrã.Location = New System.Drawing.Point(18, 20)
        Me.ParaEcrã.Name = "ParaEcrã"
        Me.ParaEcrã.Size = New System.Drawing.Size(88, 17)
        Me.ParaEcrã.TabIndex = 0
        Me.ParaEcrã.TabStop = True
        Me.ParaEcrã.Text = "Pré-Visualizar"
        Me.ParaEcrã.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(326, 596)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(407, 596)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GBFiltro
        '
        Me.GBFiltro.Controls.Add(Me.CBListaObjectos)
        Me.GBFiltro.Controls.Add(Me.CodEspecialidade)
        Me.GBFiltro.Controls.Add(Me.Especialidade)
        Me.GBFiltro.Controls.Add(Me.TipoTrabalho)
        Me.GBFiltro.Controls.Add(Me.CBNVRubricas)
        Me.GBFiltro.Controls.Add(Me.CodRubrica)
        Me.GBFiltro.Controls.Add(Me.Rubrica)
        Me.GBFiltro.Controls.Add(Me.CBNVSistemas)
        Me.GBFiltro.Controls.Add(Me.CBNVCenCusto)
        Me.GBFiltro.Controls.Add(Me.LBNivel)
        Me.GBFiltro.Controls.Add(Me.LimparFiltro)
        Me.GBFiltro.Controls.Add(Me.DataFim)
        Me.GBFiltro.Controls.Add(Me.DataInicio)
        Me.GBFiltro.Controls.Add(Me.LBData)
        Me.GBFiltro.Controls.Add(Me.LBDE)
        Me.GBFiltro.Controls.Add(Me.LBA)
        Me.GBFiltro.Controls.Add(Me.CodTipoObjecto)
        Me.GBFiltro.Controls.Add(Me.CenCusto)
        Me.GBFiltro.Controls.Add(Me.TipoObjecto)
        Me.GBFiltro.Controls.Add(Me.CodTipoTrabalho)
        Me.GBFiltro.Controls.Add(Me.CodSistema)
        Me.GBFiltro.Controls.Add(Me.Sistema)
        Me.GBFiltro.Controls.Add(Me.CodCenCusto)
        Me.GBFiltro.Location = New System.Drawing.Point(10, 10)
        Me.GBFiltro.Name = "GBFiltro"
        Me.GBFiltro.Size = New System.Drawing.Size(472, 302)
        Me.GBFiltro.TabIndex = 0
        Me.GBFiltro.TabStop = False
        Me.GBFiltro.Text = "Filtro"
        '
        'CBListaObjectos
        '
        Me.CBListaObjectos.AutoSize = True
        Me.CBListaObjectos.Location = New System.Drawing.Point(118, 62)
        Me.CBListaObjectos.Name = "CBListaObjectos"
        Me.CBListaObjectos.Size = New System.Drawing.Size(93, 17)
        Me.CBListaObjectos.TabIndex = 6
        Me.CBListaObjectos.Text = "Lista Objectos"
        Me.CBListaObjectos.UseVisualStyleBackColor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(118, 232)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(340, 20)
        Me.CodEspecialidade.TabIndex = 20
        '
        'Especialidade
        '
        Me.Especialidade.Location = New System.Drawing.Point(12, 230)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(100, 23)
        Me.Especialidade.TabIndex = 19
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.TipoTrabalho.ContextMenuStrip = Me.CMTipoTrabalho
        Me.TipoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 195)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(100, 23)
        Me.TipoTrabalho.TabIndex = 17
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CMTipoTrabalho
        '
        Me.CMTipoTrabalho.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMTipoManutMenuItem, Me.CMTipoTrabMenuItem})
        Me.CMTipoTrabalho.Name = "CMTipoTrabalho"
        Me.CMTipoTrabalho.Size = New System.Drawing.Size(168, 48)
        '
        'CMTipoManutMenuItem
        '
        Me.CMTipoManutMenuItem.Name = "CMTipoManutMenuItem"
        Me.CMTipoManutMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.CMTipoManutMenuItem.Text = "Tipo Manutenção"
        '
        'CMTipoTrabMenuItem
        '
        Me.CMTipoTrabMenuItem.Name = "CMTipoTrabMenuItem"
        Me.CMTipoTrabMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.CMTipoTrabMenuItem.Text = "Tipo Trabalho"
        '
        'CBNVRubricas
        '
        Me.CBNVRubricas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBNVRubricas.FormattingEnabled = True
        Me.CBNVRubricas.Location = New System.Drawing.Point(408, 162)
        Me.CBNVRubricas.Name = "CBNVRubricas"
        Me.CBNVRubricas.Size = New System.Drawing.Size(50, 21)
        Me.CBNVRubricas.TabIndex = 16
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 162)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(280, 20)
        Me.CodRubrica.TabIndex = 15
        '
        'Rubrica
        '
        Me.Rubrica.Location = New System.Drawing.Point(12, 160)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 14
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CBNVSistemas
        '
        Me.CBNVSistemas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBNVSistemas.FormattingEnabled = True
        Me.CBNVSistemas.Location = New System.Drawing.Point(408, 92)
        Me.CBNVSistemas.Name = "CBNVSistemas"
        Me.CBNVSistemas.Size = New System.Drawing.Size(50, 21)
        Me.CBNVSistemas.TabIndex = 10
        '
        'CBNVCenCusto
        '
        Me.CBNVCenCusto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBNVCenCusto.FormattingEnabled = True
        Me.CBNVCenCusto.Location = New System.Drawing.Point(408, 127)
        Me.CBNVCenCusto.Name = "CBNVCenCusto"
        Me.CBNVCenCusto.Size = New System.Drawing.Size(50, 21)
        Me.CBNVCenCusto.TabIndex = 13
        '
        'LBNivel
        '
        Me.LBNivel.AutoSize = True
        Me.LBNivel.Location = New System.Drawing.Point(405, 76)
        Me.LBNivel.Name = "LBNivel"
        Me.LBNivel.Size = New System.Drawing.Size(36, 13)
        Me.LBNivel.TabIndex = 9
        Me.LBNivel.Text = "Nível:"
        '
        'LimparFiltro
        '
        Me.LimparFiltro.AutoSize = True
        Me.LimparFiltro.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LimparFiltro.Location = New System.Drawing.Point(305, 36)
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(63, 13)
        Me.LimparFiltro.TabIndex = 5
        Me.LimparFiltro.TabStop = True
        Me.LimparFiltro.Text = "Limpar Filtro"
        Me.LimparFiltro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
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
        Me.LBDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDE.ForeColor = System.Drawing.Color.Brown
        Me.LBDE.Location = New System.Drawing.Point(115, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(27, 13)
        Me.LBDE.TabIndex = 1
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBA.ForeColor = System.Drawing.Color.Brown
        Me.LBA.Location = New System.Drawing.Point(211, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(19, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'CodTipoObjecto
        '
        Me.CodTipoObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoObjecto.Location = New System.Drawing.Point(118, 267)
        Me.CodTipoObjecto.MaxLength = 20
        Me.CodTipoObjecto.Name = "CodTipoObjecto"
        Me.CodTipoObjecto.Size = New System.Drawing.Size(340, 20)
        Me.CodTipoObjecto.TabIndex = 22
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.Location = New System.Drawing.Point(12, 125)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(100, 23)
        Me.CenCusto.TabIndex = 11
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "ContextMenuStrip1"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CenCustoMenuItem
        '
        Me.CenCustoMenuItem.Image = CType(resources.GetObject("CenCustoMenuItem.Image"), System.Drawing.Image)
        Me.CenCustoMenuItem.Name = "CenCustoMenuItem"
        Me.CenCustoMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CenCustoMenuItem.Text = "Centro Custo"
        '
        'ClienteMenuItem
        '
        Me.ClienteMenuItem.Image = CType(resources.GetObject("ClienteMenuItem.Image"), System.Drawing.Image)
        Me.ClienteMenuItem.Name = "ClienteMenuItem"
        Me.ClienteMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ClienteMenuItem.Text = "Cliente"
        '
        'TipoObjecto
        '
        Me.TipoObjecto.Location = New System.Drawing.Point(12, 265)
        Me.TipoObjecto.Name = "TipoObjecto"
        Me.TipoObjecto.Size = New System.Drawing.Size(100, 23)
        Me.TipoObjecto.TabIndex = 21
        Me.TipoObjecto.Text = "Tipo Objecto"
        Me.TipoObjecto.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(118, 197)
        Me.CodTipoTrabalho.MaxLength = 20
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(340, 20)
        Me.CodTipoTrabalho.TabIndex = 18
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(118, 92)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(280, 20)
        Me.CodSistema.TabIndex = 8
        '
        'Sistema
        '
        Me.Sistema.Location = New System.Drawing.Point(12, 90)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(100, 23)
        Me.Sistema.TabIndex = 7
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 127)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(280, 20)
        Me.CodCenCusto.TabIndex = 12
        '
        'RelTrabalhos
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(496, 628)
        Me.Controls.Add(Me.GBFiltro)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.GBRelatório)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RelTrabalhos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatório Trabalhos"
        Me.GBRelatório.ResumeLayout(False)
        Me.GBRelatório.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.GBFiltro.ResumeLayout(False)
        Me.GBFiltro.PerformLayout()
        Me.CMTipoTrabalho.ResumeLayout(False)
        Me.CMEntidade.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBRelatório As System.Windows.Forms.GroupBox
    Friend WithEvents OpPed As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcrã As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Texto As System.Windows.Forms.Button

End Class
