Partial Class EstadoPedido
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento seguinte é exigido pelo Windows Form Designer
    'Pode ser modificado através do Windows Form Designer.  
    'Não o modifique com o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstadoPedido))
        Me.GBEstadoPedido = New System.Windows.Forms.GroupBox()
        Me.Atender = New System.Windows.Forms.Button()
        Me.LBGrauSatisf = New System.Windows.Forms.Label()
        Me.GrauSatisf = New System.Windows.Forms.Label()
        Me.AprovadoPor = New System.Windows.Forms.Label()
        Me.LBAprovadoPor = New System.Windows.Forms.Label()
        Me.HoraConclusao = New System.Windows.Forms.Label()
        Me.LBDataConclusao = New System.Windows.Forms.Label()
        Me.DataConclusao = New System.Windows.Forms.Label()
        Me.CBOrcamento = New System.Windows.Forms.CheckBox()
        Me.Funcionario = New System.Windows.Forms.Label()
        Me.LBFuncionario = New System.Windows.Forms.Label()
        Me.HoraPedido = New System.Windows.Forms.Label()
        Me.LBGrauUrgencia = New System.Windows.Forms.Label()
        Me.LBDataPedido = New System.Windows.Forms.Label()
        Me.GrauUrgencia = New System.Windows.Forms.Label()
        Me.DataPedido = New System.Windows.Forms.Label()
        Me.TituloPedido = New System.Windows.Forms.Label()
        Me.LBEstado = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.Label()
        Me.LBTitulo = New System.Windows.Forms.Label()
        Me.Rejeitar = New System.Windows.Forms.Button()
        Me.LBNroPedido = New System.Windows.Forms.Label()
        Me.Aprovar = New System.Windows.Forms.Button()
        Me.NroPedido = New System.Windows.Forms.Label()
        Me.Mensagem = New System.Windows.Forms.TextBox()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.CMOT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NovaOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimirOTMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Registo = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMIncluir = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMOTIncluirOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOTSelOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.ExcluirOT = New System.Windows.Forms.Button()
        Me.AbrirOT = New System.Windows.Forms.Button()
        Me.IncluirOT = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.TBEstadoPedido = New System.Windows.Forms.TabControl()
        Me.TabPedido = New System.Windows.Forms.TabPage()
        Me.GBPedido = New System.Windows.Forms.GroupBox()
        Me.TBPed = New System.Windows.Forms.TabControl()
        Me.TBPedDescricao = New System.Windows.Forms.TabPage()
        Me.GBPedDescricao = New System.Windows.Forms.GroupBox()
        Me.DscPedido = New System.Windows.Forms.TextBox()
        Me.TBPedDestino = New System.Windows.Forms.TabPage()
        Me.GBPedDestino = New System.Windows.Forms.GroupBox()
        Me.TBCodUtilizador02 = New System.Windows.Forms.TextBox()
        Me.LBCodUtilizador02 = New System.Windows.Forms.Label()
        Me.CBCodUtilizador02 = New System.Windows.Forms.ComboBox()
        Me.TBCodUtilizador01 = New System.Windows.Forms.TextBox()
        Me.LBCodUtilizador01 = New System.Windows.Forms.Label()
        Me.CBCodUtilizador01 = New System.Windows.Forms.ComboBox()
        Me.CBObjectoIndisponivel = New System.Windows.Forms.CheckBox()
        Me.RegTotal = New System.Windows.Forms.Label()
        Me.LBRegParcial = New System.Windows.Forms.Label()
        Me.RegParcial = New System.Windows.Forms.TextBox()
        Me.LBRegTotal = New System.Windows.Forms.Label()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.Sistema = New System.Windows.Forms.Button()
        Me.CodSistema = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.OPExterno = New System.Windows.Forms.RadioButton()
        Me.OPInterno = New System.Windows.Forms.RadioButton()
        Me.TBPedDiagnostico = New System.Windows.Forms.TabPage()
        Me.GBPedDiagnostico = New System.Windows.Forms.GroupBox()
        Me.CodOrgao = New WindowsControl.CoolTextBox()
        Me.Orgao = New System.Windows.Forms.Button()
        Me.Causa = New System.Windows.Forms.Button()
        Me.CodCausa = New System.Windows.Forms.TextBox()
        Me.Sintoma = New System.Windows.Forms.Button()
        Me.CodSintoma = New System.Windows.Forms.TextBox()
        Me.TBPedDocumentos = New System.Windows.Forms.TabPage()
        Me.GBPedDocumentos = New System.Windows.Forms.GroupBox()
        Me.IncluirPedDocumento = New System.Windows.Forms.Button()
        Me.ExcluirPedDocumento = New System.Windows.Forms.Button()
        Me.AbrirPedDocumento = New System.Windows.Forms.Button()
        Me.LVDocumentos = New WindowsControl.ListViewMWW()
        Me.CMDocumentos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMDocumentosIncluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMDocumentosAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMDocumentosExcluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabOrcamento = New System.Windows.Forms.TabPage()
        Me.GBOrcamento = New System.Windows.Forms.GroupBox()
        Me.TDM = New System.Windows.Forms.TextBox()
        Me.LBTDM = New System.Windows.Forms.Label()
        Me.TBOrc = New System.Windows.Forms.TabControl()
        Me.TBOrcTarefas = New System.Windows.Forms.TabPage()
        Me.GBOrcTarefas = New System.Windows.Forms.GroupBox()
        Me.Tarefas = New System.Windows.Forms.TextBox()
        Me.TBOrcMaoObra = New System.Windows.Forms.TabPage()
        Me.GBOrcMaoObra = New System.Windows.Forms.GroupBox()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.MargemMaoObra = New System.Windows.Forms.TextBox()
        Me.MargemTotalMaoObra = New System.Windows.Forms.TextBox()
        Me.PrecoTotalMaoObra = New System.Windows.Forms.TextBox()
        Me.PrecoMaoObra = New System.Windows.Forms.TextBox()
        Me.LBPrecoTotalMaoObra = New System.Windows.Forms.Label()
        Me.LBPrecoMaoObra = New System.Windows.Forms.Label()
        Me.ExcluirOrcMaoObra = New System.Windows.Forms.Button()
        Me.CustoTotalMaoObra = New System.Windows.Forms.Label()
        Me.AbrirOrcMaoObra = New System.Windows.Forms.Button()
        Me.LBCustoTotalMaoObra = New System.Windows.Forms.Label()
        Me.IncluirOrcMaoObra = New System.Windows.Forms.Button()
        Me.LVMaoObra = New WindowsControl.ListViewMWW()
        Me.CMOrcamento = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirOrcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirOrcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirOrcMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBCustoMaoObra = New System.Windows.Forms.Label()
        Me.CustoMaoObra = New System.Windows.Forms.Label()
        Me.TBOrcArtigos = New System.Windows.Forms.TabPage()
        Me.GBOrcMateriais = New System.Windows.Forms.GroupBox()
        Me.LB4 = New System.Windows.Forms.Label()
        Me.LB3 = New System.Windows.Forms.Label()
        Me.MargemTotalArtigos = New System.Windows.Forms.TextBox()
        Me.PrecoTotalArtigos = New System.Windows.Forms.TextBox()
        Me.MargemArtigos = New System.Windows.Forms.TextBox()
        Me.PrecoArtigos = New System.Windows.Forms.TextBox()
        Me.LBPrecoTotalArtigos = New System.Windows.Forms.Label()
        Me.LBPrecoArtigos = New System.Windows.Forms.Label()
        Me.ExcluirOrcArtigo = New System.Windows.Forms.Button()
        Me.CustoTotalArtigos = New System.Windows.Forms.Label()
        Me.AbrirOrcArtigo = New System.Windows.Forms.Button()
        Me.LBCustoTotalArtigos = New System.Windows.Forms.Label()
        Me.IncluirOrcArtigo = New System.Windows.Forms.Button()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.LBCustoArtigos = New System.Windows.Forms.Label()
        Me.CustoArtigos = New System.Windows.Forms.Label()
        Me.TBOrcOutros = New System.Windows.Forms.TabPage()
        Me.GBOrcOutros = New System.Windows.Forms.GroupBox()
        Me.LB6 = New System.Windows.Forms.Label()
        Me.LB5 = New System.Windows.Forms.Label()
        Me.MargemTotalOutros = New System.Windows.Forms.TextBox()
        Me.PrecoTotalOutros = New System.Windows.Forms.TextBox()
        Me.MargemOutros = New System.Windows.Forms.TextBox()
        Me.PrecoOutros = New System.Windows.Forms.TextBox()
        Me.LBPrecoTotalOutros = New System.Windows.Forms.Label()
        Me.LBPrecoOutros = New System.Windows.Forms.Label()
        Me.ExcluirOrcOutros = New System.Windows.Forms.Button()
        Me.CustoTotalOutros = New System.Windows.Forms.Label()
        Me.AbrirOrcOutros = New System.Windows.Forms.Button()
        Me.LBCustoTotalOutros = New System.Windows.Forms.Label()
        Me.IncluirOrcOutros = New System.Windows.Forms.Button()
        Me.LVOutros = New WindowsControl.ListViewMWW()
        Me.LBCustoOutros = New System.Windows.Forms.Label()
        Me.CustoOutros = New System.Windows.Forms.Label()
        Me.TBOrcDocumentos = New System.Windows.Forms.TabPage()
        Me.GBOrcDocumentos = New System.Windows.Forms.GroupBox()
        Me.ExcluirOrcDoc = New System.Windows.Forms.Button()
        Me.AbrirOrcDoc = New System.Windows.Forms.Button()
        Me.IncluirOrcDoc = New System.Windows.Forms.Button()
        Me.LVOrcDocumentos = New WindowsControl.ListViewMWW()
        Me.FMP = New System.Windows.Forms.Button()
        Me.CodFMP = New System.Windows.Forms.TextBox()
        Me.TabOT = New System.Windows.Forms.TabPage()
        Me.GBOT = New System.Windows.Forms.GroupBox()
        Me.ImprimirOT = New System.Windows.Forms.Button()
        Me.TabMensagens = New System.Windows.Forms.TabPage()
        Me.GBMensagens = New System.Windows.Forms.GroupBox()
        Me.ResponderMensagem = New System.Windows.Forms.Button()
        Me.IncluirMensagem = New System.Windows.Forms.Button()
        Me.ExcluirMensagem = New System.Windows.Forms.Button()
        Me.AbrirMensagem = New System.Windows.Forms.Button()
        Me.SplitMensagens = New System.Windows.Forms.SplitContainer()
        Me.LVMensagens = New WindowsControl.ListViewMWW()
        Me.CMMensagems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponderMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMensagemMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBEstadoPedido.SuspendLayout()
        Me.CMOT.SuspendLayout()
        Me.CMIncluir.SuspendLayout()
        Me.TBEstadoPedido.SuspendLayout()
        Me.TabPedido.SuspendLayout()
        Me.GBPedido.SuspendLayout()
        Me.TBPed.SuspendLayout()
        Me.TBPedDescricao.SuspendLayout()
        Me.GBPedDescricao.SuspendLayout()
        Me.TBPedDestino.SuspendLayout()
        Me.GBPedDestino.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.TBPedDiagnostico.SuspendLayout()
        Me.GBPedDiagnostico.SuspendLayout()
        Me.TBPedDocumentos.SuspendLayout()
        Me.GBPedDocumentos.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
        Me.TabOrcamento.SuspendLayout()
        Me.GBOrcamento.SuspendLayout()
        Me.TBOrc.SuspendLayout()
        Me.TBOrcTarefas.SuspendLayout()
        Me.GBOrcTarefas.SuspendLayout()
        Me.TBOrcMaoObra.SuspendLayout()
        Me.GBOrcMaoObra.SuspendLayout()
        Me.CMOrcamento.SuspendLayout()
        Me.TBOrcArtigos.SuspendLayout()
        Me.GBOrcMateriais.SuspendLayout()
        Me.TBOrcOutros.SuspendLayout()
        Me.GBOrcOutros.SuspendLayout()
        Me.TBOrcDocumentos.SuspendLayout()
        Me.GBOrcDocumentos.SuspendLayout()
        Me.TabOT.SuspendLayout()
        Me.GBOT.SuspendLayout()
        Me.TabMensagens.SuspendLayout()
        Me.GBMensagens.SuspendLayout()
        CType(Me.SplitMensagens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitMensagens.Panel1.SuspendLayout()
        Me.SplitMensagens.Panel2.SuspendLayout()
        Me.SplitMensagens.SuspendLayout()
        Me.CMMensagems.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBEstadoPedido
        '
        Me.GBEstadoPedido.Controls.Add(Me.Atender)
        Me.GBEstadoPedido.Controls.Add(Me.LBGrauSatisf)
        Me.GBEstadoPedido.Controls.Add(Me.GrauSatisf)
        Me.GBEstadoPedido.Controls.Add(Me.AprovadoPor)
        Me.GBEstadoPedido.Controls.Add(Me.LBAprovadoPor)
        Me.GBEstadoPedido.Controls.Add(Me.HoraConclusao)
        Me.GBEstadoPedido.Controls.Add(Me.LBDataConclusao)
        Me.GBEstadoPedido.Controls.Add(Me.DataConclusao)
        Me.GBEstadoPedido.Controls.Add(Me.CBOrcamento)
        Me.GBEstadoPedido.Controls.Add(Me.Funcionario)
        Me.GBEstadoPedido.Controls.Add(Me.LBFuncionario)
        Me.GBEstadoPedido.Controls.Add(Me.HoraPedido)
        Me.GBEstadoPedido.Controls.Add(Me.LBGrauUrgencia)
        Me.GBEstadoPedido.Controls.Add(Me.LBDataPedido)
        Me.GBEstadoPedido.Controls.Add(Me.GrauUrgencia)
        Me.GBEstadoPedido.Controls.Add(Me.DataPedido)
        Me.GBEstadoPedido.Controls.Add(Me.TituloPedido)
        Me.GBEstadoPedido.Controls.Add(Me.LBEstado)
        Me.GBEstadoPedido.Controls.Add(Me.Estado)
        Me.GBEstadoPedido.Controls.Add(Me.LBTitulo)
        Me.GBEstadoPedido.Controls.Add(Me.Rejeitar)
        Me.GBEstadoPedido.Controls.Add(Me.LBNroPedido)
        Me.GBEstadoPedido.Controls.Add(Me.Aprovar)
        Me.GBEstadoPedido.Controls.Add(Me.NroPedido)
        Me.GBEstadoPedido.Location = New System.Drawing.Point(12, 12)
        Me.GBEstadoPedido.Name = "GBEstadoPedido"
        Me.GBEstadoPedido.Size = New System.Drawing.Size(800, 170)
        Me.GBEstadoPedido.TabIndex = 0
        Me.GBEstadoPedido.TabStop = False
        '
        'Atender
        '
        Me.Atender.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Atender.Location = New System.Drawing.Point(517, 140)
        Me.Atender.Name = "Atender"
        Me.Atender.Size = New System.Drawing.Size(75, 23)
        Me.Atender.TabIndex = 23
        Me.Atender.Text = "Atender"
        Me.Atender.UseVisualStyleBackColor = True
        '
        'LBGrauSatisf
        '
        Me.LBGrauSatisf.AutoSize = True
        Me.LBGrauSatisf.Location = New System.Drawing.Point(664, 96)
        Me.LBGrauSatisf.Name = "LBGrauSatisf"
        Me.LBGrauSatisf.Size = New System.Drawing.Size(86, 13)
        Me.LBGrauSatisf.TabIndex = 18
        Me.LBGrauSatisf.Text = "Grau Satisfação:"
        '
        'GrauSatisf
        '
        Me.GrauSatisf.BackColor = System.Drawing.Color.White
        Me.GrauSatisf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrauSatisf.Location = New System.Drawing.Point(667, 112)
        Me.GrauSatisf.Name = "GrauSatisf"
        Me.GrauSatisf.Size = New System.Drawing.Size(119, 20)
        Me.GrauSatisf.TabIndex = 19
        Me.GrauSatisf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AprovadoPor
        '
        Me.AprovadoPor.BackColor = System.Drawing.Color.White
        Me.AprovadoPor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AprovadoPor.Location = New System.Drawing.Point(337, 112)
        Me.AprovadoPor.Name = "AprovadoPor"
        Me.AprovadoPor.Size = New System.Drawing.Size(315, 20)
        Me.AprovadoPor.TabIndex = 17
        Me.AprovadoPor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBAprovadoPor
        '
        Me.LBAprovadoPor.AutoSize = True
        Me.LBAprovadoPor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAprovadoPor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBAprovadoPor.Location = New System.Drawing.Point(334, 96)
        Me.LBAprovadoPor.Name = "LBAprovadoPor"
        Me.LBAprovadoPor.Size = New System.Drawing.Size(0, 13)
        Me.LBAprovadoPor.TabIndex = 16
        '
        'HoraConclusao
        '
        Me.HoraConclusao.BackColor = System.Drawing.Color.White
        Me.HoraConclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoraConclusao.Location = New System.Drawing.Point(750, 72)
        Me.HoraConclusao.Name = "HoraConclusao"
        Me.HoraConclusao.Size = New System.Drawing.Size(36, 20)
        Me.HoraConclusao.TabIndex = 13
        Me.HoraConclusao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataConclusao
        '
        Me.LBDataConclusao.AutoSize = True
        Me.LBDataConclusao.Location = New System.Drawing.Point(664, 56)
        Me.LBDataConclusao.Name = "LBDataConclusao"
        Me.LBDataConclusao.Size = New System.Drawing.Size(86, 13)
        Me.LBDataConclusao.TabIndex = 11
        Me.LBDataConclusao.Text = "Data Conclusão:"
        '
        'DataConclusao
        '
        Me.DataConclusao.BackColor = System.Drawing.Color.White
        Me.DataConclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataConclusao.Location = New System.Drawing.Point(667, 72)
        Me.DataConclusao.Name = "DataConclusao"
        Me.DataConclusao.Size = New System.Drawing.Size(75, 20)
        Me.DataConclusao.TabIndex = 12
        Me.DataConclusao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBOrcamento
        '
        Me.CBOrcamento.AutoSize = True
        Me.CBOrcamento.Location = New System.Drawing.Point(12, 143)
        Me.CBOrcamento.Name = "CBOrcamento"
        Me.CBOrcamento.Size = New System.Drawing.Size(78, 17)
        Me.CBOrcamento.TabIndex = 20
        Me.CBOrcamento.Text = "Orçamento"
        Me.CBOrcamento.UseVisualStyleBackColor = True
        '
        'Funcionario
        '
        Me.Funcionario.BackColor = System.Drawing.Color.White
        Me.Funcionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funcionario.Location = New System.Drawing.Point(12, 112)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(315, 20)
        Me.Funcionario.TabIndex = 15
        Me.Funcionario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBFuncionario
        '
        Me.LBFuncionario.AutoSize = True
        Me.LBFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBFuncionario.Location = New System.Drawing.Point(9, 96)
        Me.LBFuncionario.Name = "LBFuncionario"
        Me.LBFuncionario.Size = New System.Drawing.Size(65, 13)
        Me.LBFuncionario.TabIndex = 14
        Me.LBFuncionario.Text = "Funcionário:"
        '
        'HoraPedido
        '
        Me.HoraPedido.BackColor = System.Drawing.Color.White
        Me.HoraPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoraPedido.Location = New System.Drawing.Point(203, 72)
        Me.HoraPedido.Name = "HoraPedido"
        Me.HoraPedido.Size = New System.Drawing.Size(36, 20)
        Me.HoraPedido.TabIndex = 6
        Me.HoraPedido.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBGrauUrgencia
        '
        Me.LBGrauUrgencia.AutoSize = True
        Me.LBGrauUrgencia.Location = New System.Drawing.Point(247, 56)
        Me.LBGrauUrgencia.Name = "LBGrauUrgencia"
        Me.LBGrauUrgencia.Size = New System.Drawing.Size(79, 13)
        Me.LBGrauUrgencia.TabIndex = 7
        Me.LBGrauUrgencia.Text = "Grau Urgência:"
        '
        'LBDataPedido
        '
        Me.LBDataPedido.AutoSize = True
        Me.LBDataPedido.Location = New System.Drawing.Point(117, 56)
        Me.LBDataPedido.Name = "LBDataPedido"
        Me.LBDataPedido.Size = New System.Drawing.Size(69, 13)
        Me.LBDataPedido.TabIndex = 4
        Me.LBDataPedido.Text = "Data Pedido:"
        '
        'GrauUrgencia
        '
        Me.GrauUrgencia.BackColor = System.Drawing.Color.White
        Me.GrauUrgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrauUrgencia.Location = New System.Drawing.Point(250, 72)
        Me.GrauUrgencia.Name = "GrauUrgencia"
        Me.GrauUrgencia.Size = New System.Drawing.Size(195, 20)
        Me.GrauUrgencia.TabIndex = 8
        Me.GrauUrgencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataPedido
        '
        Me.DataPedido.BackColor = System.Drawing.Color.White
        Me.DataPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataPedido.Location = New System.Drawing.Point(120, 72)
        Me.DataPedido.Name = "DataPedido"
        Me.DataPedido.Size = New System.Drawing.Size(75, 20)
        Me.DataPedido.TabIndex = 5
        Me.DataPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TituloPedido
        '
        Me.TituloPedido.BackColor = System.Drawing.Color.White
        Me.TituloPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TituloPedido.Location = New System.Drawing.Point(12, 32)
        Me.TituloPedido.Name = "TituloPedido"
        Me.TituloPedido.Size = New System.Drawing.Size(774, 20)
        Me.TituloPedido.TabIndex = 1
        Me.TituloPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBEstado
        '
        Me.LBEstado.AutoSize = True
        Me.LBEstado.Location = New System.Drawing.Point(454, 56)
        Me.LBEstado.Name = "LBEstado"
        Me.LBEstado.Size = New System.Drawing.Size(43, 13)
        Me.LBEstado.TabIndex = 9
        Me.LBEstado.Text = "Estado:"
        '
        'Estado
        '
        Me.Estado.BackColor = System.Drawing.Color.White
        Me.Estado.Location = New System.Drawing.Point(457, 72)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(195, 20)
        Me.Estado.TabIndex = 10
        Me.Estado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBTitulo
        '
        Me.LBTitulo.AutoSize = True
        Me.LBTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBTitulo.Location = New System.Drawing.Point(9, 16)
        Me.LBTitulo.Name = "LBTitulo"
        Me.LBTitulo.Size = New System.Drawing.Size(38, 13)
        Me.LBTitulo.TabIndex = 0
        Me.LBTitulo.Text = "Título:"
        '
        'Rejeitar
        '
        Me.Rejeitar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rejeitar.Location = New System.Drawing.Point(427, 140)
        Me.Rejeitar.Name = "Rejeitar"
        Me.Rejeitar.Size = New System.Drawing.Size(75, 23)
        Me.Rejeitar.TabIndex = 22
        Me.Rejeitar.Text = "Rejeitar"
        Me.Rejeitar.UseVisualStyleBackColor = True
        '
        'LBNroPedido
        '
        Me.LBNroPedido.AutoSize = True
        Me.LBNroPedido.Location = New System.Drawing.Point(9, 56)
        Me.LBNroPedido.Name = "LBNroPedido"
        Me.LBNroPedido.Size = New System.Drawing.Size(61, 13)
        Me.LBNroPedido.TabIndex = 2
        Me.LBNroPedido.Text = "N.º Pedido:"
        '
        'Aprovar
        '
        Me.Aprovar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aprovar.Location = New System.Drawing.Point(337, 140)
        Me.Aprovar.Name = "Aprovar"
        Me.Aprovar.Size = New System.Drawing.Size(75, 23)
        Me.Aprovar.TabIndex = 21
        Me.Aprovar.Text = "Aprovar"
        Me.Aprovar.UseVisualStyleBackColor = True
        '
        'NroPedido
        '
        Me.NroPedido.BackColor = System.Drawing.Color.White
        Me.NroPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NroPedido.Location = New System.Drawing.Point(12, 72)
        Me.NroPedido.Name = "NroPedido"
        Me.NroPedido.Size = New System.Drawing.Size(90, 20)
        Me.NroPedido.TabIndex = 3
        Me.NroPedido.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Mensagem
        '
        Me.Mensagem.AcceptsReturn = True
        Me.Mensagem.AcceptsTab = True
        Me.Mensagem.BackColor = System.Drawing.Color.White
        Me.Mensagem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Mensagem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mensagem.Location = New System.Drawing.Point(0, 0)
        Me.Mensagem.MaxLength = 65535
        Me.Mensagem.Multiline = True
        Me.Mensagem.Name = "Mensagem"
        Me.Mensagem.ReadOnly = True
        Me.Mensagem.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Mensagem.Size = New System.Drawing.Size(740, 136)
        Me.Mensagem.TabIndex = 0
        Me.Mensagem.TabStop = False
        '
        'LVOT
        '
        Me.LVOT.ContextMenuStrip = Me.CMOT
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(16, 20)
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(740, 280)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 0
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        '
        'CMOT
        '
        Me.CMOT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirOTMenuItem, Me.AbrirOTMenuItem, Me.ExcluirOTMenuItem, Me.CMOTSep1, Me.ImprimirOTMenuItem})
        Me.CMOT.Name = "CMLVPedidos"
        Me.CMOT.Size = New System.Drawing.Size(162, 98)
        '
        'IncluirOTMenuItem
        '
        Me.IncluirOTMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NovaOTMenuItem, Me.SelOTMenuItem})
        Me.IncluirOTMenuItem.Image = CType(resources.GetObject("IncluirOTMenuItem.Image"), System.Drawing.Image)
        Me.IncluirOTMenuItem.Name = "IncluirOTMenuItem"
        Me.IncluirOTMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.IncluirOTMenuItem.Text = "Incluir"
        '
        'NovaOTMenuItem
        '
        Me.NovaOTMenuItem.Name = "NovaOTMenuItem"
        Me.NovaOTMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.NovaOTMenuItem.Text = "Nova OT"
        '
        'SelOTMenuItem
        '
        Me.SelOTMenuItem.Name = "SelOTMenuItem"
        Me.SelOTMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.SelOTMenuItem.Text = "Seleccionar OT"
        '
        'AbrirOTMenuItem
        '
        Me.AbrirOTMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirOTMenuItem.Image = CType(resources.GetObject("AbrirOTMenuItem.Image"), System.Drawing.Image)
        Me.AbrirOTMenuItem.Name = "AbrirOTMenuItem"
        Me.AbrirOTMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.AbrirOTMenuItem.Text = "Abrir"
        '
        'ExcluirOTMenuItem
        '
        Me.ExcluirOTMenuItem.Image = CType(resources.GetObject("ExcluirOTMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirOTMenuItem.Name = "ExcluirOTMenuItem"
        Me.ExcluirOTMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirOTMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ExcluirOTMenuItem.Text = "Excluir"
        '
        'CMOTSep1
        '
        Me.CMOTSep1.Name = "CMOTSep1"
        Me.CMOTSep1.Size = New System.Drawing.Size(158, 6)
        '
        'ImprimirOTMenuItem
        '
        Me.ImprimirOTMenuItem.Image = CType(resources.GetObject("ImprimirOTMenuItem.Image"), System.Drawing.Image)
        Me.ImprimirOTMenuItem.Name = "ImprimirOTMenuItem"
        Me.ImprimirOTMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ImprimirOTMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ImprimirOTMenuItem.Text = "Imprimir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 606)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(656, 606)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 8
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(737, 606)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 9
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(575, 606)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 7
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'CMIncluir
        '
        Me.CMIncluir.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMOTIncluirOT, Me.CMOTSelOT})
        Me.CMIncluir.Name = "CMIncluir"
        Me.CMIncluir.Size = New System.Drawing.Size(152, 48)
        '
        'CMOTIncluirOT
        '
        Me.CMOTIncluirOT.Name = "CMOTIncluirOT"
        Me.CMOTIncluirOT.Size = New System.Drawing.Size(151, 22)
        Me.CMOTIncluirOT.Text = "Nova OT"
        '
        'CMOTSelOT
        '
        Me.CMOTSelOT.Name = "CMOTSelOT"
        Me.CMOTSelOT.Size = New System.Drawing.Size(151, 22)
        Me.CMOTSelOT.Text = "Seleccionar OT"
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 606)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'ExcluirOT
        '
        Me.ExcluirOT.Image = CType(resources.GetObject("ExcluirOT.Image"), System.Drawing.Image)
        Me.ExcluirOT.Location = New System.Drawing.Point(82, 310)
        Me.ExcluirOT.Name = "ExcluirOT"
        Me.ExcluirOT.Size = New System.Drawing.Size(25, 23)
        Me.ExcluirOT.TabIndex = 3
        Me.ExcluirOT.UseVisualStyleBackColor = True
        '
        'AbrirOT
        '
        Me.AbrirOT.Image = CType(resources.GetObject("AbrirOT.Image"), System.Drawing.Image)
        Me.AbrirOT.Location = New System.Drawing.Point(49, 310)
        Me.AbrirOT.Name = "AbrirOT"
        Me.AbrirOT.Size = New System.Drawing.Size(25, 23)
        Me.AbrirOT.TabIndex = 2
        Me.AbrirOT.UseVisualStyleBackColor = True
        '
        'IncluirOT
        '
        Me.IncluirOT.Image = CType(resources.GetObject("IncluirOT.Image"), System.Drawing.Image)
        Me.IncluirOT.Location = New System.Drawing.Point(16, 310)
        Me.IncluirOT.Name = "IncluirOT"
        Me.IncluirOT.Size = New System.Drawing.Size(25, 23)
        Me.IncluirOT.TabIndex = 1
        Me.IncluirOT.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 606)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 606)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 606)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'TBEstadoPedido
        '
        Me.TBEstadoPedido.Controls.Add(Me.TabPedido)
        Me.TBEstadoPedido.Controls.Add(Me.TabOrcamento)
        Me.TBEstadoPedido.Controls.Add(Me.TabOT)
        Me.TBEstadoPedido.Controls.Add(Me.TabMensagens)
        Me.TBEstadoPedido.Location = New System.Drawing.Point(12, 200)
        Me.TBEstadoPedido.Name = "TBEstadoPedido"
        Me.TBEstadoPedido.SelectedIndex = 0
        Me.TBEstadoPedido.Size = New System.Drawing.Size(800, 400)
        Me.TBEstadoPedido.TabIndex = 1
        '
        'TabPedido
        '
        Me.TabPedido.Controls.Add(Me.GBPedido)
        Me.TabPedido.Location = New System.Drawing.Point(4, 22)
        Me.TabPedido.Name = "TabPedido"
        Me.TabPedido.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPedido.Size = New System.Drawing.Size(792, 374)
        Me.TabPedido.TabIndex = 0
        Me.TabPedido.Text = "Pedido"
        Me.TabPedido.UseVisualStyleBackColor = True
        '
        'GBPedido
        '
        Me.GBPedido.Controls.Add(Me.TBPed)
        Me.GBPedido.Location = New System.Drawing.Point(10, 10)
        Me.GBPedido.Name = "GBPedido"
        Me.GBPedido.Size = New System.Drawing.Size(772, 352)
        Me.GBPedido.TabIndex = 0
        Me.GBPedido.TabStop = False
        '
        'TBPed
        '
        Me.TBPed.Controls.Add(Me.TBPedDescricao)
        Me.TBPed.Controls.Add(Me.TBPedDestino)
        Me.TBPed.Controls.Add(Me.TBPedDiagnostico)
        Me.TBPed.Controls.Add(Me.TBPedDocumentos)
        Me.TBPed.Location = New System.Drawing.Point(16, 20)
        Me.TBPed.Name = "TBPed"
        Me.TBPed.SelectedIndex = 0
        Me.TBPed.Size = New System.Drawing.Size(738, 318)
        Me.TBPed.TabIndex = 0
        '
        'TBPedDescricao
        '
        Me.TBPedDescricao.Controls.Add(Me.GBPedDescricao)
        Me.TBPedDescricao.Location = New System.Drawing.Point(4, 22)
        Me.TBPedDescricao.Name = "TBPedDescricao"
        Me.TBPedDescricao.Size = New System.Drawing.Size(730, 292)
        Me.TBPedDescricao.TabIndex = 3
        Me.TBPedDescricao.Text = "Descrição"
        Me.TBPedDescricao.UseVisualStyleBackColor = True
        '
        'GBPedDescricao
        '
        Me.GBPedDescricao.Controls.Add(Me.DscPedido)
        Me.GBPedDescricao.Location = New System.Drawing.Point(10, 10)
        Me.GBPedDescricao.Name = "GBPedDescricao"
        Me.GBPedDescricao.Size = New System.Drawing.Size(706, 268)
        Me.GBPedDescricao.TabIndex = 0
        Me.GBPedDescricao.TabStop = False
        '
        'DscPedido
        '
        Me.DscPedido.AcceptsReturn = True
        Me.DscPedido.AcceptsTab = True
        Me.DscPedido.BackColor = System.Drawing.Color.White
        Me.DscPedido.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscPedido.Location = New System.Drawing.Point(12, 32)
        Me.DscPedido.Multiline = True
        Me.DscPedido.Name = "DscPedido"
        Me.DscPedido.ReadOnly = True
        Me.DscPedido.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscPedido.Size = New System.Drawing.Size(680, 210)
        Me.DscPedido.TabIndex = 0
        Me.DscPedido.TabStop = False
        '
        'TBPedDestino
        '
        Me.TBPedDestino.Controls.Add(Me.GBPedDestino)
        Me.TBPedDestino.Location = New System.Drawing.Point(4, 22)
        Me.TBPedDestino.Name = "TBPedDestino"
        Me.TBPedDestino.Padding = New System.Windows.Forms.Padding(3)
        Me.TBPedDestino.Size = New System.Drawing.Size(730, 292)
        Me.TBPedDestino.TabIndex = 0
        Me.TBPedDestino.Text = "Destino"
        Me.TBPedDestino.UseVisualStyleBackColor = True
        '
        'GBPedDestino
        '
        Me.GBPedDestino.Controls.Add(Me.TBCodUtilizador02)
        Me.GBPedDestino.Controls.Add(Me.LBCodUtilizador02)
        Me.GBPedDestino.Controls.Add(Me.CBCodUtilizador02)
        Me.GBPedDestino.Controls.Add(Me.TBCodUtilizador01)
        Me.GBPedDestino.Controls.Add(Me.LBCodUtilizador01)
        Me.GBPedDestino.Controls.Add(Me.CBCodUtilizador01)
        Me.GBPedDestino.Controls.Add(Me.CBObjectoIndisponivel)
        Me.GBPedDestino.Controls.Add(Me.RegTotal)
        Me.GBPedDestino.Controls.Add(Me.LBRegParcial)
        Me.GBPedDestino.Controls.Add(Me.RegParcial)
        Me.GBPedDestino.Controls.Add(Me.LBRegTotal)
        Me.GBPedDestino.Controls.Add(Me.CenCusto)
        Me.GBPedDestino.Controls.Add(Me.CodCenCusto)
        Me.GBPedDestino.Controls.Add(Me.Sistema)
        Me.GBPedDestino.Controls.Add(Me.CodSistema)
        Me.GBPedDestino.Controls.Add(Me.Objecto)
        Me.GBPedDestino.Controls.Add(Me.CodObjecto)
        Me.GBPedDestino.Controls.Add(Me.Especialidade)
        Me.GBPedDestino.Controls.Add(Me.CodEspecialidade)
        Me.GBPedDestino.Controls.Add(Me.OPExterno)
        Me.GBPedDestino.Controls.Add(Me.OPInterno)
        Me.GBPedDestino.Location = New System.Drawing.Point(10, 10)
        Me.GBPedDestino.Name = "GBPedDestino"
        Me.GBPedDestino.Size = New System.Drawing.Size(706, 268)
        Me.GBPedDestino.TabIndex = 0
        Me.GBPedDestino.TabStop = False
        '
        'TBCodUtilizador02
        '
        Me.TBCodUtilizador02.Location = New System.Drawing.Point(408, 212)
        Me.TBCodUtilizador02.MaxLength = 50
        Me.TBCodUtilizador02.Name = "TBCodUtilizador02"
        Me.TBCodUtilizador02.Size = New System.Drawing.Size(100, 20)
        Me.TBCodUtilizador02.TabIndex = 19
        '
        'LBCodUtilizador02
        '
        Me.LBCodUtilizador02.AutoSize = True
        Me.LBCodUtilizador02.Location = New System.Drawing.Point(405, 196)
        Me.LBCodUtilizador02.Name = "LBCodUtilizador02"
        Me.LBCodUtilizador02.Size = New System.Drawing.Size(111, 13)
        Me.LBCodUtilizador02.TabIndex = 18
        Me.LBCodUtilizador02.Text = "Cod. Utilizador N.º 02:"
        '
        'CBCodUtilizador02
        '
        Me.CBCodUtilizador02.FormattingEnabled = True
        Me.CBCodUtilizador02.Location = New System.Drawing.Point(528, 212)
        Me.CBCodUtilizador02.MaxLength = 50
        Me.CBCodUtilizador02.Name = "CBCodUtilizador02"
        Me.CBCodUtilizador02.Size = New System.Drawing.Size(100, 21)
        Me.CBCodUtilizador02.TabIndex = 20
        '
        'TBCodUtilizador01
        '
        Me.TBCodUtilizador01.Location = New System.Drawing.Point(108, 212)
        Me.TBCodUtilizador01.MaxLength = 50
        Me.TBCodUtilizador01.Name = "TBCodUtilizador01"
        Me.TBCodUtilizador01.Size = New System.Drawing.Size(100, 20)
        Me.TBCodUtilizador01.TabIndex = 16
        '
        'LBCodUtilizador01
        '
        Me.LBCodUtilizador01.AutoSize = True
        Me.LBCodUtilizador01.Location = New System.Drawing.Point(105, 196)
        Me.LBCodUtilizador01.Name = "LBCodUtilizador01"
        Me.LBCodUtilizador01.Size = New System.Drawing.Size(111, 13)
        Me.LBCodUtilizador01.TabIndex = 15
        Me.LBCodUtilizador01.Text = "Cod. Utilizador N.º 01:"
        '
        'CBCodUtilizador01
        '
        Me.CBCodUtilizador01.FormattingEnabled = True
        Me.CBCodUtilizador01.Location = New System.Drawing.Point(228, 212)
        Me.CBCodUtilizador01.MaxLength = 50
        Me.CBCodUtilizador01.Name = "CBCodUtilizador01"
        Me.CBCodUtilizador01.Size = New System.Drawing.Size(100, 21)
        Me.CBCodUtilizador01.TabIndex = 17
        '
        'CBObjectoIndisponivel
        '
        Me.CBObjectoIndisponivel.AutoSize = True
        Me.CBObjectoIndisponivel.Location = New System.Drawing.Point(108, 109)
        Me.CBObjectoIndisponivel.Name = "CBObjectoIndisponivel"
        Me.CBObjectoIndisponivel.Size = New System.Drawing.Size(84, 17)
        Me.CBObjectoIndisponivel.TabIndex = 10
        Me.CBObjectoIndisponivel.Text = "Indisponível"
        Me.CBObjectoIndisponivel.UseVisualStyleBackColor = True
        '
        'RegTotal
        '
        Me.RegTotal.BackColor = System.Drawing.Color.Transparent
        Me.RegTotal.Location = New System.Drawing.Point(478, 82)
        Me.RegTotal.Name = "RegTotal"
        Me.RegTotal.Size = New System.Drawing.Size(100, 20)
        Me.RegTotal.TabIndex = 7
        Me.RegTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBRegParcial
        '
        Me.LBRegParcial.AutoSize = True
        Me.LBRegParcial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegParcial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRegParcial.Location = New System.Drawing.Point(585, 66)
        Me.LBRegParcial.Name = "LBRegParcial"
        Me.LBRegParcial.Size = New System.Drawing.Size(46, 13)
        Me.LBRegParcial.TabIndex = 8
        Me.LBRegParcial.Text = "Registo:"
        '
        'RegParcial
        '
        Me.RegParcial.Location = New System.Drawing.Point(588, 82)
        Me.RegParcial.MaxLength = 12
        Me.RegParcial.Name = "RegParcial"
        Me.RegParcial.Size = New System.Drawing.Size(100, 20)
        Me.RegParcial.TabIndex = 9
        Me.RegParcial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegTotal
        '
        Me.LBRegTotal.AutoSize = True
        Me.LBRegTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRegTotal.Location = New System.Drawing.Point(475, 66)
        Me.LBRegTotal.Name = "LBRegTotal"
        Me.LBRegTotal.Size = New System.Drawing.Size(46, 13)
        Me.LBRegTotal.TabIndex = 6
        Me.LBRegTotal.Text = "Registo:"
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.Color.Brown
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenCusto.ForeColor = System.Drawing.Color.Brown
        Me.CenCusto.Location = New System.Drawing.Point(12, 170)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(90, 23)
        Me.CenCusto.TabIndex = 13
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenCustoMenuItem, Me.ClienteMenuItem})
        Me.CMEntidade.Name = "ContextMenuStrip3"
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
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(108, 172)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(580, 20)
        Me.CodCenCusto.TabIndex = 14
        '
        'Sistema
        '
        Me.Sistema.Location = New System.Drawing.Point(12, 130)
        Me.Sistema.Name = "Sistema"
        Me.Sistema.Size = New System.Drawing.Size(90, 23)
        Me.Sistema.TabIndex = 11
        Me.Sistema.Text = "Sistema"
        Me.Sistema.UseVisualStyleBackColor = True
        '
        'CodSistema
        '
        Me.CodSistema.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSistema.Location = New System.Drawing.Point(108, 132)
        Me.CodSistema.MaxLength = 50
        Me.CodSistema.Name = "CodSistema"
        Me.CodSistema.Size = New System.Drawing.Size(580, 20)
        Me.CodSistema.TabIndex = 12
        '
        'Objecto
        '
        Me.Objecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Objecto.Location = New System.Drawing.Point(12, 80)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 4
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodObjecto.Location = New System.Drawing.Point(108, 82)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(360, 20)
        Me.CodObjecto.TabIndex = 5
        '
        'Especialidade
        '
        Me.Especialidade.Location = New System.Drawing.Point(12, 40)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(90, 23)
        Me.Especialidade.TabIndex = 2
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(108, 42)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(580, 20)
        Me.CodEspecialidade.TabIndex = 3
        '
        'OPExterno
        '
        Me.OPExterno.AutoSize = True
        Me.OPExterno.Location = New System.Drawing.Point(196, 20)
        Me.OPExterno.Name = "OPExterno"
        Me.OPExterno.Size = New System.Drawing.Size(61, 17)
        Me.OPExterno.TabIndex = 1
        Me.OPExterno.TabStop = True
        Me.OPExterno.Text = "Externo"
        Me.OPExterno.UseVisualStyleBackColor = True
        '
        'OPInterno
        '
        Me.OPInterno.AutoSize = True
        Me.OPInterno.Location = New System.Drawing.Point(108, 20)
        Me.OPInterno.Name = "OPInterno"
        Me.OPInterno.Size = New System.Drawing.Size(58, 17)
        Me.OPInterno.TabIndex = 0
        Me.OPInterno.TabStop = True
        Me.OPInterno.Text = "Interno"
        Me.OPInterno.UseVisualStyleBackColor = True
        '
        'TBPedDiagnostico
        '
        Me.TBPedDiagnostico.Controls.Add(Me.GBPedDiagnostico)
        Me.TBPedDiagnostico.Location = New System.Drawing.Point(4, 22)
        Me.TBPedDiagnostico.Name = "TBPedDiagnostico"
        Me.TBPedDiagnostico.Padding = New System.Windows.Forms.Padding(3)
        Me.TBPedDiagnostico.Size = New System.Drawing.Size(730, 292)
        Me.TBPedDiagnostico.TabIndex = 1
        Me.TBPedDiagnostico.Text = "Diagnóstico"
        Me.TBPedDiagnostico.UseVisualStyleBackColor = True
        '
        'GBPedDiagnostico
        '
        Me.GBPedDiagnostico.Controls.Add(Me.CodOrgao)
        Me.GBPedDiagnostico.Controls.Add(Me.Orgao)
        Me.GBPedDiagnostico.Controls.Add(Me.Causa)
        Me.GBPedDiagnostico.Controls.Add(Me.CodCausa)
        Me.GBPedDiagnostico.Controls.Add(Me.Sintoma)
        Me.GBPedDiagnostico.Controls.Add(Me.CodSintoma)
        Me.GBPedDiagnostico.Location = New System.Drawing.Point(10, 10)
        Me.GBPedDiagnostico.Name = "GBPedDiagnostico"
        Me.GBPedDiagnostico.Size = New System.Drawing.Size(706, 268)
        Me.GBPedDiagnostico.TabIndex = 0
        Me.GBPedDiagnostico.TabStop = False
        '
        'CodOrgao
        '
        Me.CodOrgao.BackColor = System.Drawing.SystemColors.Window
        Me.CodOrgao.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.CodOrgao.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOrgao.Location = New System.Drawing.Point(108, 41)
        Me.CodOrgao.MaxLength = 50
        Me.CodOrgao.Name = "CodOrgao"
        Me.CodOrgao.Padding = New System.Windows.Forms.Padding(4)
        Me.CodOrgao.PopupWidth = 581
        Me.CodOrgao.SelectedItemBackColor = System.Drawing.SystemColors.Highlight
        Me.CodOrgao.SelectedItemForeColor = System.Drawing.SystemColors.HighlightText
        Me.CodOrgao.Size = New System.Drawing.Size(580, 21)
        Me.CodOrgao.TabIndex = 1
        '
        'Orgao
        '
        Me.Orgao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Orgao.Location = New System.Drawing.Point(12, 40)
        Me.Orgao.Name = "Orgao"
        Me.Orgao.Size = New System.Drawing.Size(90, 23)
        Me.Orgao.TabIndex = 0
        Me.Orgao.Text = "Órgão"
        Me.Orgao.UseVisualStyleBackColor = True
        '
        'Causa
        '
        Me.Causa.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Causa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Causa.Location = New System.Drawing.Point(12, 110)
        Me.Causa.Name = "Causa"
        Me.Causa.Size = New System.Drawing.Size(90, 23)
        Me.Causa.TabIndex = 4
        Me.Causa.Text = "Causa"
        Me.Causa.UseVisualStyleBackColor = True
        '
        'CodCausa
        '
        Me.CodCausa.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCausa.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodCausa.Location = New System.Drawing.Point(108, 112)
        Me.CodCausa.MaxLength = 5
        Me.CodCausa.Name = "CodCausa"
        Me.CodCausa.Size = New System.Drawing.Size(580, 20)
        Me.CodCausa.TabIndex = 5
        '
        'Sintoma
        '
        Me.Sintoma.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Sintoma.Location = New System.Drawing.Point(12, 75)
        Me.Sintoma.Name = "Sintoma"
        Me.Sintoma.Size = New System.Drawing.Size(90, 23)
        Me.Sintoma.TabIndex = 2
        Me.Sintoma.Text = "Sintoma"
        Me.Sintoma.UseVisualStyleBackColor = True
        '
        'CodSintoma
        '
        Me.CodSintoma.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSintoma.Location = New System.Drawing.Point(108, 77)
        Me.CodSintoma.MaxLength = 5
        Me.CodSintoma.Name = "CodSintoma"
        Me.CodSintoma.Size = New System.Drawing.Size(580, 20)
        Me.CodSintoma.TabIndex = 3
        '
        'TBPedDocumentos
        '
        Me.TBPedDocumentos.Controls.Add(Me.GBPedDocumentos)
        Me.TBPedDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBPedDocumentos.Name = "TBPedDocumentos"
        Me.TBPedDocumentos.Size = New System.Drawing.Size(730, 292)
        Me.TBPedDocumentos.TabIndex = 2
        Me.TBPedDocumentos.Text = "Documentos"
        Me.TBPedDocumentos.UseVisualStyleBackColor = True
        '
        'GBPedDocumentos
        '
        Me.GBPedDocumentos.Controls.Add(Me.IncluirPedDocumento)
        Me.GBPedDocumentos.Controls.Add(Me.ExcluirPedDocumento)
        Me.GBPedDocumentos.Controls.Add(Me.AbrirPedDocumento)
        Me.GBPedDocumentos.Controls.Add(Me.LVDocumentos)
        Me.GBPedDocumentos.Location = New System.Drawing.Point(10, 10)
        Me.GBPedDocumentos.Name = "GBPedDocumentos"
        Me.GBPedDocumentos.Size = New System.Drawing.Size(706, 268)
        Me.GBPedDocumentos.TabIndex = 0
        Me.GBPedDocumentos.TabStop = False
        '
        'IncluirPedDocumento
        '
        Me.IncluirPedDocumento.Image = CType(resources.GetObject("IncluirPedDocumento.Image"), System.Drawing.Image)
        Me.IncluirPedDocumento.Location = New System.Drawing.Point(12, 230)
        Me.IncluirPedDocumento.Name = "IncluirPedDocumento"
        Me.IncluirPedDocumento.Size = New System.Drawing.Size(25, 23)
        Me.IncluirPedDocumento.TabIndex = 1
        Me.IncluirPedDocumento.UseVisualStyleBackColor = True
        '
        'ExcluirPedDocumento
        '
        Me.ExcluirPedDocumento.Image = CType(resources.GetObject("ExcluirPedDocumento.Image"), System.Drawing.Image)
        Me.ExcluirPedDocumento.Location = New System.Drawing.Point(78, 230)
        Me.ExcluirPedDocumento.Name = "ExcluirPedDocumento"
        Me.ExcluirPedDocumento.Size = New System.Drawing.Size(25, 23)
        Me.ExcluirPedDocumento.TabIndex = 3
        Me.ExcluirPedDocumento.UseVisualStyleBackColor = True
        '
        'AbrirPedDocumento
        '
        Me.AbrirPedDocumento.Image = CType(resources.GetObject("AbrirPedDocumento.Image"), System.Drawing.Image)
        Me.AbrirPedDocumento.Location = New System.Drawing.Point(45, 230)
        Me.AbrirPedDocumento.Name = "AbrirPedDocumento"
        Me.AbrirPedDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirPedDocumento.TabIndex = 2
        Me.AbrirPedDocumento.UseVisualStyleBackColor = True
        '
        'LVDocumentos
        '
        Me.LVDocumentos.ContextMenuStrip = Me.CMDocumentos
        Me.LVDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDocumentos.FullRowSelect = True
        Me.LVDocumentos.HideSelection = False
        Me.LVDocumentos.Location = New System.Drawing.Point(12, 32)
        Me.LVDocumentos.MultiSelect = False
        Me.LVDocumentos.Name = "LVDocumentos"
        Me.LVDocumentos.ShowItemToolTips = True
        Me.LVDocumentos.Size = New System.Drawing.Size(680, 190)
        Me.LVDocumentos.TabIndex = 0
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'CMDocumentos
        '
        Me.CMDocumentos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMDocumentosIncluir, Me.CMDocumentosAbrir, Me.CMDocumentosExcluir})
        Me.CMDocumentos.Name = "CMPedido"
        Me.CMDocumentos.Size = New System.Drawing.Size(134, 70)
        '
        'CMDocumentosIncluir
        '
        Me.CMDocumentosIncluir.Image = CType(resources.GetObject("CMDocumentosIncluir.Image"), System.Drawing.Image)
        Me.CMDocumentosIncluir.Name = "CMDocumentosIncluir"
        Me.CMDocumentosIncluir.Size = New System.Drawing.Size(133, 22)
        Me.CMDocumentosIncluir.Text = "Novo"
        '
        'CMDocumentosAbrir
        '
        Me.CMDocumentosAbrir.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.CMDocumentosAbrir.Image = CType(resources.GetObject("CMDocumentosAbrir.Image"), System.Drawing.Image)
        Me.CMDocumentosAbrir.Name = "CMDocumentosAbrir"
        Me.CMDocumentosAbrir.Size = New System.Drawing.Size(133, 22)
        Me.CMDocumentosAbrir.Text = "Abrir"
        '
        'CMDocumentosExcluir
        '
        Me.CMDocumentosExcluir.Image = CType(resources.GetObject("CMDocumentosExcluir.Image"), System.Drawing.Image)
        Me.CMDocumentosExcluir.Name = "CMDocumentosExcluir"
        Me.CMDocumentosExcluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.CMDocumentosExcluir.Size = New System.Drawing.Size(133, 22)
        Me.CMDocumentosExcluir.Text = "Excluir"
        '
        'TabOrcamento
        '
        Me.TabOrcamento.Controls.Add(Me.GBOrcamento)
        Me.TabOrcamento.Location = New System.Drawing.Point(4, 22)
        Me.TabOrcamento.Name = "TabOrcamento"
        Me.TabOrcamento.Size = New System.Drawing.Size(792, 374)
        Me.TabOrcamento.TabIndex = 2
        Me.TabOrcamento.Text = "Orçamento"
        Me.TabOrcamento.UseVisualStyleBackColor = True
        '
        'GBOrcamento
        '
        Me.GBOrcamento.Controls.Add(Me.TDM)
        Me.GBOrcamento.Controls.Add(Me.LBTDM)
        Me.GBOrcamento.Controls.Add(Me.TBOrc)
        Me.GBOrcamento.Controls.Add(Me.FMP)
        Me.GBOrcamento.Controls.Add(Me.CodFMP)
        Me.GBOrcamento.Location = New System.Drawing.Point(10, 10)
        Me.GBOrcamento.Name = "GBOrcamento"
        Me.GBOrcamento.Size = New System.Drawing.Size(772, 352)
        Me.GBOrcamento.TabIndex = 0
        Me.GBOrcamento.TabStop = False
        '
        'TDM
        '
        Me.TDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDM.Location = New System.Drawing.Point(664, 30)
        Me.TDM.MaxLength = 5
        Me.TDM.Name = "TDM"
        Me.TDM.Size = New System.Drawing.Size(90, 20)
        Me.TDM.TabIndex = 3
        Me.TDM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBTDM
        '
        Me.LBTDM.AutoSize = True
        Me.LBTDM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTDM.ForeColor = System.Drawing.Color.Brown
        Me.LBTDM.Location = New System.Drawing.Point(661, 14)
        Me.LBTDM.Name = "LBTDM"
        Me.LBTDM.Size = New System.Drawing.Size(93, 13)
        Me.LBTDM.TabIndex = 2
        Me.LBTDM.Text = "Prev. TDM (H):"
        '
        'TBOrc
        '
        Me.TBOrc.Controls.Add(Me.TBOrcTarefas)
        Me.TBOrc.Controls.Add(Me.TBOrcMaoObra)
        Me.TBOrc.Controls.Add(Me.TBOrcArtigos)
        Me.TBOrc.Controls.Add(Me.TBOrcOutros)
        Me.TBOrc.Controls.Add(Me.TBOrcDocumentos)
        Me.TBOrc.Location = New System.Drawing.Point(16, 60)
        Me.TBOrc.Name = "TBOrc"
        Me.TBOrc.SelectedIndex = 0
        Me.TBOrc.Size = New System.Drawing.Size(738, 278)
        Me.TBOrc.TabIndex = 4
        '
        'TBOrcTarefas
        '
        Me.TBOrcTarefas.Controls.Add(Me.GBOrcTarefas)
        Me.TBOrcTarefas.Location = New System.Drawing.Point(4, 22)
        Me.TBOrcTarefas.Name = "TBOrcTarefas"
        Me.TBOrcTarefas.Padding = New System.Windows.Forms.Padding(3)
        Me.TBOrcTarefas.Size = New System.Drawing.Size(730, 252)
        Me.TBOrcTarefas.TabIndex = 0
        Me.TBOrcTarefas.Text = "Tarefas"
        Me.TBOrcTarefas.UseVisualStyleBackColor = True
        '
        'GBOrcTarefas
        '
        Me.GBOrcTarefas.Controls.Add(Me.Tarefas)
        Me.GBOrcTarefas.Location = New System.Drawing.Point(10, 10)
        Me.GBOrcTarefas.Name = "GBOrcTarefas"
        Me.GBOrcTarefas.Size = New System.Drawing.Size(706, 228)
        Me.GBOrcTarefas.TabIndex = 0
        Me.GBOrcTarefas.TabStop = False
        '
        'Tarefas
        '
        Me.Tarefas.AcceptsReturn = True
        Me.Tarefas.AcceptsTab = True
        Me.Tarefas.BackColor = System.Drawing.SystemColors.Window
        Me.Tarefas.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Tarefas.Location = New System.Drawing.Point(12, 32)
        Me.Tarefas.Multiline = True
        Me.Tarefas.Name = "Tarefas"
        Me.Tarefas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tarefas.Size = New System.Drawing.Size(680, 180)
        Me.Tarefas.TabIndex = 0
        '
        'TBOrcMaoObra
        '
        Me.TBOrcMaoObra.Controls.Add(Me.GBOrcMaoObra)
        Me.TBOrcMaoObra.Location = New System.Drawing.Point(4, 22)
        Me.TBOrcMaoObra.Name = "TBOrcMaoObra"
        Me.TBOrcMaoObra.Padding = New System.Windows.Forms.Padding(3)
        Me.TBOrcMaoObra.Size = New System.Drawing.Size(730, 252)
        Me.TBOrcMaoObra.TabIndex = 1
        Me.TBOrcMaoObra.Text = "Mão de Obra"
        Me.TBOrcMaoObra.UseVisualStyleBackColor = True
        '
        'GBOrcMaoObra
        '
        Me.GBOrcMaoObra.Controls.Add(Me.LB2)
        Me.GBOrcMaoObra.Controls.Add(Me.LB1)
        Me.GBOrcMaoObra.Controls.Add(Me.MargemMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.MargemTotalMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.PrecoTotalMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.PrecoMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.LBPrecoTotalMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.LBPrecoMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.ExcluirOrcMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.CustoTotalMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.AbrirOrcMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.LBCustoTotalMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.IncluirOrcMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.LVMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.LBCustoMaoObra)
        Me.GBOrcMaoObra.Controls.Add(Me.CustoMaoObra)
        Me.GBOrcMaoObra.Location = New System.Drawing.Point(10, 10)
        Me.GBOrcMaoObra.Name = "GBOrcMaoObra"
        Me.GBOrcMaoObra.Size = New System.Drawing.Size(706, 228)
        Me.GBOrcMaoObra.TabIndex = 0
        Me.GBOrcMaoObra.TabStop = False
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.Location = New System.Drawing.Point(542, 176)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(15, 13)
        Me.LB2.TabIndex = 12
        Me.LB2.Text = "%"
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(260, 176)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(15, 13)
        Me.LB1.TabIndex = 6
        Me.LB1.Text = "%"
        '
        'MargemMaoObra
        '
        Me.MargemMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemMaoObra.Location = New System.Drawing.Point(260, 192)
        Me.MargemMaoObra.MaxLength = 6
        Me.MargemMaoObra.Name = "MargemMaoObra"
        Me.MargemMaoObra.Size = New System.Drawing.Size(50, 20)
        Me.MargemMaoObra.TabIndex = 7
        Me.MargemMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MargemTotalMaoObra
        '
        Me.MargemTotalMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemTotalMaoObra.Location = New System.Drawing.Point(542, 192)
        Me.MargemTotalMaoObra.MaxLength = 6
        Me.MargemTotalMaoObra.Name = "MargemTotalMaoObra"
        Me.MargemTotalMaoObra.Size = New System.Drawing.Size(50, 20)
        Me.MargemTotalMaoObra.TabIndex = 13
        Me.MargemTotalMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoTotalMaoObra
        '
        Me.PrecoTotalMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoTotalMaoObra.Location = New System.Drawing.Point(602, 192)
        Me.PrecoTotalMaoObra.MaxLength = 10
        Me.PrecoTotalMaoObra.Name = "PrecoTotalMaoObra"
        Me.PrecoTotalMaoObra.Size = New System.Drawing.Size(90, 20)
        Me.PrecoTotalMaoObra.TabIndex = 15
        Me.PrecoTotalMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoMaoObra
        '
        Me.PrecoMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoMaoObra.Location = New System.Drawing.Point(320, 192)
        Me.PrecoMaoObra.MaxLength = 10
        Me.PrecoMaoObra.Name = "PrecoMaoObra"
        Me.PrecoMaoObra.Size = New System.Drawing.Size(90, 20)
        Me.PrecoMaoObra.TabIndex = 9
        Me.PrecoMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPrecoTotalMaoObra
        '
        Me.LBPrecoTotalMaoObra.AutoSize = True
        Me.LBPrecoTotalMaoObra.Location = New System.Drawing.Point(599, 176)
        Me.LBPrecoTotalMaoObra.Name = "LBPrecoTotalMaoObra"
        Me.LBPrecoTotalMaoObra.Size = New System.Drawing.Size(65, 13)
        Me.LBPrecoTotalMaoObra.TabIndex = 14
        Me.LBPrecoTotalMaoObra.Text = "Preço Total:"
        '
        'LBPrecoMaoObra
        '
        Me.LBPrecoMaoObra.AutoSize = True
        Me.LBPrecoMaoObra.Location = New System.Drawing.Point(317, 176)
        Me.LBPrecoMaoObra.Name = "LBPrecoMaoObra"
        Me.LBPrecoMaoObra.Size = New System.Drawing.Size(57, 13)
        Me.LBPrecoMaoObra.TabIndex = 8
        Me.LBPrecoMaoObra.Text = "Preço HH:"
        '
        'ExcluirOrcMaoObra
        '
        Me.ExcluirOrcMaoObra.Image = CType(resources.GetObject("ExcluirOrcMaoObra.Image"), System.Drawing.Image)
        Me.ExcluirOrcMaoObra.Location = New System.Drawing.Point(78, 190)
        Me.ExcluirOrcMaoObra.Name = "ExcluirOrcMaoObra"
        Me.ExcluirOrcMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOrcMaoObra.TabIndex = 3
        Me.ExcluirOrcMaoObra.UseVisualStyleBackColor = True
        '
        'CustoTotalMaoObra
        '
        Me.CustoTotalMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalMaoObra.Location = New System.Drawing.Point(442, 192)
        Me.CustoTotalMaoObra.Name = "CustoTotalMaoObra"
        Me.CustoTotalMaoObra.Size = New System.Drawing.Size(90, 20)
        Me.CustoTotalMaoObra.TabIndex = 11
        Me.CustoTotalMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirOrcMaoObra
        '
        Me.AbrirOrcMaoObra.Image = CType(resources.GetObject("AbrirOrcMaoObra.Image"), System.Drawing.Image)
        Me.AbrirOrcMaoObra.Location = New System.Drawing.Point(45, 190)
        Me.AbrirOrcMaoObra.Name = "AbrirOrcMaoObra"
        Me.AbrirOrcMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOrcMaoObra.TabIndex = 2
        Me.AbrirOrcMaoObra.UseVisualStyleBackColor = True
        '
        'LBCustoTotalMaoObra
        '
        Me.LBCustoTotalMaoObra.AutoSize = True
        Me.LBCustoTotalMaoObra.Location = New System.Drawing.Point(439, 176)
        Me.LBCustoTotalMaoObra.Name = "LBCustoTotalMaoObra"
        Me.LBCustoTotalMaoObra.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalMaoObra.TabIndex = 10
        Me.LBCustoTotalMaoObra.Text = "Custo Total:"
        '
        'IncluirOrcMaoObra
        '
        Me.IncluirOrcMaoObra.Image = CType(resources.GetObject("IncluirOrcMaoObra.Image"), System.Drawing.Image)
        Me.IncluirOrcMaoObra.Location = New System.Drawing.Point(12, 190)
        Me.IncluirOrcMaoObra.Name = "IncluirOrcMaoObra"
        Me.IncluirOrcMaoObra.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOrcMaoObra.TabIndex = 1
        Me.IncluirOrcMaoObra.UseVisualStyleBackColor = True
        '
        'LVMaoObra
        '
        Me.LVMaoObra.ContextMenuStrip = Me.CMOrcamento
        Me.LVMaoObra.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMaoObra.FullRowSelect = True
        Me.LVMaoObra.HideSelection = False
        Me.LVMaoObra.Location = New System.Drawing.Point(12, 32)
        Me.LVMaoObra.MultiSelect = False
        Me.LVMaoObra.Name = "LVMaoObra"
        Me.LVMaoObra.ShowItemToolTips = True
        Me.LVMaoObra.Size = New System.Drawing.Size(680, 140)
        Me.LVMaoObra.TabIndex = 0
        Me.LVMaoObra.UseCompatibleStateImageBehavior = False
        Me.LVMaoObra.View = System.Windows.Forms.View.Details
        '
        'CMOrcamento
        '
        Me.CMOrcamento.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirOrcMenuItem, Me.AbrirOrcMenuItem, Me.ExcluirOrcMenuItem})
        Me.CMOrcamento.Name = "CMOrcamento"
        Me.CMOrcamento.Size = New System.Drawing.Size(134, 70)
        '
        'IncluirOrcMenuItem
        '
        Me.IncluirOrcMenuItem.Image = CType(resources.GetObject("IncluirOrcMenuItem.Image"), System.Drawing.Image)
        Me.IncluirOrcMenuItem.Name = "IncluirOrcMenuItem"
        Me.IncluirOrcMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirOrcMenuItem.Text = "Incluir"
        '
        'AbrirOrcMenuItem
        '
        Me.AbrirOrcMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirOrcMenuItem.Image = CType(resources.GetObject("AbrirOrcMenuItem.Image"), System.Drawing.Image)
        Me.AbrirOrcMenuItem.Name = "AbrirOrcMenuItem"
        Me.AbrirOrcMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirOrcMenuItem.Text = "Abrir"
        '
        'ExcluirOrcMenuItem
        '
        Me.ExcluirOrcMenuItem.Image = CType(resources.GetObject("ExcluirOrcMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirOrcMenuItem.Name = "ExcluirOrcMenuItem"
        Me.ExcluirOrcMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirOrcMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirOrcMenuItem.Text = "Excluir"
        '
        'LBCustoMaoObra
        '
        Me.LBCustoMaoObra.AutoSize = True
        Me.LBCustoMaoObra.Location = New System.Drawing.Point(157, 176)
        Me.LBCustoMaoObra.Name = "LBCustoMaoObra"
        Me.LBCustoMaoObra.Size = New System.Drawing.Size(56, 13)
        Me.LBCustoMaoObra.TabIndex = 4
        Me.LBCustoMaoObra.Text = "Custo HH:"
        '
        'CustoMaoObra
        '
        Me.CustoMaoObra.Location = New System.Drawing.Point(160, 192)
        Me.CustoMaoObra.Name = "CustoMaoObra"
        Me.CustoMaoObra.Size = New System.Drawing.Size(90, 20)
        Me.CustoMaoObra.TabIndex = 5
        Me.CustoMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBOrcArtigos
        '
        Me.TBOrcArtigos.Controls.Add(Me.GBOrcMateriais)
        Me.TBOrcArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBOrcArtigos.Name = "TBOrcArtigos"
        Me.TBOrcArtigos.Size = New System.Drawing.Size(730, 252)
        Me.TBOrcArtigos.TabIndex = 2
        Me.TBOrcArtigos.Text = "Artigos"
        Me.TBOrcArtigos.UseVisualStyleBackColor = True
        '
        'GBOrcMateriais
        '
        Me.GBOrcMateriais.Controls.Add(Me.LB4)
        Me.GBOrcMateriais.Controls.Add(Me.LB3)
        Me.GBOrcMateriais.Controls.Add(Me.MargemTotalArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.PrecoTotalArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.MargemArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.PrecoArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.LBPrecoTotalArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.LBPrecoArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.ExcluirOrcArtigo)
        Me.GBOrcMateriais.Controls.Add(Me.CustoTotalArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.AbrirOrcArtigo)
        Me.GBOrcMateriais.Controls.Add(Me.LBCustoTotalArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.IncluirOrcArtigo)
        Me.GBOrcMateriais.Controls.Add(Me.LVArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.LBCustoArtigos)
        Me.GBOrcMateriais.Controls.Add(Me.CustoArtigos)
        Me.GBOrcMateriais.Location = New System.Drawing.Point(10, 10)
        Me.GBOrcMateriais.Name = "GBOrcMateriais"
        Me.GBOrcMateriais.Size = New System.Drawing.Size(706, 228)
        Me.GBOrcMateriais.TabIndex = 0
        Me.GBOrcMateriais.TabStop = False
        '
        'LB4
        '
        Me.LB4.AutoSize = True
        Me.LB4.Location = New System.Drawing.Point(542, 176)
        Me.LB4.Name = "LB4"
        Me.LB4.Size = New System.Drawing.Size(15, 13)
        Me.LB4.TabIndex = 12
        Me.LB4.Text = "%"
        '
        'LB3
        '
        Me.LB3.AutoSize = True
        Me.LB3.Location = New System.Drawing.Point(260, 176)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(15, 13)
        Me.LB3.TabIndex = 6
        Me.LB3.Text = "%"
        '
        'MargemTotalArtigos
        '
        Me.MargemTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemTotalArtigos.Location = New System.Drawing.Point(542, 192)
        Me.MargemTotalArtigos.MaxLength = 6
        Me.MargemTotalArtigos.Name = "MargemTotalArtigos"
        Me.MargemTotalArtigos.Size = New System.Drawing.Size(50, 20)
        Me.MargemTotalArtigos.TabIndex = 13
        Me.MargemTotalArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoTotalArtigos
        '
        Me.PrecoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoTotalArtigos.Location = New System.Drawing.Point(602, 192)
        Me.PrecoTotalArtigos.MaxLength = 10
        Me.PrecoTotalArtigos.Name = "PrecoTotalArtigos"
        Me.PrecoTotalArtigos.Size = New System.Drawing.Size(90, 20)
        Me.PrecoTotalArtigos.TabIndex = 15
        Me.PrecoTotalArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MargemArtigos
        '
        Me.MargemArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemArtigos.Location = New System.Drawing.Point(260, 192)
        Me.MargemArtigos.MaxLength = 6
        Me.MargemArtigos.Name = "MargemArtigos"
        Me.MargemArtigos.Size = New System.Drawing.Size(50, 20)
        Me.MargemArtigos.TabIndex = 7
        Me.MargemArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoArtigos
        '
        Me.PrecoArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoArtigos.Location = New System.Drawing.Point(320, 192)
        Me.PrecoArtigos.MaxLength = 10
        Me.PrecoArtigos.Name = "PrecoArtigos"
        Me.PrecoArtigos.Size = New System.Drawing.Size(90, 20)
        Me.PrecoArtigos.TabIndex = 9
        Me.PrecoArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPrecoTotalArtigos
        '
        Me.LBPrecoTotalArtigos.AutoSize = True
        Me.LBPrecoTotalArtigos.Location = New System.Drawing.Point(599, 176)
        Me.LBPrecoTotalArtigos.Name = "LBPrecoTotalArtigos"
        Me.LBPrecoTotalArtigos.Size = New System.Drawing.Size(65, 13)
        Me.LBPrecoTotalArtigos.TabIndex = 14
        Me.LBPrecoTotalArtigos.Text = "Preço Total:"
        '
        'LBPrecoArtigos
        '
        Me.LBPrecoArtigos.AutoSize = True
        Me.LBPrecoArtigos.Location = New System.Drawing.Point(317, 176)
        Me.LBPrecoArtigos.Name = "LBPrecoArtigos"
        Me.LBPrecoArtigos.Size = New System.Drawing.Size(73, 13)
        Me.LBPrecoArtigos.TabIndex = 8
        Me.LBPrecoArtigos.Text = "Preço Artigos:"
        '
        'ExcluirOrcArtigo
        '
        Me.ExcluirOrcArtigo.Image = CType(resources.GetObject("ExcluirOrcArtigo.Image"), System.Drawing.Image)
        Me.ExcluirOrcArtigo.Location = New System.Drawing.Point(78, 190)
        Me.ExcluirOrcArtigo.Name = "ExcluirOrcArtigo"
        Me.ExcluirOrcArtigo.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOrcArtigo.TabIndex = 3
        Me.ExcluirOrcArtigo.UseVisualStyleBackColor = True
        '
        'CustoTotalArtigos
        '
        Me.CustoTotalArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalArtigos.Location = New System.Drawing.Point(442, 192)
        Me.CustoTotalArtigos.Name = "CustoTotalArtigos"
        Me.CustoTotalArtigos.Size = New System.Drawing.Size(90, 20)
        Me.CustoTotalArtigos.TabIndex = 11
        Me.CustoTotalArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirOrcArtigo
        '
        Me.AbrirOrcArtigo.Image = CType(resources.GetObject("AbrirOrcArtigo.Image"), System.Drawing.Image)
        Me.AbrirOrcArtigo.Location = New System.Drawing.Point(45, 190)
        Me.AbrirOrcArtigo.Name = "AbrirOrcArtigo"
        Me.AbrirOrcArtigo.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOrcArtigo.TabIndex = 2
        Me.AbrirOrcArtigo.UseVisualStyleBackColor = True
        '
        'LBCustoTotalArtigos
        '
        Me.LBCustoTotalArtigos.AutoSize = True
        Me.LBCustoTotalArtigos.Location = New System.Drawing.Point(439, 176)
        Me.LBCustoTotalArtigos.Name = "LBCustoTotalArtigos"
        Me.LBCustoTotalArtigos.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalArtigos.TabIndex = 10
        Me.LBCustoTotalArtigos.Text = "Custo Total:"
        '
        'IncluirOrcArtigo
        '
        Me.IncluirOrcArtigo.Image = CType(resources.GetObject("IncluirOrcArtigo.Image"), System.Drawing.Image)
        Me.IncluirOrcArtigo.Location = New System.Drawing.Point(12, 190)
        Me.IncluirOrcArtigo.Name = "IncluirOrcArtigo"
        Me.IncluirOrcArtigo.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOrcArtigo.TabIndex = 1
        Me.IncluirOrcArtigo.UseVisualStyleBackColor = True
        '
        'LVArtigos
        '
        Me.LVArtigos.ContextMenuStrip = Me.CMOrcamento
        Me.LVArtigos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVArtigos.FullRowSelect = True
        Me.LVArtigos.HideSelection = False
        Me.LVArtigos.Location = New System.Drawing.Point(12, 32)
        Me.LVArtigos.MultiSelect = False
        Me.LVArtigos.Name = "LVArtigos"
        Me.LVArtigos.ShowItemToolTips = True
        Me.LVArtigos.Size = New System.Drawing.Size(680, 140)
        Me.LVArtigos.TabIndex = 0
        Me.LVArtigos.UseCompatibleStateImageBehavior = False
        Me.LVArtigos.View = System.Windows.Forms.View.Details
        '
        'LBCustoArtigos
        '
        Me.LBCustoArtigos.AutoSize = True
        Me.LBCustoArtigos.Location = New System.Drawing.Point(157, 176)
        Me.LBCustoArtigos.Name = "LBCustoArtigos"
        Me.LBCustoArtigos.Size = New System.Drawing.Size(72, 13)
        Me.LBCustoArtigos.TabIndex = 4
        Me.LBCustoArtigos.Text = "Custo Artigos:"
        '
        'CustoArtigos
        '
        Me.CustoArtigos.Location = New System.Drawing.Point(160, 192)
        Me.CustoArtigos.Name = "CustoArtigos"
        Me.CustoArtigos.Size = New System.Drawing.Size(90, 20)
        Me.CustoArtigos.TabIndex = 5
        Me.CustoArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBOrcOutros
        '
        Me.TBOrcOutros.Controls.Add(Me.GBOrcOutros)
        Me.TBOrcOutros.Location = New System.Drawing.Point(4, 22)
        Me.TBOrcOutros.Name = "TBOrcOutros"
        Me.TBOrcOutros.Size = New System.Drawing.Size(730, 252)
        Me.TBOrcOutros.TabIndex = 3
        Me.TBOrcOutros.Text = "Outros"
        Me.TBOrcOutros.UseVisualStyleBackColor = True
        '
        'GBOrcOutros
        '
        Me.GBOrcOutros.Controls.Add(Me.LB6)
        Me.GBOrcOutros.Controls.Add(Me.LB5)
        Me.GBOrcOutros.Controls.Add(Me.MargemTotalOutros)
        Me.GBOrcOutros.Controls.Add(Me.PrecoTotalOutros)
        Me.GBOrcOutros.Controls.Add(Me.MargemOutros)
        Me.GBOrcOutros.Controls.Add(Me.PrecoOutros)
        Me.GBOrcOutros.Controls.Add(Me.LBPrecoTotalOutros)
        Me.GBOrcOutros.Controls.Add(Me.LBPrecoOutros)
        Me.GBOrcOutros.Controls.Add(Me.ExcluirOrcOutros)
        Me.GBOrcOutros.Controls.Add(Me.CustoTotalOutros)
        Me.GBOrcOutros.Controls.Add(Me.AbrirOrcOutros)
        Me.GBOrcOutros.Controls.Add(Me.LBCustoTotalOutros)
        Me.GBOrcOutros.Controls.Add(Me.IncluirOrcOutros)
        Me.GBOrcOutros.Controls.Add(Me.LVOutros)
        Me.GBOrcOutros.Controls.Add(Me.LBCustoOutros)
        Me.GBOrcOutros.Controls.Add(Me.CustoOutros)
        Me.GBOrcOutros.Location = New System.Drawing.Point(10, 10)
        Me.GBOrcOutros.Name = "GBOrcOutros"
        Me.GBOrcOutros.Size = New System.Drawing.Size(706, 228)
        Me.GBOrcOutros.TabIndex = 0
        Me.GBOrcOutros.TabStop = False
        '
        'LB6
        '
        Me.LB6.AutoSize = True
        Me.LB6.Location = New System.Drawing.Point(542, 176)
        Me.LB6.Name = "LB6"
        Me.LB6.Size = New System.Drawing.Size(15, 13)
        Me.LB6.TabIndex = 12
        Me.LB6.Text = "%"
        '
        'LB5
        '
        Me.LB5.AutoSize = True
        Me.LB5.Location = New System.Drawing.Point(260, 176)
        Me.LB5.Name = "LB5"
        Me.LB5.Size = New System.Drawing.Size(15, 13)
        Me.LB5.TabIndex = 6
        Me.LB5.Text = "%"
        '
        'MargemTotalOutros
        '
        Me.MargemTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemTotalOutros.Location = New System.Drawing.Point(542, 192)
        Me.MargemTotalOutros.MaxLength = 6
        Me.MargemTotalOutros.Name = "MargemTotalOutros"
        Me.MargemTotalOutros.Size = New System.Drawing.Size(50, 20)
        Me.MargemTotalOutros.TabIndex = 13
        Me.MargemTotalOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoTotalOutros
        '
        Me.PrecoTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoTotalOutros.Location = New System.Drawing.Point(602, 192)
        Me.PrecoTotalOutros.MaxLength = 10
        Me.PrecoTotalOutros.Name = "PrecoTotalOutros"
        Me.PrecoTotalOutros.Size = New System.Drawing.Size(90, 20)
        Me.PrecoTotalOutros.TabIndex = 15
        Me.PrecoTotalOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MargemOutros
        '
        Me.MargemOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemOutros.Location = New System.Drawing.Point(260, 192)
        Me.MargemOutros.MaxLength = 6
        Me.MargemOutros.Name = "MargemOutros"
        Me.MargemOutros.Size = New System.Drawing.Size(50, 20)
        Me.MargemOutros.TabIndex = 7
        Me.MargemOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoOutros
        '
        Me.PrecoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoOutros.Location = New System.Drawing.Point(320, 192)
        Me.PrecoOutros.MaxLength = 10
        Me.PrecoOutros.Name = "PrecoOutros"
        Me.PrecoOutros.Size = New System.Drawing.Size(90, 20)
        Me.PrecoOutros.TabIndex = 9
        Me.PrecoOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPrecoTotalOutros
        '
        Me.LBPrecoTotalOutros.AutoSize = True
        Me.LBPrecoTotalOutros.Location = New System.Drawing.Point(599, 176)
        Me.LBPrecoTotalOutros.Name = "LBPrecoTotalOutros"
        Me.LBPrecoTotalOutros.Size = New System.Drawing.Size(65, 13)
        Me.LBPrecoTotalOutros.TabIndex = 14
        Me.LBPrecoTotalOutros.Text = "Preço Total:"
        '
        'LBPrecoOutros
        '
        Me.LBPrecoOutros.AutoSize = True
        Me.LBPrecoOutros.Location = New System.Drawing.Point(317, 176)
        Me.LBPrecoOutros.Name = "LBPrecoOutros"
        Me.LBPrecoOutros.Size = New System.Drawing.Size(72, 13)
        Me.LBPrecoOutros.TabIndex = 8
        Me.LBPrecoOutros.Text = "Preço Outros:"
        '
        'ExcluirOrcOutros
        '
        Me.ExcluirOrcOutros.Image = CType(resources.GetObject("ExcluirOrcOutros.Image"), System.Drawing.Image)
        Me.ExcluirOrcOutros.Location = New System.Drawing.Point(78, 190)
        Me.ExcluirOrcOutros.Name = "ExcluirOrcOutros"
        Me.ExcluirOrcOutros.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOrcOutros.TabIndex = 3
        Me.ExcluirOrcOutros.UseVisualStyleBackColor = True
        '
        'CustoTotalOutros
        '
        Me.CustoTotalOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotalOutros.Location = New System.Drawing.Point(442, 192)
        Me.CustoTotalOutros.Name = "CustoTotalOutros"
        Me.CustoTotalOutros.Size = New System.Drawing.Size(90, 20)
        Me.CustoTotalOutros.TabIndex = 11
        Me.CustoTotalOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbrirOrcOutros
        '
        Me.AbrirOrcOutros.Image = CType(resources.GetObject("AbrirOrcOutros.Image"), System.Drawing.Image)
        Me.AbrirOrcOutros.Location = New System.Drawing.Point(45, 190)
        Me.AbrirOrcOutros.Name = "AbrirOrcOutros"
        Me.AbrirOrcOutros.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOrcOutros.TabIndex = 2
        Me.AbrirOrcOutros.UseVisualStyleBackColor = True
        '
        'LBCustoTotalOutros
        '
        Me.LBCustoTotalOutros.AutoSize = True
        Me.LBCustoTotalOutros.Location = New System.Drawing.Point(439, 176)
        Me.LBCustoTotalOutros.Name = "LBCustoTotalOutros"
        Me.LBCustoTotalOutros.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotalOutros.TabIndex = 10
        Me.LBCustoTotalOutros.Text = "Custo Total:"
        '
        'IncluirOrcOutros
        '
        Me.IncluirOrcOutros.Image = CType(resources.GetObject("IncluirOrcOutros.Image"), System.Drawing.Image)
        Me.IncluirOrcOutros.Location = New System.Drawing.Point(12, 190)
        Me.IncluirOrcOutros.Name = "IncluirOrcOutros"
        Me.IncluirOrcOutros.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOrcOutros.TabIndex = 1
        Me.IncluirOrcOutros.UseVisualStyleBackColor = True
        '
        'LVOutros
        '
        Me.LVOutros.ContextMenuStrip = Me.CMOrcamento
        Me.LVOutros.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOutros.FullRowSelect = True
        Me.LVOutros.HideSelection = False
        Me.LVOutros.Location = New System.Drawing.Point(12, 32)
        Me.LVOutros.MultiSelect = False
        Me.LVOutros.Name = "LVOutros"
        Me.LVOutros.ShowItemToolTips = True
        Me.LVOutros.Size = New System.Drawing.Size(680, 140)
        Me.LVOutros.TabIndex = 0
        Me.LVOutros.UseCompatibleStateImageBehavior = False
        Me.LVOutros.View = System.Windows.Forms.View.Details
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = True
        Me.LBCustoOutros.Location = New System.Drawing.Point(157, 176)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(71, 13)
        Me.LBCustoOutros.TabIndex = 4
        Me.LBCustoOutros.Text = "Custo Outros:"
        '
        'CustoOutros
        '
        Me.CustoOutros.Location = New System.Drawing.Point(160, 192)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(90, 20)
        Me.CustoOutros.TabIndex = 5
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBOrcDocumentos
        '
        Me.TBOrcDocumentos.Controls.Add(Me.GBOrcDocumentos)
        Me.TBOrcDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBOrcDocumentos.Name = "TBOrcDocumentos"
        Me.TBOrcDocumentos.Size = New System.Drawing.Size(730, 252)
        Me.TBOrcDocumentos.TabIndex = 4
        Me.TBOrcDocumentos.Text = "Documentos"
        Me.TBOrcDocumentos.UseVisualStyleBackColor = True
        '
        'GBOrcDocumentos
        '
        Me.GBOrcDocumentos.Controls.Add(Me.ExcluirOrcDoc)
        Me.GBOrcDocumentos.Controls.Add(Me.AbrirOrcDoc)
        Me.GBOrcDocumentos.Controls.Add(Me.IncluirOrcDoc)
        Me.GBOrcDocumentos.Controls.Add(Me.LVOrcDocumentos)
        Me.GBOrcDocumentos.Location = New System.Drawing.Point(10, 10)
        Me.GBOrcDocumentos.Name = "GBOrcDocumentos"
        Me.GBOrcDocumentos.Size = New System.Drawing.Size(706, 228)
        Me.GBOrcDocumentos.TabIndex = 0
        Me.GBOrcDocumentos.TabStop = False
        '
        'ExcluirOrcDoc
        '
        Me.ExcluirOrcDoc.Image = CType(resources.GetObject("ExcluirOrcDoc.Image"), System.Drawing.Image)
        Me.ExcluirOrcDoc.Location = New System.Drawing.Point(78, 190)
        Me.ExcluirOrcDoc.Name = "ExcluirOrcDoc"
        Me.ExcluirOrcDoc.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOrcDoc.TabIndex = 3
        Me.ExcluirOrcDoc.UseVisualStyleBackColor = True
        '
        'AbrirOrcDoc
        '
        Me.AbrirOrcDoc.Image = CType(resources.GetObject("AbrirOrcDoc.Image"), System.Drawing.Image)
        Me.AbrirOrcDoc.Location = New System.Drawing.Point(45, 190)
        Me.AbrirOrcDoc.Name = "AbrirOrcDoc"
        Me.AbrirOrcDoc.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOrcDoc.TabIndex = 2
        Me.AbrirOrcDoc.UseVisualStyleBackColor = True
        '
        'IncluirOrcDoc
        '
        Me.IncluirOrcDoc.Image = CType(resources.GetObject("IncluirOrcDoc.Image"), System.Drawing.Image)
        Me.IncluirOrcDoc.Location = New System.Drawing.Point(12, 190)
        Me.IncluirOrcDoc.Name = "IncluirOrcDoc"
        Me.IncluirOrcDoc.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOrcDoc.TabIndex = 1
        Me.IncluirOrcDoc.UseVisualStyleBackColor = True
        '
        'LVOrcDocumentos
        '
        Me.LVOrcDocumentos.ContextMenuStrip = Me.CMOrcamento
        Me.LVOrcDocumentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOrcDocumentos.FullRowSelect = True
        Me.LVOrcDocumentos.HideSelection = False
        Me.LVOrcDocumentos.Location = New System.Drawing.Point(12, 32)
        Me.LVOrcDocumentos.MultiSelect = False
        Me.LVOrcDocumentos.Name = "LVOrcDocumentos"
        Me.LVOrcDocumentos.ShowItemToolTips = True
        Me.LVOrcDocumentos.Size = New System.Drawing.Size(680, 140)
        Me.LVOrcDocumentos.TabIndex = 0
        Me.LVOrcDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVOrcDocumentos.View = System.Windows.Forms.View.Details
        '
        'FMP
        '
        Me.FMP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FMP.Location = New System.Drawing.Point(16, 28)
        Me.FMP.Name = "FMP"
        Me.FMP.Size = New System.Drawing.Size(90, 23)
        Me.FMP.TabIndex = 0
        Me.FMP.Text = "FMP"
        Me.FMP.UseVisualStyleBackColor = True
        '
        'CodFMP
        '
        Me.CodFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFMP.Location = New System.Drawing.Point(112, 30)
        Me.CodFMP.MaxLength = 20
        Me.CodFMP.Name = "CodFMP"
        Me.CodFMP.Size = New System.Drawing.Size(530, 20)
        Me.CodFMP.TabIndex = 1
        '
        'TabOT
        '
        Me.TabOT.Controls.Add(Me.GBOT)
        Me.TabOT.Location = New System.Drawing.Point(4, 22)
        Me.TabOT.Name = "TabOT"
        Me.TabOT.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOT.Size = New System.Drawing.Size(792, 374)
        Me.TabOT.TabIndex = 1
        Me.TabOT.Text = "Ordens Trabalho"
        Me.TabOT.UseVisualStyleBackColor = True
        '
        'GBOT
        '
        Me.GBOT.Controls.Add(Me.ImprimirOT)
        Me.GBOT.Controls.Add(Me.LVOT)
        Me.GBOT.Controls.Add(Me.IncluirOT)
        Me.GBOT.Controls.Add(Me.ExcluirOT)
        Me.GBOT.Controls.Add(Me.AbrirOT)
        Me.GBOT.Location = New System.Drawing.Point(10, 10)
        Me.GBOT.Name = "GBOT"
        Me.GBOT.Size = New System.Drawing.Size(772, 352)
        Me.GBOT.TabIndex = 0
        Me.GBOT.TabStop = False
        '
        'ImprimirOT
        '
        Me.ImprimirOT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ImprimirOT.Location = New System.Drawing.Point(666, 310)
        Me.ImprimirOT.Name = "ImprimirOT"
        Me.ImprimirOT.Size = New System.Drawing.Size(90, 23)
        Me.ImprimirOT.TabIndex = 4
        Me.ImprimirOT.Text = "Imprimir"
        Me.ImprimirOT.UseVisualStyleBackColor = True
        '
        'TabMensagens
        '
        Me.TabMensagens.Controls.Add(Me.GBMensagens)
        Me.TabMensagens.Location = New System.Drawing.Point(4, 22)
        Me.TabMensagens.Name = "TabMensagens"
        Me.TabMensagens.Size = New System.Drawing.Size(792, 374)
        Me.TabMensagens.TabIndex = 3
        Me.TabMensagens.Text = "Mensagens"
        Me.TabMensagens.UseVisualStyleBackColor = True
        '
        'GBMensagens
        '
        Me.GBMensagens.Controls.Add(Me.ResponderMensagem)
        Me.GBMensagens.Controls.Add(Me.IncluirMensagem)
        Me.GBMensagens.Controls.Add(Me.ExcluirMensagem)
        Me.GBMensagens.Controls.Add(Me.AbrirMensagem)
        Me.GBMensagens.Controls.Add(Me.SplitMensagens)
        Me.GBMensagens.Location = New System.Drawing.Point(10, 10)
        Me.GBMensagens.Name = "GBMensagens"
        Me.GBMensagens.Size = New System.Drawing.Size(772, 352)
        Me.GBMensagens.TabIndex = 0
        Me.GBMensagens.TabStop = False
        '
        'ResponderMensagem
        '
        Me.ResponderMensagem.Image = CType(resources.GetObject("ResponderMensagem.Image"), System.Drawing.Image)
        Me.ResponderMensagem.Location = New System.Drawing.Point(82, 310)
        Me.ResponderMensagem.Name = "ResponderMensagem"
        Me.ResponderMensagem.Size = New System.Drawing.Size(25, 23)
        Me.ResponderMensagem.TabIndex = 2
        Me.ResponderMensagem.UseVisualStyleBackColor = True
        '
        'IncluirMensagem
        '
        Me.IncluirMensagem.Image = CType(resources.GetObject("IncluirMensagem.Image"), System.Drawing.Image)
        Me.IncluirMensagem.Location = New System.Drawing.Point(16, 310)
        Me.IncluirMensagem.Name = "IncluirMensagem"
        Me.IncluirMensagem.Size = New System.Drawing.Size(25, 23)
        Me.IncluirMensagem.TabIndex = 0
        Me.IncluirMensagem.UseVisualStyleBackColor = True
        '
        'ExcluirMensagem
        '
        Me.ExcluirMensagem.Image = CType(resources.GetObject("ExcluirMensagem.Image"), System.Drawing.Image)
        Me.ExcluirMensagem.Location = New System.Drawing.Point(115, 310)
        Me.ExcluirMensagem.Name = "ExcluirMensagem"
        Me.ExcluirMensagem.Size = New System.Drawing.Size(25, 23)
        Me.ExcluirMensagem.TabIndex = 3
        Me.ExcluirMensagem.UseVisualStyleBackColor = True
        '
        'AbrirMensagem
        '
        Me.AbrirMensagem.Image = CType(resources.GetObject("AbrirMensagem.Image"), System.Drawing.Image)
        Me.AbrirMensagem.Location = New System.Drawing.Point(49, 310)
        Me.AbrirMensagem.Name = "AbrirMensagem"
        Me.AbrirMensagem.Size = New System.Drawing.Size(25, 23)
        Me.AbrirMensagem.TabIndex = 1
        Me.AbrirMensagem.UseVisualStyleBackColor = True
        '
        'SplitMensagens
        '
        Me.SplitMensagens.Location = New System.Drawing.Point(16, 20)
        Me.SplitMensagens.Name = "SplitMensagens"
        Me.SplitMensagens.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitMensagens.Panel1
        '
        Me.SplitMensagens.Panel1.Controls.Add(Me.LVMensagens)
        '
        'SplitMensagens.Panel2
        '
        Me.SplitMensagens.Panel2.Controls.Add(Me.Mensagem)
        Me.SplitMensagens.Size = New System.Drawing.Size(740, 280)
        Me.SplitMensagens.SplitterDistance = 140
        Me.SplitMensagens.TabIndex = 17
        '
        'LVMensagens
        '
        Me.LVMensagens.ContextMenuStrip = Me.CMMensagems
        Me.LVMensagens.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVMensagens.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMensagens.FullRowSelect = True
        Me.LVMensagens.HideSelection = False
        Me.LVMensagens.Location = New System.Drawing.Point(0, 0)
        Me.LVMensagens.MultiSelect = False
        Me.LVMensagens.Name = "LVMensagens"
        Me.LVMensagens.Size = New System.Drawing.Size(740, 140)
        Me.LVMensagens.SmallImageList = Me.ImageList
        Me.LVMensagens.TabIndex = 0
        Me.LVMensagens.UseCompatibleStateImageBehavior = False
        Me.LVMensagens.View = System.Windows.Forms.View.Details
        '
        'CMMensagems
        '
        Me.CMMensagems.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMensagemMenuItem, Me.AbrirMensagemMenuItem, Me.ResponderMensagemMenuItem, Me.ExcluirMensagemMenuItem})
        Me.CMMensagems.Name = "CMMensagems"
        Me.CMMensagems.Size = New System.Drawing.Size(134, 92)
        '
        'IncluirMensagemMenuItem
        '
        Me.IncluirMensagemMenuItem.Image = CType(resources.GetObject("IncluirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMensagemMenuItem.Name = "IncluirMensagemMenuItem"
        Me.IncluirMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMensagemMenuItem.Text = "Incluir"
        '
        'AbrirMensagemMenuItem
        '
        Me.AbrirMensagemMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirMensagemMenuItem.Image = CType(resources.GetObject("AbrirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMensagemMenuItem.Name = "AbrirMensagemMenuItem"
        Me.AbrirMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirMensagemMenuItem.Text = "Abrir"
        '
        'ResponderMensagemMenuItem
        '
        Me.ResponderMensagemMenuItem.Image = CType(resources.GetObject("ResponderMensagemMenuItem.Image"), System.Drawing.Image)
        Me.ResponderMensagemMenuItem.Name = "ResponderMensagemMenuItem"
        Me.ResponderMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ResponderMensagemMenuItem.Text = "Responder"
        '
        'ExcluirMensagemMenuItem
        '
        Me.ExcluirMensagemMenuItem.Image = CType(resources.GetObject("ExcluirMensagemMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMensagemMenuItem.Name = "ExcluirMensagemMenuItem"
        Me.ExcluirMensagemMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMensagemMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMensagemMenuItem.Text = "Excluir"
        '
        'EstadoPedido
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(824, 640)
        Me.ControlBox = False
        Me.Controls.Add(Me.TBEstadoPedido)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.GBEstadoPedido)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstadoPedido"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pedido"
        Me.GBEstadoPedido.ResumeLayout(False)
        Me.GBEstadoPedido.PerformLayout()
        Me.CMOT.ResumeLayout(False)
        Me.CMIncluir.ResumeLayout(False)
        Me.TBEstadoPedido.ResumeLayout(False)
        Me.TabPedido.ResumeLayout(False)
        Me.GBPedido.ResumeLayout(False)
        Me.TBPed.ResumeLayout(False)
        Me.TBPedDescricao.ResumeLayout(False)
        Me.GBPedDescricao.ResumeLayout(False)
        Me.GBPedDescricao.PerformLayout()
        Me.TBPedDestino.ResumeLayout(False)
        Me.GBPedDestino.ResumeLayout(False)
        Me.GBPedDestino.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.TBPedDiagnostico.ResumeLayout(False)
        Me.GBPedDiagnostico.ResumeLayout(False)
        Me.GBPedDiagnostico.PerformLayout()
        Me.TBPedDocumentos.ResumeLayout(False)
        Me.GBPedDocumentos.ResumeLayout(False)
        Me.CMDocumentos.ResumeLayout(False)
        Me.TabOrcamento.ResumeLayout(False)
        Me.GBOrcamento.ResumeLayout(False)
        Me.GBOrcamento.PerformLayout()
        Me.TBOrc.ResumeLayout(False)
        Me.TBOrcTarefas.ResumeLayout(False)
        Me.GBOrcTarefas.ResumeLayout(False)
        Me.GBOrcTarefas.PerformLayout()
        Me.TBOrcMaoObra.ResumeLayout(False)
        Me.GBOrcMaoObra.ResumeLayout(False)
        Me.GBOrcMaoObra.PerformLayout()
        Me.CMOrcamento.ResumeLayout(False)
        Me.TBOrcArtigos.ResumeLayout(False)
        Me.GBOrcMateriais.ResumeLayout(False)
        Me.GBOrcMateriais.PerformLayout()
        Me.TBOrcOutros.ResumeLayout(False)
        Me.GBOrcOutros.ResumeLayout(False)
        Me.GBOrcOutros.PerformLayout()
        Me.TBOrcDocumentos.ResumeLayout(False)
        Me.GBOrcDocumentos.ResumeLayout(False)
        Me.TabOT.ResumeLayout(False)
        Me.GBOT.ResumeLayout(False)
        Me.TabMensagens.ResumeLayout(False)
        Me.GBMensagens.ResumeLayout(False)
        Me.SplitMensagens.Panel1.ResumeLayout(False)
        Me.SplitMensagens.Panel2.ResumeLayout(False)
        Me.SplitMensagens.Panel2.PerformLayout()
        CType(Me.SplitMensagens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitMensagens.ResumeLayout(False)
        Me.CMMensagems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
