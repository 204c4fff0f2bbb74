Partial Class RegContrato
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegContrato))
        Me.CodContrato = New System.Windows.Forms.TextBox()
        Me.Encerrar = New System.Windows.Forms.Button()
        Me.EstadoContrato = New System.Windows.Forms.Label()
        Me.LBNomContrato = New System.Windows.Forms.Label()
        Me.LBCodContrato = New System.Windows.Forms.Label()
        Me.NomContrato = New System.Windows.Forms.TextBox()
        Me.TBContrato = New System.Windows.Forms.TabControl()
        Me.TBIdentificacao = New System.Windows.Forms.TabPage()
        Me.GBIdentificacao = New System.Windows.Forms.GroupBox()
        Me.LBCustosRlz = New System.Windows.Forms.Label()
        Me.LBCustosPrv = New System.Windows.Forms.Label()
        Me.CstTotalPrv = New System.Windows.Forms.TextBox()
        Me.LBDataFim = New System.Windows.Forms.Label()
        Me.LBDataInicio = New System.Windows.Forms.Label()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBDscContrato = New System.Windows.Forms.Label()
        Me.CodEntidade = New System.Windows.Forms.TextBox()
        Me.Entidade = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMEntidadeCenCusto = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMEntidadeCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMEntidadeFornecedor = New System.Windows.Forms.ToolStripMenuItem()
        Me.DscContrato = New System.Windows.Forms.TextBox()
        Me.LBCstTotal = New System.Windows.Forms.Label()
        Me.CstMateriaisPrv = New System.Windows.Forms.TextBox()
        Me.LBCstMateriais = New System.Windows.Forms.Label()
        Me.GBTempos = New System.Windows.Forms.GroupBox()
        Me.LBNroHorasRlz = New System.Windows.Forms.Label()
        Me.LBNroHorasPrv = New System.Windows.Forms.Label()
        Me.NroEventosPrv = New System.Windows.Forms.TextBox()
        Me.NroDiasPrv = New System.Windows.Forms.TextBox()
        Me.NroHorasPrv = New System.Windows.Forms.TextBox()
        Me.LBNroEventos = New System.Windows.Forms.Label()
        Me.LBNroDias = New System.Windows.Forms.Label()
        Me.LBNroHoras = New System.Windows.Forms.Label()
        Me.TBObjectos = New System.Windows.Forms.TabPage()
        Me.GBObjectos = New System.Windows.Forms.GroupBox()
        Me.ExcluirObjecto = New System.Windows.Forms.Button()
        Me.IncluirObjecto = New System.Windows.Forms.Button()
        Me.LVObjectos = New WindowsControl.ListViewMWW()
        Me.CMRegistos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Incluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Abrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Excluir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TBOT = New System.Windows.Forms.TabPage()
        Me.GBOT = New System.Windows.Forms.GroupBox()
        Me.CustoTotal = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.CustoMateriais = New System.Windows.Forms.Label()
        Me.LBCustoMateriais = New System.Windows.Forms.Label()
        Me.ExcluirOT = New System.Windows.Forms.Button()
        Me.IncluirOT = New System.Windows.Forms.Button()
        Me.AbrirOT = New System.Windows.Forms.Button()
        Me.LVOT = New WindowsControl.ListViewMWW()
        Me.TBNotas = New System.Windows.Forms.TabPage()
        Me.GBNotas = New System.Windows.Forms.GroupBox()
        Me.NotaVer = New System.Windows.Forms.Button()
        Me.ExcluirNota = New System.Windows.Forms.Button()
        Me.IncluirNota = New System.Windows.Forms.Button()
        Me.AbrirNota = New System.Windows.Forms.Button()
        Me.SCNotas = New System.Windows.Forms.SplitContainer()
        Me.LVNotas = New WindowsControl.ListViewMWW()
        Me.CMNotas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNotaSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerNotaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DscNota = New System.Windows.Forms.TextBox()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.NroHorasRlz = New System.Windows.Forms.Label()
        Me.NroDiasRlz = New System.Windows.Forms.Label()
        Me.NroEventosRlz = New System.Windows.Forms.Label()
        Me.CstMateriaisRlz = New System.Windows.Forms.Label()
        Me.CstTotalRlz = New System.Windows.Forms.Label()
        Me.RecursosOT = New System.Windows.Forms.Button()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Recursos = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBContrato.SuspendLayout()
        Me.TBIdentificacao.SuspendLayout()
        Me.GBIdentificacao.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBTempos.SuspendLayout()
        Me.TBObjectos.SuspendLayout()
        Me.GBObjectos.SuspendLayout()
        Me.CMRegistos.SuspendLayout()
        Me.TBOT.SuspendLayout()
        Me.GBOT.SuspendLayout()
        Me.TBNotas.SuspendLayout()
        Me.GBNotas.SuspendLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCNotas.Panel1.SuspendLayout()
        Me.SCNotas.Panel2.SuspendLayout()
        Me.SCNotas.SuspendLayout()
        Me.CMNotas.SuspendLayout()
        Me.SuspendLayout()
        'CodContrato
        Me.CodContrato.BackColor = System.Drawing.Color.White
        Me.CodContrato.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodContrato.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodContrato.Location = New System.Drawing.Point(16, 32)
        Me.CodContrato.MaxLength = 10
        Me.CodContrato.Name = "CodContrato"
        Me.CodContrato.Size = New System.Drawing.Size(120, 20)
        Me.CodContrato.TabIndex = 2
        'Encerrar
        Me.Encerrar.Location = New System.Drawing.Point(332, 472)
        Me.Encerrar.Name = "Encerrar"
        Me.Encerrar.Size = New System.Drawing.Size(90, 23)
        Me.Encerrar.TabIndex = 12
        Me.Encerrar.Text = "Encerrar"
        Me.Encerrar.UseVisualStyleBackColor = True
        'EstadoContrato
        Me.EstadoContrato.BackColor = System.Drawing.Color.AliceBlue
        Me.EstadoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EstadoContrato.ForeColor = System.Drawing.Color.MidnightBlue
        Me.EstadoContrato.Location = New System.Drawing.Point(610, 32)
        Me.EstadoContrato.Name = "EstadoContrato"
        Me.EstadoContrato.Size = New System.Drawing.Size(140, 20)
        Me.EstadoContrato.TabIndex = 5
        Me.EstadoContrato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LBNomContrato
        Me.LBNomContrato.AutoSize = True
        Me.LBNomContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNomContrato.ForeColor = System.Drawing.Color.Brown
        Me.LBNomContrato.Location = New System.Drawing.Point(147, 16)
        Me.LBNomContrato.Name = "LBNomContrato"
        Me.LBNomContrato.Size = New System.Drawing.Size(43, 13)
        Me.LBNomContrato.TabIndex = 3
        Me.LBNomContrato.Text = "Nome:"
        'LBCodContrato
        Me.LBCodContrato.AutoSize = True
        Me.LBCodContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodContrato.ForeColor = System.Drawing.Color.Brown
        Me.LBCodContrato.Location = New System.Drawing.Point(13, 16)
        Me.LBCodContrato.Name = "LBCodContrato"
        Me.LBCodContrato.Size = New System.Drawing.Size(50, 13)
        Me.LBCodContrato.TabIndex = 1
        Me.LBCodContrato.Text = "Código:"
        'NomContrato
        Me.NomContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NomContrato.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NomContrato.Location = New System.Drawing.Point(150, 32)
        Me.NomContrato.MaxLength = 250
        Me.NomContrato.Name = "NomContrato"
        Me.NomContrato.Size = New System.Drawing.Size(440, 20)
        Me.NomContrato.TabIndex = 4
        'TBContrato
        Me.TBContrato.Controls.Add(Me.TBIdentificacao)
        Me.TBContrato.Controls.Add(Me.TBObjectos)
        Me.TBContrato.Controls.Add(Me.TBOT)
        Me.TBContrato.Controls.Add(Me.TBNotas)
        Me.TBContrato.Location = New System.Drawing.Point(16, 74)
        Me.TBContrato.Name = "TBContrato"
        Me.TBContrato.SelectedIndex = 0
        Me.TBContrato.Size = New System.Drawing.Size(740, 392)
        Me.TBContrato.TabIndex = 6
        'TBIdentificacao
        Me.TBIdentificacao.Controls.Add(Me.GBIdentificacao)
        Me.TBIdentificacao.Location = New System.Drawing.Point(4, 22)
        Me.TBIdentificacao.Name = "TBIdentificacao"
        Me.TBIdentificacao.Padding = New System.Windows.Forms.Padding(3)
        Me.TBIdentificacao.Size = New System.Drawing.Size(732, 366)
        Me.TBIdentificacao.TabIndex = 0
        Me.TBIdentificacao.Text = "Identificação"
        Me.TBIdentificacao.UseVisualStyleBackColor = True
        'GBIdentificacao
        Me.GBIdentificacao.Controls.Add(Me.CstTotalRlz)
        Me.GBIdentificacao.Controls.Add(Me.CstMateriaisRlz)
        Me.GBIdentificacao.Controls.Add(Me.LBCustosRlz)
        Me.GBIdentificacao.Controls.Add(Me.LBCustosPrv)
        Me.GBIdentificacao.Controls.Add(Me.CstTotalPrv)
        Me.GBIdentificacao.Controls.Add(Me.LBDataFim)
        Me.GBIdentificacao.Controls.Add(Me.LBDataInicio)
        Me.GBIdentificacao.Controls.Add(Me.DataFim)
        Me.GBIdentificacao.Controls.Add(Me.DataInicio)
        Me.GBIdentificacao.Controls.Add(Me.LBDscContrato)
        Me.GBIdentificacao.Controls.Add(Me.CodEntidade)
        Me.GBIdentificacao.Controls.Add(Me.Entidade)
        Me.GBIdentificacao.Controls.Add(Me.DscContrato)
        Me.GBIdentificacao.Controls.Add(Me.LBCstTotal)
        Me.GBIdentificacao.Controls.Add(Me.CstMateriaisPrv)
        Me.GBIdentificacao.Controls.Add(Me.LBCstMateriais)
        Me.GBIdentificacao.Controls.Add(Me.GBTempos)
        Me.GBIdentificacao.Location = New System.Drawing.Point(10, 10)
        Me.GBIdentificacao.Name = "GBIdentificacao"
        Me.GBIdentificacao.Size = New System.Drawing.Size(710, 344)
        Me.GBIdentificacao.TabIndex = 0
        Me.GBIdentificacao.TabStop = False
        'LBCustosRlz
        Me.LBCustosRlz.AutoSize = True
        Me.LBCustosRlz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustosRlz.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustosRlz.Location = New System.Drawing.Point(581, 245)
        Me.LBCustosRlz.Name = "LBCustosRlz"
        Me.LBCustosRlz.Size = New System.Drawing.Size(57, 13)
        Me.LBCustosRlz.TabIndex = 10
        Me.LBCustosRlz.Text = "Realizado:"
        'LBCustosPrv
        Me.LBCustosPrv.AutoSize = True
        Me.LBCustosPrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustosPrv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustosPrv.Location = New System.Drawing.Point(457, 246)
        Me.LBCustosPrv.Name = "LBCustosPrv"
        Me.LBCustosPrv.Size = New System.Drawing.Size(48, 13)
        Me.LBCustosPrv.TabIndex = 9
        Me.LBCustosPrv.Text = "Previsto:"
        'CstTotalPrv
        Me.CstTotalPrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CstTotalPrv.Location = New System.Drawing.Point(460, 297)
        Me.CstTotalPrv.MaxLength = 15
        Me.CstTotalPrv.Name = "CstTotalPrv"
        Me.CstTotalPrv.Size = New System.Drawing.Size(110, 20)
        Me.CstTotalPrv.TabIndex = 15
        Me.CstTotalPrv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'LBDataFim
        Me.LBDataFim.AutoSize = True
        Me.LBDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataFim.ForeColor = System.Drawing.Color.Brown
        Me.LBDataFim.Location = New System.Drawing.Point(219, 246)
        Me.LBDataFim.Name = "LBDataFim"
        Me.LBDataFim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataFim.Size = New System.Drawing.Size(61, 13)
        Me.LBDataFim.TabIndex = 7
        Me.LBDataFim.Text = "Data Fim:"
        Me.LBDataFim.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LBDataInicio
        Me.LBDataInicio.AutoSize = True
        Me.LBDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataInicio.ForeColor = System.Drawing.Color.Brown
        Me.LBDataInicio.Location = New System.Drawing.Point(119, 246)
        Me.LBDataInicio.Name = "LBDataInicio"
        Me.LBDataInicio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBDataInicio.Size = New System.Drawing.Size(75, 13)
        Me.LBDataInicio.TabIndex = 5
        Me.LBDataInicio.Text = "Data Início:"
        Me.LBDataInicio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'DataFim
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(222, 262)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 8
        'DataInicio
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(122, 262)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 6
        'LBDscContrato
        Me.LBDscContrato.AutoSize = True
        Me.LBDscContrato.Location = New System.Drawing.Point(13, 16)
        Me.LBDscContrato.Name = "LBDscContrato"
        Me.LBDscContrato.Size = New System.Drawing.Size(50, 13)
        Me.LBDscContrato.TabIndex = 0
        Me.LBDscContrato.Text = "Contrato:"
        'CodEntidade
        Me.CodEntidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEntidade.Location = New System.Drawing.Point(122, 222)
        Me.CodEntidade.MaxLength = 20
        Me.CodEntidade.Name = "CodEntidade"
        Me.CodEntidade.Size = New System.Drawing.Size(572, 20)
        Me.CodEntidade.TabIndex = 4
        'Entidade
        Me.Entidade.AutoSize = True
        Me.Entidade.ButtonColor = System.Drawing.Color.Brown
        Me.Entidade.ContextMenuStrip = Me.CMEntidade
        Me.Entidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entidade.ForeColor = System.Drawing.Color.Brown
        Me.Entidade.Location = New System.Drawing.Point(16, 220)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Entidade.Size = New System.Drawing.Size(100, 23)
        Me.Entidade.TabIndex = 3
        Me.Entidade.UseVisualStyleBackColor = True
        'CMEntidade
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMEntidadeCenCusto, Me.CMEntidadeCliente, Me.CMEntidadeFornecedor})
        Me.CMEntidade.Name = "ContextMenuStrip3"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 70)
        'CMEntidadeCenCusto
        Me.CMEntidadeCenCusto.Image = CType(resources.GetObject("CMEntidadeCenCusto.Image"), System.Drawing.Image)
        Me.CMEntidadeCenCusto.Name = "CMEntidadeCenCusto"
        Me.CMEntidadeCenCusto.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeCenCusto.Text = "Centro Custo"
        'CMEntidadeCliente
        Me.CMEntidadeCliente.Image = CType(resources.GetObject("CMEntidadeCliente.Image"), System.Drawing.Image)
        Me.CMEntidadeCliente.Name = "CMEntidadeCliente"
        Me.CMEntidadeCliente.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeCliente.Text = "Cliente"
        'CMEntidadeFornecedor
        Me.CMEntidadeFornecedor.Image = CType(resources.GetObject("CMEntidadeFornecedor.Image"), System.Drawing.Image)
        Me.CMEntidadeFornecedor.Name = "CMEntidadeFornecedor"
        Me.CMEntidadeFornecedor.Size = New System.Drawing.Size(144, 22)
        Me.CMEntidadeFornecedor.Text = "Fornecedor"
        'DscContrato
        Me.DscContrato.AcceptsReturn = True
        Me.DscContrato.AcceptsTab = True
        Me.DscContrato.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscContrato.Location = New System.Drawing.Point(16, 32)
        Me.DscContrato.Multiline = True
        Me.DscContrato.Name = "DscContrato"
        Me.DscContrato.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscContrato.Size = New System.Drawing.Size(430, 170)
        Me.DscContrato.TabIndex = 1
        'LBCstTotal
        Me.LBCstTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCstTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCstTotal.Location = New System.Drawing.Point(334, 298)
        Me.LBCstTotal.Name = "LBCstTotal"
        Me.LBCstTotal.Size = New System.Drawing.Size(120, 18)
        Me.LBCstTotal.TabIndex = 14
        Me.LBCstTotal.Text = "Custo Total:"
        Me.LBCstTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'CstMateriaisPrv
        Me.CstMateriaisPrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CstMateriaisPrv.Location = New System.Drawing.Point(460, 262)
        Me.CstMateriaisPrv.MaxLength = 15
        Me.CstMateriaisPrv.Name = "CstMateriaisPrv"
        Me.CstMateriaisPrv.Size = New System.Drawing.Size(110, 20)
        Me.CstMateriaisPrv.TabIndex = 12
        Me.CstMateriaisPrv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'LBCstMateriais
        Me.LBCstMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCstMateriais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCstMateriais.Location = New System.Drawing.Point(334, 263)
        Me.LBCstMateriais.Name = "LBCstMateriais"
        Me.LBCstMateriais.Size = New System.Drawing.Size(120, 18)
        Me.LBCstMateriais.TabIndex = 11
        Me.LBCstMateriais.Text = "Custo Artigos:"
        Me.LBCstMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'GBTempos
        Me.GBTempos.Controls.Add(Me.NroEventosRlz)
        Me.GBTempos.Controls.Add(Me.NroDiasRlz)
        Me.GBTempos.Controls.Add(Me.NroHorasRlz)
        Me.GBTempos.Controls.Add(Me.LBNroHorasRlz)
        Me.GBTempos.Controls.Add(Me.LBNroHorasPrv)
        Me.GBTempos.Controls.Add(Me.NroEventosPrv)
        Me.GBTempos.Controls.Add(Me.NroDiasPrv)
        Me.GBTempos.Controls.Add(Me.NroHorasPrv)
        Me.GBTempos.Controls.Add(Me.LBNroEventos)
        Me.GBTempos.Controls.Add(Me.LBNroDias)
        Me.GBTempos.Controls.Add(Me.LBNroHoras)
        Me.GBTempos.Location = New System.Drawing.Point(464, 28)
        Me.GBTempos.Name = "GBTempos"
        Me.GBTempos.Size = New System.Drawing.Size(230, 174)
        Me.GBTempos.TabIndex = 2
        Me.GBTempos.TabStop = False
        'LBNroHorasRlz
        Me.LBNroHorasRlz.AutoSize = True
        Me.LBNroHorasRlz.Location = New System.Drawing.Point(147, 24)
        Me.LBNroHorasRlz.Name = "LBNroHorasRlz"
        Me.LBNroHorasRlz.Size = New System.Drawing.Size(62, 13)
        Me.LBNroHorasRlz.TabIndex = 1
        Me.LBNroHorasRlz.Text = "Realizadas:"
        'LBNroHorasPrv
        Me.LBNroHorasPrv.AutoSize = True
        Me.LBNroHorasPrv.Location = New System.Drawing.Point(77, 24)
        Me.LBNroHorasPrv.Name = "LBNroHorasPrv"
        Me.LBNroHorasPrv.Size = New System.Drawing.Size(53, 13)
        Me.LBNroHorasPrv.TabIndex = 0
        Me.LBNroHorasPrv.Text = "Previstas:"
        'NroEventosPrv
        Me.NroEventosPrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NroEventosPrv.Location = New System.Drawing.Point(80, 110)
        Me.NroEventosPrv.MaxLength = 5
        Me.NroEventosPrv.Name = "NroEventosPrv"
        Me.NroEventosPrv.Size = New System.Drawing.Size(60, 20)
        Me.NroEventosPrv.TabIndex = 9
        Me.NroEventosPrv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'NroDiasPrv
        Me.NroDiasPrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NroDiasPrv.Location = New System.Drawing.Point(80, 75)
        Me.NroDiasPrv.MaxLength = 5
        Me.NroDiasPrv.Name = "NroDiasPrv"
        Me.NroDiasPrv.Size = New System.Drawing.Size(60, 20)
        Me.NroDiasPrv.TabIndex = 6
        Me.NroDiasPrv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'NroHorasPrv
        Me.NroHorasPrv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NroHorasPrv.Location = New System.Drawing.Point(80, 40)
        Me.NroHorasPrv.MaxLength = 5
        Me.NroHorasPrv.Name = "NroHorasPrv"
        Me.NroHorasPrv.Size = New System.Drawing.Size(60, 20)
        Me.NroHorasPrv.TabIndex = 3
        Me.NroHorasPrv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'LBNroEventos
        Me.LBNroEventos.AutoSize = True
        Me.LBNroEventos.Location = New System.Drawing.Point(16, 113)
        Me.LBNroEventos.Name = "LBNroEventos"
        Me.LBNroEventos.Size = New System.Drawing.Size(49, 13)
        Me.LBNroEventos.TabIndex = 8
        Me.LBNroEventos.Text = "Eventos:"
        'LBNroDias
        Me.LBNroDias.AutoSize = True
        Me.LBNroDias.Location = New System.Drawing.Point(16, 78)
        Me.LBNroDias.Name = "LBNroDias"
        Me.LBNroDias.Size = New System.Drawing.Size(31, 13)
        Me.LBNroDias.TabIndex = 5
        Me.LBNroDias.Text = "Dias:"
        'LBNroHoras
        Me.LBNroHoras.AutoSize = True
        Me.LBNroHoras.Location = New System.Drawing.Point(16, 43)
        Me.LBNroHoras.Name = "LBNroHoras"
        Me.LBNroHoras.Size = New System.Drawing.Size(38, 13)
        Me.LBNroHoras.TabIndex = 2
        Me.LBNroHoras.Text = "Horas:"
        'TBObjectos
        Me.TBObjectos.Controls.Add(Me.GBObjectos)
        Me.TBObjectos.Location = New System.Drawing.Point(4, 22)
        Me.TBObjectos.Name = "TBObjectos"
        Me.TBObjectos.Size = New System.Drawing.Size(732, 366)
        Me.TBObjectos.TabIndex = 8
        Me.TBObjectos.Text = "Objectos"
        Me.TBObjectos.UseVisualStyleBackColor = True
        'GBObjectos
        Me.GBObjectos.Controls.Add(Me.ExcluirObjecto)
        Me.GBObjectos.Controls.Add(Me.IncluirObjecto)
        Me.GBObjectos.Controls.Add(Me.LVObjectos)
        Me.GBObjectos.Location = New System.Drawing.Point(10, 10)
        Me.GBObjectos.Name = "GBObjectos"
        Me.GBObjectos.Size = New System.Drawing.Size(710, 344)
        Me.GBObjectos.TabIndex = 0
        Me.GBObjectos.TabStop = False
        'ExcluirObjecto
        Me.ExcluirObjecto.Image = CType(resources.GetObject("ExcluirObjecto.Image"), System.Drawing.Image)
        Me.ExcluirObjecto.Location = New System.Drawing.Point(50, 304)
        Me.ExcluirObjecto.Name = "ExcluirObjecto"
        Me.ExcluirObjecto.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirObjecto.TabIndex = 2
        Me.ExcluirObjecto.UseVisualStyleBackColor = True
        'IncluirObjecto
        Me.IncluirObjecto.Image = CType(resources.GetObject("IncluirObjecto.Image"), System.Drawing.Image)
        Me.IncluirObjecto.Location = New System.Drawing.Point(17, 304)
        Me.IncluirObjecto.Name = "IncluirObjecto"
        Me.IncluirObjecto.Size = New System.Drawing.Size(27, 23)
        Me.IncluirObjecto.TabIndex = 1
        Me.IncluirObjecto.UseVisualStyleBackColor = True
        'LVObjectos
        Me.LVObjectos.ContextMenuStrip = Me.CMRegistos
        Me.LVObjectos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVObjectos.FullRowSelect = True
        Me.LVObjectos.HideSelection = False
        Me.LVObjectos.Location = New System.Drawing.Point(16, 32)
        Me.LVObjectos.MultiSelect = False
        Me.LVObjectos.Name = "LVObjectos"
        Me.LVObjectos.ShowItemToolTips = True
        Me.LVObjectos.Size = New System.Drawing.Size(676, 260)
        Me.LVObjectos.SmallImageList = Me.ImageList
        Me.LVObjectos.TabIndex = 0
        Me.LVObjectos.UseCompatibleStateImageBehavior = False
        Me.LVObjectos.View = System.Windows.Forms.View.Details
        'CMRegistos
        Me.CMRegistos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Incluir, Me.Abrir, Me.Excluir, Me.Sep1, Me.Recursos})
        Me.CMRegistos.Name = "ContextMenuStrip1"
        Me.CMRegistos.Size = New System.Drawing.Size(172, 98)
        'Incluir
        Me.Incluir.Image = CType(resources.GetObject("Incluir.Image"), System.Drawing.Image)
        Me.Incluir.Name = "Incluir"
        Me.Incluir.Size = New System.Drawing.Size(171, 22)
        Me.Incluir.Text = "Novo"
        'Abrir
        Me.Abrir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(171, 22)
        Me.Abrir.Text = "Abrir"
        'Excluir
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Excluir.Size = New System.Drawing.Size(171, 22)
        Me.Excluir.Text = "Excluir"
        'ImageList
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        'TBOT
        Me.TBOT.Controls.Add(Me.GBOT)
        Me.TBOT.Location = New System.Drawing.Point(4, 22)
        Me.TBOT.Name = "TBOT"
        Me.TBOT.Size = New System.Drawing.Size(732, 366)
        Me.TBOT.TabIndex = 9
        Me.TBOT.Text = "Ordens Trabalho"
        Me.TBOT.UseVisualStyleBackColor = True
        'GBOT
        Me.GBOT.Controls.Add(Me.RecursosOT)
        Me.GBOT.Controls.Add(Me.CustoTotal)
        Me.GBOT.Controls.Add(Me.LBCustoTotal)
        Me.GBOT.Controls.Add(Me.CustoMateriais)
        Me.GBOT.Controls.Add(Me.LBCustoMateriais)
        Me.GBOT.Controls.Add(Me.ExcluirOT)
        Me.GBOT.Controls.Add(Me.IncluirOT)
        Me.GBOT.Controls.Add(Me.AbrirOT)
        Me.GBOT.Controls.Add(Me.LVOT)
        Me.GBOT.Location = New System.Drawing.Point(10, 10)
        Me.GBOT.Name = "GBOT"
        Me.GBOT.Size = New System.Drawing.Size(710, 344)
        Me.GBOT.TabIndex = 0
        Me.GBOT.TabStop = False
        'CustoTotal
        Me.CustoTotal.BackColor = System.Drawing.Color.White
        Me.CustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoTotal.Location = New System.Drawing.Point(582, 306)
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(110, 20)
        Me.CustoTotal.TabIndex = 7
        Me.CustoTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LBCustoTotal
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoTotal.Location = New System.Drawing.Point(579, 290)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(64, 13)
        Me.LBCustoTotal.TabIndex = 6
        Me.LBCustoTotal.Text = "Custo Total:"
        Me.LBCustoTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CustoMateriais
        Me.CustoMateriais.BackColor = System.Drawing.Color.White
        Me.CustoMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoMateriais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CustoMateriais.Location = New System.Drawing.Point(462, 306)
        Me.CustoMateriais.Name = "CustoMateriais"
        Me.CustoMateriais.Size = New System.Drawing.Size(110, 20)
        Me.CustoMateriais.TabIndex = 5
        Me.CustoMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LBCustoMateriais
        Me.LBCustoMateriais.AutoSize = True
        Me.LBCustoMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoMateriais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCustoMateriais.Location = New System.Drawing.Point(459, 290)
        Me.LBCustoMateriais.Name = "LBCustoMateriais"
        Me.LBCustoMateriais.Size = New System.Drawing.Size(82, 13)
        Me.LBCustoMateriais.TabIndex = 4
        Me.LBCustoMateriais.Text = "Custo Materiais:"
        Me.LBCustoMateriais.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'ExcluirOT
        Me.ExcluirOT.Image = CType(resources.GetObject("ExcluirOT.Image"), System.Drawing.Image)
        Me.ExcluirOT.Location = New System.Drawing.Point(83, 304)
        Me.ExcluirOT.Name = "ExcluirOT"
        Me.ExcluirOT.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirOT.TabIndex = 3
        Me.ExcluirOT.UseVisualStyleBackColor = True
        'IncluirOT
        Me.IncluirOT.Image = CType(resources.GetObject("IncluirOT.Image"), System.Drawing.Image)
        Me.IncluirOT.Location = New System.Drawing.Point(17, 304)
        Me.IncluirOT.Name = "IncluirOT"
        Me.IncluirOT.Size = New System.Drawing.Size(27, 23)
        Me.IncluirOT.TabIndex = 1
        Me.IncluirOT.UseVisualStyleBackColor = True
        'AbrirOT
        Me.AbrirOT.Image = CType(resources.GetObject("AbrirOT.Image"), System.Drawing.Image)
        Me.AbrirOT.Location = New System.Drawing.Point(50, 304)
        Me.AbrirOT.Name = "AbrirOT"
        Me.AbrirOT.Size = New System.Drawing.Size(27, 23)
        Me.AbrirOT.TabIndex = 2
        Me.AbrirOT.UseVisualStyleBackColor = True
        'LVOT
        Me.LVOT.ContextMenuStrip = Me.CMRegistos
        Me.LVOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVOT.FullRowSelect = True
        Me.LVOT.HideSelection = False
        Me.LVOT.Location = New System.Drawing.Point(16, 32)
        Me.LVOT.MultiSelect = False
        Me.LVOT.Name = "LVOT"
        Me.LVOT.ShowItemToolTips = True
        Me.LVOT.Size = New System.Drawing.Size(676, 250)
        Me.LVOT.SmallImageList = Me.ImageList
        Me.LVOT.TabIndex = 0
        Me.LVOT.UseCompatibleStateImageBehavior = False
        Me.LVOT.View = System.Windows.Forms.View.Details
        'TBNotas
        Me.TBNotas.Controls.Add(Me.GBNotas)
        Me.TBNotas.Location = New System.Drawing.Point(4, 22)
        Me.TBNotas.Name = "TBNotas"
        Me.TBNotas.Size = New System.Drawing.Size(732, 366)
        Me.TBNotas.TabIndex = 2
        Me.TBNotas.Text = "Notas"
        Me.TBNotas.UseVisualStyleBackColor = True
        'GBNotas
        Me.GBNotas.Controls.Add(Me.NotaVer)
        Me.GBNotas.Controls.Add(Me.ExcluirNota)
        Me.GBNotas.Controls.Add(Me.IncluirNota)
        Me.GBNotas.Controls.Add(Me.AbrirNota)
        Me.GBNotas.Controls.Add(Me.SCNotas)
        Me.GBNotas.Location = New System.Drawing.Point(10, 10)
        Me.GBNotas.Name = "GBNotas"
        Me.GBNotas.Size = New System.Drawing.Size(710, 344)
        Me.GBNotas.TabIndex = 0
        Me.GBNotas.TabStop = False
        'NotaVer
        Me.NotaVer.Location = New System.Drawing.Point(665, 304)
        Me.NotaVer.Name = "NotaVer"
        Me.NotaVer.Size = New System.Drawing.Size(27, 23)
        Me.NotaVer.TabIndex = 3
        Me.NotaVer.UseVisualStyleBackColor = True
        'ExcluirNota
        Me.ExcluirNota.Image = CType(resources.GetObject("ExcluirNota.Image"), System.Drawing.Image)
        Me.ExcluirNota.Location = New System.Drawing.Point(83, 304)
        Me.ExcluirNota.Name = "ExcluirNota"
        Me.ExcluirNota.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirNota.TabIndex = 2
        Me.ExcluirNota.UseVisualStyleBackColor = True
        'IncluirNota
        Me.IncluirNota.Image = CType(resources.GetObject("IncluirNota.Image"), System.Drawing.Image)
        Me.IncluirNota.Location = New System.Drawing.Point(17, 304)
        Me.IncluirNota.Name = "IncluirNota"
        Me.IncluirNota.Size = New System.Drawing.Size(27, 23)
        Me.IncluirNota.TabIndex = 0
        Me.IncluirNota.UseVisualStyleBackColor = True
        'AbrirNota
        Me.AbrirNota.Image = CType(resources.GetObject("AbrirNota.Image"), System.Drawing.Image)
        Me.AbrirNota.Location = New System.Drawing.Point(50, 304)
        Me.AbrirNota.Name = "AbrirNota"
        Me.AbrirNota.Size = New System.Drawing.Size(27, 23)
        Me.AbrirNota.TabIndex = 1
        Me.AbrirNota.UseVisualStyleBackColor = True
        'SCNotas
        Me.SCNotas.Location = New System.Drawing.Point(16, 32)
        Me.SCNotas.Name = "SCNotas"
        Me.SCNotas.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SCNotas.Panel1
        Me.SCNotas.Panel1.Controls.Add(Me.LVNotas)
        Me.SCNotas.Panel1MinSize = 100
        'SCNotas.Panel2
        Me.SCNotas.Panel2.Controls.Add(Me.DscNota)
        Me.SCNotas.Panel2MinSize = 100
        Me.SCNotas.Size = New System.Drawing.Size(676, 260)
        Me.SCNotas.SplitterDistance = 127
        Me.SCNotas.TabIndex = 3
        'LVNotas
        Me.LVNotas.ContextMenuStrip = Me.CMNotas
        Me.LVNotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVNotas.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVNotas.FullRowSelect = True
        Me.LVNotas.HideSelection = False
        Me.LVNotas.Location = New System.Drawing.Point(0, 0)
        Me.LVNotas.MultiSelect = False
        Me.LVNotas.Name = "LVNotas"
        Me.LVNotas.ShowItemToolTips = True
        Me.LVNotas.Size = New System.Drawing.Size(676, 127)
        Me.LVNotas.TabIndex = 0
        Me.LVNotas.UseCompatibleStateImageBehavior = False
        Me.LVNotas.View = System.Windows.Forms.View.Details
        'CMNotas
        Me.CMNotas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirNotaMenuItem, Me.AbrirNotaMenuItem, Me.ExcluirNotaMenuItem, Me.CMNotaSep1, Me.VerNotaMenuItem})
        Me.CMNotas.Name = "ContextMenuStrip1"
        Me.CMNotas.Size = New System.Drawing.Size(145, 98)
        'IncluirNotaMenuItem
        Me.IncluirNotaMenuItem.Image = CType(resources.GetObject("IncluirNotaMenuItem.Image"), System.Drawing.Image)
        Me.IncluirNotaMenuItem.Name = "IncluirNotaMenuItem"
        Me.IncluirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.IncluirNotaMenuItem.Text = "Novo"
        'AbrirNotaMenuItem
        Me.AbrirNotaMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirNotaMenuItem.Image = CType(resources.GetObject("AbrirNotaMenuItem.Image"), System.Drawing.Image)
        Me.AbrirNotaMenuItem.Name = "AbrirNotaMenuItem"
        Me.AbrirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.AbrirNotaMenuItem.Text = "Abrir"
        'ExcluirNotaMenuItem
        Me.ExcluirNotaMenuItem.Image = CType(resources.GetObject("ExcluirNotaMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirNotaMenuItem.Name = "ExcluirNotaMenuItem"
        Me.ExcluirNotaMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ExcluirNotaMenuItem.Text = "Excluir"
        'CMNotaSep1
        Me.CMNotaSep1.Name = "CMNotaSep1"
        Me.CMNotaSep1.Size = New System.Drawing.Size(141, 6)
        'VerNotaMenuItem
        Me.VerNotaMenuItem.Name = "VerNotaMenuItem"
        Me.VerNotaMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.VerNotaMenuItem.Text = "Mostrar Nota"
        'DscNota
        Me.DscNota.AcceptsReturn = True
        Me.DscNota.AcceptsTab = True
        Me.DscNota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DscNota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DscNota.Location = New System.Drawing.Point(0, 0)
        Me.DscNota.Multiline = True
        Me.DscNota.Name = "DscNota"
        Me.DscNota.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscNota.Size = New System.Drawing.Size(676, 129)
        Me.DscNota.TabIndex = 0
        'Registo
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(82, 472)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 9
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Aplicar
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(677, 472)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 17
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        'OK
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(515, 472)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 15
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        'Cancelar
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(596, 472)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 16
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        'ShapeContainer1
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(768, 507)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        'RectangleShape1
        Me.RectangleShape1.BackColor = System.Drawing.Color.AliceBlue
        Me.RectangleShape1.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape1.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.RectangleShape1.CornerRadius = 4
        Me.RectangleShape1.Location = New System.Drawing.Point(604, 29)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(149, 28)
        'MoveFirst
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(20, 472)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 7
        Me.MoveFirst.UseVisualStyleBackColor = True
        'MoveNext
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(178, 472)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 10
        Me.MoveNext.UseVisualStyleBackColor = True
        'MovePrevious
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(51, 472)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 8
        Me.MovePrevious.UseVisualStyleBackColor = True
        'MoveLast
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(209, 472)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 11
        Me.MoveLast.UseVisualStyleBackColor = True
        'NroHorasRlz
        Me.NroHorasRlz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NroHorasRlz.Location = New System.Drawing.Point(150, 40)
        Me.NroHorasRlz.Name = "NroHorasRlz"
        Me.NroHorasRlz.Size = New System.Drawing.Size(60, 20)
        Me.NroHorasRlz.TabIndex = 4
        Me.NroHorasRlz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'NroDiasRlz
        Me.NroDiasRlz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NroDiasRlz.Location = New System.Drawing.Point(150, 75)
        Me.NroDiasRlz.Name = "NroDiasRlz"
        Me.NroDiasRlz.Size = New System.Drawing.Size(60, 20)
        Me.NroDiasRlz.TabIndex = 7
        Me.NroDiasRlz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'NroEventosRlz
        Me.NroEventosRlz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NroEventosRlz.Location = New System.Drawing.Point(150, 110)
        Me.NroEventosRlz.Name = "NroEventosRlz"
        Me.NroEventosRlz.Size = New System.Drawing.Size(60, 20)
        Me.NroEventosRlz.TabIndex = 10
        Me.NroEventosRlz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'CstMateriaisRlz
        Me.CstMateriaisRlz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CstMateriaisRlz.Location = New System.Drawing.Point(584, 261)
        Me.CstMateriaisRlz.Name = "CstMateriaisRlz"
        Me.CstMateriaisRlz.Size = New System.Drawing.Size(110, 20)
        Me.CstMateriaisRlz.TabIndex = 13
        Me.CstMateriaisRlz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'CstTotalRlz
        Me.CstTotalRlz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CstTotalRlz.Location = New System.Drawing.Point(584, 297)
        Me.CstTotalRlz.Name = "CstTotalRlz"
        Me.CstTotalRlz.Size = New System.Drawing.Size(110, 20)
        Me.CstTotalRlz.TabIndex = 16
        Me.CstTotalRlz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'RecursosOT
        Me.RecursosOT.Image = CType(resources.GetObject("RecursosOT.Image"), System.Drawing.Image)
        Me.RecursosOT.Location = New System.Drawing.Point(116, 304)
        Me.RecursosOT.Name = "RecursosOT"
        Me.RecursosOT.Size = New System.Drawing.Size(27, 23)
        Me.RecursosOT.TabIndex = 8
        Me.RecursosOT.UseVisualStyleBackColor = True
        'Sep1
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(168, 6)
        'Recursos
        Me.Recursos.Image = CType(resources.GetObject("Recursos.Image"), System.Drawing.Image)
        Me.Recursos.Name = "Recursos"
        Me.Recursos.Size = New System.Drawing.Size(171, 22)
        Me.Recursos.Text = "Recursos Contrato"
        'RegContrato
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(768, 507)
        Me.Controls.Add(Me.CodContrato)
        Me.Controls.Add(Me.LBCodContrato)
        Me.Controls.Add(Me.TBContrato)
        Me.Controls.Add(Me.LBNomContrato)
        Me.Controls.Add(Me.NomContrato)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.EstadoContrato)
        Me.Controls.Add(Me.Encerrar)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegContrato"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contrato"
        Me.TBContrato.ResumeLayout(False)
        Me.TBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.ResumeLayout(False)
        Me.GBIdentificacao.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBTempos.ResumeLayout(False)
        Me.GBTempos.PerformLayout()
        Me.TBObjectos.ResumeLayout(False)
        Me.GBObjectos.ResumeLayout(False)
        Me.CMRegistos.ResumeLayout(False)
        Me.TBOT.ResumeLayout(False)
        Me.GBOT.ResumeLayout(False)
        Me.GBOT.PerformLayout()
        Me.TBNotas.ResumeLayout(False)
        Me.GBNotas.ResumeLayout(False)
        Me.SCNotas.Panel1.ResumeLayout(False)
        Me.SCNotas.Panel2.ResumeLayout(False)
        Me.SCNotas.Panel2.PerformLayout()
        CType(Me.SCNotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCNotas.ResumeLayout(False)
        Me.CMNotas.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
