Partial Class RegDocCusto
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento que se segue é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'NÆO o modifique com o editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(RegDocCusto))
        Me.LimparEncomenda = New System.Windows.Forms.Label()
        Me.CBEncomenda = New System.Windows.Forms.ComboBox()
        Me.Repetir = New System.Windows.Forms.Button()
        Me.Encomenda = New System.Windows.Forms.Button()
        Me.GBIVA = New System.Windows.Forms.GroupBox()
        Me.LVIVA = New WindowsControl.ListViewMWW()
        Me.GBValor = New System.Windows.Forms.GroupBox()
        Me.ValorTotal = New System.Windows.Forms.TextBox()
        Me.LBValorTotal = New System.Windows.Forms.Label()
        Me.Valor = New System.Windows.Forms.TextBox()
        Me.LBValor = New System.Windows.Forms.Label()
        Me.LBValorIVA = New System.Windows.Forms.Label()
        Me.ValorIVA = New System.Windows.Forms.TextBox()
        Me.CBValorFixo = New System.Windows.Forms.CheckBox()
        Me.GBEstado = New System.Windows.Forms.GroupBox()
        Me.Imputar = New System.Windows.Forms.Label()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.EstadoDoc = New System.Windows.Forms.Label()
        Me.ValorImputar = New System.Windows.Forms.Label()
        Me.ValorImputado = New System.Windows.Forms.Label()
        Me.LBImputado = New System.Windows.Forms.Label()
        Me.LBEstadoDoc = New System.Windows.Forms.Label()
        Me.LBImputar = New System.Windows.Forms.Label()
        Me.Imputado = New System.Windows.Forms.Label()
        Me.LB3 = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.Excluir = New System.Windows.Forms.Button()
        Me.Novo = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.Button()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDscDocumento = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.LVDocCusto = New WindowsControl.ListViewMWW()
        Me.CMListagem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegAbastecimentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1MenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.RegMaoObraMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegArtigoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegOutrosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepetirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.CMRegistos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RegAbastecimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegMaoObra = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegArtigo = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegOutros = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBDocCusto = New System.Windows.Forms.TabControl()
        Me.TBItensCusto = New System.Windows.Forms.TabPage()
        Me.GBItensCusto = New System.Windows.Forms.GroupBox()
        Me.TBDocumentos = New System.Windows.Forms.TabPage()
        Me.GBDocumentos = New System.Windows.Forms.GroupBox()
        Me.LVDocumentos = New WindowsControl.ListViewMWW()
        Me.CMDocumentos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncluirDocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirDocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirDocumentoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirDocumento = New System.Windows.Forms.Button()
        Me.IncluirDocumento = New System.Windows.Forms.Button()
        Me.AbrirDocumento = New System.Windows.Forms.Button()
        Me.CBVistoPorTodos = New System.Windows.Forms.CheckBox()
        Me.GBIVA.SuspendLayout()
        Me.GBValor.SuspendLayout()
        Me.GBEstado.SuspendLayout()
        Me.CMListagem.SuspendLayout()
        Me.CMRegistos.SuspendLayout()
        Me.TBDocCusto.SuspendLayout()
        Me.TBItensCusto.SuspendLayout()
        Me.GBItensCusto.SuspendLayout()
        Me.TBDocumentos.SuspendLayout()
        Me.GBDocumentos.SuspendLayout()
        Me.CMDocumentos.SuspendLayout()
        Me.SuspendLayout()
        '
        'LimparEncomenda
        '
        Me.LimparEncomenda.AutoSize = True
        Me.LimparEncomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparEncomenda.Location = New System.Drawing.Point(714, 146)
        Me.LimparEncomenda.Name = "LimparEncomenda"
        Me.LimparEncomenda.Size = New System.Drawing.Size(15, 13)
        Me.LimparEncomenda.TabIndex = 18
        Me.LimparEncomenda.Text = "X"
        '
        'CBEncomenda
        '
        Me.CBEncomenda.FormattingEnabled = True
        Me.CBEncomenda.Location = New System.Drawing.Point(118, 142)
        Me.CBEncomenda.MaxLength = 10
        Me.CBEncomenda.Name = "CBEncomenda"
        Me.CBEncomenda.Size = New System.Drawing.Size(592, 21)
        Me.CBEncomenda.TabIndex = 17
        '
        'Repetir
        '
        Me.Repetir.Image = CType(resources.GetObject("Repetir.Image"), System.Drawing.Image)
        Me.Repetir.Location = New System.Drawing.Point(85, 252)
        Me.Repetir.Name = "Repetir"
        Me.Repetir.Size = New System.Drawing.Size(27, 23)
        Me.Repetir.TabIndex = 3
        Me.Repetir.UseVisualStyleBackColor = True
        '
        'Encomenda
        '
        Me.Encomenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Encomenda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Encomenda.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Encomenda.Location = New System.Drawing.Point(12, 140)
        Me.Encomenda.Name = "Encomenda"
        Me.Encomenda.Size = New System.Drawing.Size(100, 23)
        Me.Encomenda.TabIndex = 16
        Me.Encomenda.Text = "Encomenda"
        Me.Encomenda.UseVisualStyleBackColor = True
        '
        'GBIVA
        '
        Me.GBIVA.Controls.Add(Me.LVIVA)
        Me.GBIVA.Location = New System.Drawing.Point(12, 173)
        Me.GBIVA.Name = "GBIVA"
        Me.GBIVA.Size = New System.Drawing.Size(224, 152)
        Me.GBIVA.TabIndex = 19
        Me.GBIVA.TabStop = False
        Me.GBIVA.Text = "Incidência IVA"
        '
        'LVIVA
        '
        Me.LVIVA.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVIVA.FullRowSelect = True
        Me.LVIVA.HideSelection = False
        Me.LVIVA.Location = New System.Drawing.Point(12, 28)
        Me.LVIVA.Name = "LVIVA"
        Me.LVIVA.ShowItemToolTips = True
        Me.LVIVA.Size = New System.Drawing.Size(198, 110)
        Me.LVIVA.TabIndex = 0
        Me.LVIVA.TabStop = False
        Me.LVIVA.UseCompatibleStateImageBehavior = False
        Me.LVIVA.View = System.Windows.Forms.View.Details
        '
        'GBValor
        '
        Me.GBValor.Controls.Add(Me.ValorTotal)
        Me.GBValor.Controls.Add(Me.LBValorTotal)
        Me.GBValor.Controls.Add(Me.Valor)
        Me.GBValor.Controls.Add(Me.LBValor)
        Me.GBValor.Controls.Add(Me.LBValorIVA)
        Me.GBValor.Controls.Add(Me.ValorIVA)
        Me.GBValor.Controls.Add(Me.CBValorFixo)
        Me.GBValor.Location = New System.Drawing.Point(280, 173)
        Me.GBValor.Name = "GBValor"
        Me.GBValor.Size = New System.Drawing.Size(190, 152)
        Me.GBValor.TabIndex = 20
        Me.GBValor.TabStop = False
        Me.GBValor.Text = "Valor"
        '
        'ValorTotal
        '
        Me.ValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorTotal.Location = New System.Drawing.Point(22, 118)
        Me.ValorTotal.MaxLength = 15
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.Size = New System.Drawing.Size(140, 20)
        Me.ValorTotal.TabIndex = 6
        Me.ValorTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBValorTotal
        '
        Me.LBValorTotal.AutoSize = True
        Me.LBValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValorTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBValorTotal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBValorTotal.Location = New System.Drawing.Point(19, 102)
        Me.LBValorTotal.Name = "LBValorTotal"
        Me.LBValorTotal.Size = New System.Drawing.Size(51, 13)
        Me.LBValorTotal.TabIndex = 5
        Me.LBValorTotal.Text = "TOTAL:"
        '
        'Valor
        '
        Me.Valor.Location = New System.Drawing.Point(22, 38)
        Me.Valor.MaxLength = 15
        Me.Valor.Name = "Valor"
        Me.Valor.Size = New System.Drawing.Size(140, 20)
        Me.Valor.TabIndex = 2
        Me.Valor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBValor
        '
        Me.LBValor.AutoSize = True
        Me.LBValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValor.ForeColor = System.Drawing.Color.Brown
        Me.LBValor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBValor.Location = New System.Drawing.Point(19, 22)
        Me.LBValor.Name = "LBValor"
        Me.LBValor.Size = New System.Drawing.Size(40, 13)
        Me.LBValor.TabIndex = 1
        Me.LBValor.Text = "Valor:"
        '
        'LBValorIVA
        '
        Me.LBValorIVA.AutoSize = True
        Me.LBValorIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBValorIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBValorIVA.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBValorIVA.Location = New System.Drawing.Point(19, 62)
        Me.LBValorIVA.Name = "LBValorIVA"
        Me.LBValorIVA.Size = New System.Drawing.Size(64, 13)
        Me.LBValorIVA.TabIndex = 3
        Me.LBValorIVA.Text = "Valor IVA:"
        '
        'ValorIVA
        '
        Me.ValorIVA.Location = New System.Drawing.Point(22, 78)
        Me.ValorIVA.MaxLength = 15
        Me.ValorIVA.Name = "ValorIVA"
        Me.ValorIVA.Size = New System.Drawing.Size(140, 20)
        Me.ValorIVA.TabIndex = 4
        Me.ValorIVA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CBValorFixo
        '
        Me.CBValorFixo.AutoSize = True
        Me.CBValorFixo.Location = New System.Drawing.Point(121, 20)
        Me.CBValorFixo.Name = "CBValorFixo"
        Me.CBValorFixo.Size = New System.Drawing.Size(45, 17)
        Me.CBValorFixo.TabIndex = 0
        Me.CBValorFixo.Text = "Fixo"
        Me.CBValorFixo.UseVisualStyleBackColor = True
        '
        'GBEstado
        '
        Me.GBEstado.Controls.Add(Me.Imputar)
        Me.GBEstado.Controls.Add(Me.LB2)
        Me.GBEstado.Controls.Add(Me.EstadoDoc)
        Me.GBEstado.Controls.Add(Me.ValorImputar)
        Me.GBEstado.Controls.Add(Me.ValorImputado)
        Me.GBEstado.Controls.Add(Me.LBImputado)
        Me.GBEstado.Controls.Add(Me.LBEstadoDoc)
        Me.GBEstado.Controls.Add(Me.LBImputar)
        Me.GBEstado.Controls.Add(Me.Imputado)
        Me.GBEstado.Controls.Add(Me.LB3)
        Me.GBEstado.Location = New System.Drawing.Point(486, 173)
        Me.GBEstado.Name = "GBEstado"
        Me.GBEstado.Size = New System.Drawing.Size(250, 152)
        Me.GBEstado.TabIndex = 21
        Me.GBEstado.TabStop = False
        Me.GBEstado.Text = "Estado"
        '
        'Imputar
        '
        Me.Imputar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Imputar.ForeColor = System.Drawing.Color.DarkRed
        Me.Imputar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Imputar.Location = New System.Drawing.Point(22, 78)
        Me.Imputar.Name = "Imputar"
        Me.Imputar.Size = New System.Drawing.Size(65, 20)
        Me.Imputar.TabIndex = 3
        Me.Imputar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LB2.Location = New System.Drawing.Point(90, 81)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(15, 13)
        Me.LB2.TabIndex = 4
        Me.LB2.Text = "%"
        '
        'EstadoDoc
        '
        Me.EstadoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.EstadoDoc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.EstadoDoc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EstadoDoc.Location = New System.Drawing.Point(22, 38)
        Me.EstadoDoc.Name = "EstadoDoc"
        Me.EstadoDoc.Size = New System.Drawing.Size(200, 20)
        Me.EstadoDoc.TabIndex = 1
        Me.EstadoDoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ValorImputar
        '
        Me.ValorImputar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ValorImputar.ForeColor = System.Drawing.Color.DarkRed
        Me.ValorImputar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ValorImputar.Location = New System.Drawing.Point(107, 78)
        Me.ValorImputar.Name = "ValorImputar"
        Me.ValorImputar.Size = New System.Drawing.Size(115, 20)
        Me.ValorImputar.TabIndex = 5
        Me.ValorImputar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ValorImputado
        '
        Me.ValorImputado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ValorImputado.ForeColor = System.Drawing.Color.DarkGreen
        Me.ValorImputado.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ValorImputado.Location = New System.Drawing.Point(107, 118)
        Me.ValorImputado.Name = "ValorImputado"
        Me.ValorImputado.Size = New System.Drawing.Size(115, 20)
        Me.ValorImputado.TabIndex = 9
        Me.ValorImputado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBImputado
        '
        Me.LBImputado.AutoSize = True
        Me.LBImputado.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBImputado.Location = New System.Drawing.Point(19, 102)
        Me.LBImputado.Name = "LBImputado"
        Me.LBImputado.Size = New System.Drawing.Size(68, 13)
        Me.LBImputado.TabIndex = 6
        Me.LBImputado.Text = "Já Imputado:"
        '
        'LBEstadoDoc
        '
        Me.LBEstadoDoc.AutoSize = True
        Me.LBEstadoDoc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBEstadoDoc.Location = New System.Drawing.Point(19, 22)
        Me.LBEstadoDoc.Name = "LBEstadoDoc"
        Me.LBEstadoDoc.Size = New System.Drawing.Size(43, 13)
        Me.LBEstadoDoc.TabIndex = 0
        Me.LBEstadoDoc.Text = "Estado:"
        '
        'LBImputar
        '
        Me.LBImputar.AutoSize = True
        Me.LBImputar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBImputar.Location = New System.Drawing.Point(19, 62)
        Me.LBImputar.Name = "LBImputar"
        Me.LBImputar.Size = New System.Drawing.Size(55, 13)
        Me.LBImputar.TabIndex = 2
        Me.LBImputar.Text = "A Imputar:"
        '
        'Imputado
        '
        Me.Imputado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Imputado.ForeColor = System.Drawing.Color.DarkGreen
        Me.Imputado.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Imputado.Location = New System.Drawing.Point(22, 118)
        Me.Imputado.Name = "Imputado"
        Me.Imputado.Size = New System.Drawing.Size(65, 20)
        Me.Imputado.TabIndex = 7
        Me.Imputado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LB3
        '
        Me.LB3.AutoSize = True
        Me.LB3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LB3.Location = New System.Drawing.Point(90, 121)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(15, 13)
        Me.LB3.TabIndex = 8
        Me.LB3.Text = "%"
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(149, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Excluir
        '
        Me.Excluir.Image = CType(resources.GetObject("Excluir.Image"), System.Drawing.Image)
        Me.Excluir.Location = New System.Drawing.Point(122, 252)
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Size = New System.Drawing.Size(27, 23)
        Me.Excluir.TabIndex = 4
        Me.Excluir.UseVisualStyleBackColor = True
        '
        'Novo
        '
        Me.Novo.Image = CType(resources.GetObject("Novo.Image"), System.Drawing.Image)
        Me.Novo.Location = New System.Drawing.Point(12, 252)
        Me.Novo.Name = "Novo"
        Me.Novo.Size = New System.Drawing.Size(27, 23)
        Me.Novo.TabIndex = 1
        Me.Novo.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.Image = CType(resources.GetObject("Abrir.Image"), System.Drawing.Image)
        Me.Abrir.Location = New System.Drawing.Point(48, 252)
        Me.Abrir.Name = "Abrir"
        Me.Abrir.Size = New System.Drawing.Size(27, 23)
        Me.Abrir.TabIndex = 2
        Me.Abrir.UseVisualStyleBackColor = True
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(318, 32)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 6
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(315, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 5
        Me.LBData.Text = "Data:"
        '
        'LBDscDocumento
        '
        Me.LBDscDocumento.AutoSize = True
        Me.LBDscDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBDscDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBDscDocumento.Location = New System.Drawing.Point(115, 56)
        Me.LBDscDocumento.Name = "LBDscDocumento"
        Me.LBDscDocumento.Size = New System.Drawing.Size(68, 13)
        Me.LBDscDocumento.TabIndex = 11
        Me.LBDscDocumento.Text = "Descrição:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 72)
        Me.DscDocumento.MaxLength = 100
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(452, 20)
        Me.DscDocumento.TabIndex = 12
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(586, 16)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 9
        Me.LBRef02.Text = "Ref. 02:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(589, 32)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(140, 20)
        Me.Ref02.TabIndex = 10
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef01.Location = New System.Drawing.Point(427, 16)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(45, 13)
        Me.LBRef01.TabIndex = 7
        Me.LBRef01.Text = "Ref. 01:"
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(430, 32)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(140, 20)
        Me.Ref01.TabIndex = 8
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 107)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(612, 20)
        Me.CodFornecedor.TabIndex = 15
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Fornecedor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Fornecedor.Location = New System.Drawing.Point(12, 105)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 14
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBRefDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRefDocumento.Location = New System.Drawing.Point(115, 16)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(103, 13)
        Me.LBRefDocumento.TabIndex = 1
        Me.LBRefDocumento.Text = "Ref. Documento:"
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(162, 32)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(140, 20)
        Me.RefDocumento.TabIndex = 4
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(118, 32)
        Me.CodTipoDocumento.MaxLength = 3
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(30, 20)
        Me.CodTipoDocumento.TabIndex = 2
        '
        'TipoDocumento
        '
        Me.TipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoDocumento.ForeColor = System.Drawing.Color.Brown
        Me.TipoDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 30)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(100, 23)
        Me.TipoDocumento.TabIndex = 0
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'LVDocCusto
        '
        Me.LVDocCusto.ContextMenuStrip = Me.CMListagem
        Me.LVDocCusto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVDocCusto.FullRowSelect = True
        Me.LVDocCusto.HideSelection = False
        Me.LVDocCusto.Location = New System.Drawing.Point(12, 32)
        Me.LVDocCusto.MultiSelect = False
        Me.LVDocCusto.Name = "LVDocCusto"
        Me.LVDocCusto.ShowItemToolTips = True
        Me.LVDocCusto.Size = New System.Drawing.Size(670, 210)
        Me.LVDocCusto.SmallImageList = Me.ImageList
        Me.LVDocCusto.TabIndex = 0
        Me.LVDocCusto.UseCompatibleStateImageBehavior = False
        Me.LVDocCusto.View = System.Windows.Forms.View.Details
        '
        'CMListagem
        '
        Me.CMListagem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirMenuItem, Me.AbrirMenuItem, Me.RepetirMenuItem, Me.ExcluirMenuItem})
        Me.CMListagem.Name = "ContextMenuStrip1"
        Me.CMListagem.Size = New System.Drawing.Size(134, 92)
        '
        'IncluirMenuItem
        '
        Me.IncluirMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegAbastecimentoMenuItem, Me.Sep1MenuItem, Me.RegMaoObraMenuItem, Me.RegArtigoMenuItem, Me.RegOutrosMenuItem})
        Me.IncluirMenuItem.Image = CType(resources.GetObject("IncluirMenuItem.Image"), System.Drawing.Image)
        Me.IncluirMenuItem.Name = "IncluirMenuItem"
        Me.IncluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirMenuItem.Text = "Novo"
        '
        'RegAbastecimentoMenuItem
        '
        Me.RegAbastecimentoMenuItem.Image = CType(resources.GetObject("RegAbastecimentoMenuItem.Image"), System.Drawing.Image)
        Me.RegAbastecimentoMenuItem.Name = "RegAbastecimentoMenuItem"
        Me.RegAbastecimentoMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.RegAbastecimentoMenuItem.Text = "Registo Abastecimentos"
        '
        'Sep1MenuItem
        '
        Me.Sep1MenuItem.Name = "Sep1MenuItem"
        Me.Sep1MenuItem.Size = New System.Drawing.Size(198, 6)
        '
        'RegMaoObraMenuItem
        '
        Me.RegMaoObraMenuItem.Image = CType(resources.GetObject("RegMaoObraMenuItem.Image"), System.Drawing.Image)
        Me.RegMaoObraMenuItem.Name = "RegMaoObraMenuItem"
        Me.RegMaoObraMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.RegMaoObraMenuItem.Text = "Registo Mão de Obra"
        '
        'RegArtigoMenuItem
        '
        Me.RegArtigoMenuItem.Image = CType(resources.GetObject("RegArtigoMenuItem.Image"), System.Drawing.Image)
        Me.RegArtigoMenuItem.Name = "RegArtigoMenuItem"
        Me.RegArtigoMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.RegArtigoMenuItem.Text = "Registo Artigos"
        '
        'RegOutrosMenuItem
        '
        Me.RegOutrosMenuItem.Image = CType(resources.GetObject("RegOutrosMenuItem.Image"), System.Drawing.Image)
        Me.RegOutrosMenuItem.Name = "RegOutrosMenuItem"
        Me.RegOutrosMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.RegOutrosMenuItem.Text = "Registo Outros"
        '
        'AbrirMenuItem
        '
        Me.AbrirMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AbrirMenuItem.Image = CType(resources.GetObject("AbrirMenuItem.Image"), System.Drawing.Image)
        Me.AbrirMenuItem.Name = "AbrirMenuItem"
        Me.AbrirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirMenuItem.Text = "Abrir"
        '
        'RepetirMenuItem
        '
        Me.RepetirMenuItem.Image = CType(resources.GetObject("RepetirMenuItem.Image"), System.Drawing.Image)
        Me.RepetirMenuItem.Name = "RepetirMenuItem"
        Me.RepetirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.RepetirMenuItem.Text = "Repetir"
        '
        'ExcluirMenuItem
        '
        Me.ExcluirMenuItem.Image = CType(resources.GetObject("ExcluirMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirMenuItem.Name = "ExcluirMenuItem"
        Me.ExcluirMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirMenuItem.Text = "Excluir"
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Aplicar.Location = New System.Drawing.Point(662, 668)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 30
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(500, 668)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 28
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(581, 668)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 29
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Registo.Location = New System.Drawing.Point(74, 668)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 25
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveLast.Location = New System.Drawing.Point(201, 668)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 27
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MovePrevious.Location = New System.Drawing.Point(43, 668)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 24
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveNext.Location = New System.Drawing.Point(170, 668)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 26
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveFirst.Location = New System.Drawing.Point(16, 668)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 23
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'CMRegistos
        '
        Me.CMRegistos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegAbastecimento, Me.Sep1, Me.RegMaoObra, Me.RegArtigo, Me.RegOutros})
        Me.CMRegistos.Name = "ContextMenuStrip2"
        Me.CMRegistos.Size = New System.Drawing.Size(202, 98)
        '
        'RegAbastecimento
        '
        Me.RegAbastecimento.Image = CType(resources.GetObject("RegAbastecimento.Image"), System.Drawing.Image)
        Me.RegAbastecimento.Name = "RegAbastecimento"
        Me.RegAbastecimento.Size = New System.Drawing.Size(201, 22)
        Me.RegAbastecimento.Text = "Registo Abastecimentos"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(198, 6)
        '
        'RegMaoObra
        '
        Me.RegMaoObra.Image = CType(resources.GetObject("RegMaoObra.Image"), System.Drawing.Image)
        Me.RegMaoObra.Name = "RegMaoObra"
        Me.RegMaoObra.Size = New System.Drawing.Size(201, 22)
        Me.RegMaoObra.Text = "Registo Mão de Obra"
        '
        'RegArtigo
        '
        Me.RegArtigo.Image = CType(resources.GetObject("RegArtigo.Image"), System.Drawing.Image)
        Me.RegArtigo.Name = "RegArtigo"
        Me.RegArtigo.Size = New System.Drawing.Size(201, 22)
        Me.RegArtigo.Text = "Registo Artigos"
        '
        'RegOutros
        '
        Me.RegOutros.Image = CType(resources.GetObject("RegOutros.Image"), System.Drawing.Image)
        Me.RegOutros.Name = "RegOutros"
        Me.RegOutros.Size = New System.Drawing.Size(201, 22)
        Me.RegOutros.Text = "Registo Outros"
        '
        'TBDocCusto
        '
        Me.TBDocCusto.Controls.Add(Me.TBItensCusto)
        Me.TBDocCusto.Controls.Add(Me.TBDocumentos)
        Me.TBDocCusto.Location = New System.Drawing.Point(12, 332)
        Me.TBDocCusto.Name = "TBDocCusto"
        Me.TBDocCusto.SelectedIndex = 0
        Me.TBDocCusto.Size = New System.Drawing.Size(727, 332)
        Me.TBDocCusto.TabIndex = 22
        '
        'TBItensCusto
        '
        Me.TBItensCusto.Controls.Add(Me.GBItensCusto)
        Me.TBItensCusto.Location = New System.Drawing.Point(4, 22)
        Me.TBItensCusto.Name = "TBItensCusto"
        Me.TBItensCusto.Padding = New System.Windows.Forms.Padding(3)
        Me.TBItensCusto.Size = New System.Drawing.Size(719, 306)
        Me.TBItensCusto.TabIndex = 0
        Me.TBItensCusto.Text = "Itens Custo"
        Me.TBItensCusto.UseVisualStyleBackColor = True
        '
        'GBItensCusto
        '
        Me.GBItensCusto.Controls.Add(Me.Repetir)
        Me.GBItensCusto.Controls.Add(Me.LVDocCusto)
        Me.GBItensCusto.Controls.Add(Me.Excluir)
        Me.GBItensCusto.Controls.Add(Me.Novo)
        Me.GBItensCusto.Controls.Add(Me.Abrir)
        Me.GBItensCusto.Location = New System.Drawing.Point(10, 10)
        Me.GBItensCusto.Name = "GBItensCusto"
        Me.GBItensCusto.Size = New System.Drawing.Size(695, 288)
        Me.GBItensCusto.TabIndex = 0
        Me.GBItensCusto.TabStop = False
        '
        'TBDocumentos
        '
        Me.TBDocumentos.Controls.Add(Me.GBDocumentos)
        Me.TBDocumentos.Location = New System.Drawing.Point(4, 22)
        Me.TBDocumentos.Name = "TBDocumentos"
        Me.TBDocumentos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBDocumentos.Size = New System.Drawing.Size(719, 306)
        Me.TBDocumentos.TabIndex = 1
        Me.TBDocumentos.Text = "Documentos"
        Me.TBDocumentos.UseVisualStyleBackColor = True
        '
        'GBDocumentos
        '
        Me.GBDocumentos.Controls.Add(Me.LVDocumentos)
        Me.GBDocumentos.Controls.Add(Me.ExcluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.IncluirDocumento)
        Me.GBDocumentos.Controls.Add(Me.AbrirDocumento)
        Me.GBDocumentos.Location = New System.Drawing.Point(10, 10)
        Me.GBDocumentos.Name = "GBDocumentos"
        Me.GBDocumentos.Size = New System.Drawing.Size(695, 288)
        Me.GBDocumentos.TabIndex = 0
        Me.GBDocumentos.TabStop = False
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
        Me.LVDocumentos.Size = New System.Drawing.Size(670, 210)
        Me.LVDocumentos.TabIndex = 0
        Me.LVDocumentos.UseCompatibleStateImageBehavior = False
        Me.LVDocumentos.View = System.Windows.Forms.View.Details
        '
        'CMDocumentos
        '
        Me.CMDocumentos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncluirDocumentoMenuItem, Me.AbrirDocumentoMenuItem, Me.ExcluirDocumentoMenuItem})
        Me.CMDocumentos.Name = "CMDocumentos"
        Me.CMDocumentos.Size = New System.Drawing.Size(134, 70)
        '
        'IncluirDocumentoMenuItem
        '
        Me.IncluirDocumentoMenuItem.Image = CType(resources.GetObject("IncluirDocumentoMenuItem.Image"), System.Drawing.Image)
        Me.IncluirDocumentoMenuItem.Name = "IncluirDocumentoMenuItem"
        Me.IncluirDocumentoMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.IncluirDocumentoMenuItem.Text = "Incluir"
        '
        'AbrirDocumentoMenuItem
        '
        Me.AbrirDocumentoMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AbrirDocumentoMenuItem.Image = CType(resources.GetObject("AbrirDocumentoMenuItem.Image"), System.Drawing.Image)
        Me.AbrirDocumentoMenuItem.Name = "AbrirDocumentoMenuItem"
        Me.AbrirDocumentoMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.AbrirDocumentoMenuItem.Text = "Abrir"
        '
        'ExcluirDocumentoMenuItem
        '
        Me.ExcluirDocumentoMenuItem.Image = CType(resources.GetObject("ExcluirDocumentoMenuItem.Image"), System.Drawing.Image)
        Me.ExcluirDocumentoMenuItem.Name = "ExcluirDocumentoMenuItem"
        Me.ExcluirDocumentoMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirDocumentoMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExcluirDocumentoMenuItem.Text = "Excluir"
        '
        'ExcluirDocumento
        '
        Me.ExcluirDocumento.Image = CType(resources.GetObject("ExcluirDocumento.Image"), System.Drawing.Image)
        Me.ExcluirDocumento.Location = New System.Drawing.Point(85, 252)
        Me.ExcluirDocumento.Name = "ExcluirDocumento"
        Me.ExcluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.ExcluirDocumento.TabIndex = 3
        Me.ExcluirDocumento.UseVisualStyleBackColor = True
        '
        'IncluirDocumento
        '
        Me.IncluirDocumento.Image = CType(resources.GetObject("IncluirDocumento.Image"), System.Drawing.Image)
        Me.IncluirDocumento.Location = New System.Drawing.Point(12, 252)
        Me.IncluirDocumento.Name = "IncluirDocumento"
        Me.IncluirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.IncluirDocumento.TabIndex = 1
        Me.IncluirDocumento.UseVisualStyleBackColor = True
        '
        'AbrirDocumento
        '
        Me.AbrirDocumento.Image = CType(resources.GetObject("AbrirDocumento.Image"), System.Drawing.Image)
        Me.AbrirDocumento.Location = New System.Drawing.Point(48, 252)
        Me.AbrirDocumento.Name = "AbrirDocumento"
        Me.AbrirDocumento.Size = New System.Drawing.Size(27, 23)
        Me.AbrirDocumento.TabIndex = 2
        Me.AbrirDocumento.UseVisualStyleBackColor = True
        '
        'CBVistoPorTodos
        '
        Me.CBVistoPorTodos.AutoSize = True
        Me.CBVistoPorTodos.Location = New System.Drawing.Point(586, 74)
        Me.CBVistoPorTodos.Name = "CBVistoPorTodos"
        Me.CBVistoPorTodos.Size = New System.Drawing.Size(140, 17)
        Me.CBVistoPorTodos.TabIndex = 13
        Me.CBVistoPorTodos.Text = "Pode ser visto por todos"
        Me.CBVistoPorTodos.UseVisualStyleBackColor = True
        '
        'RegDocCusto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(748, 699)
        Me.Controls.Add(Me.CBVistoPorTodos)
        Me.Controls.Add(Me.LimparEncomenda)
        Me.Controls.Add(Me.GBEstado)
        Me.Controls.Add(Me.GBValor)
        Me.Controls.Add(Me.GBIVA)
        Me.Controls.Add(Me.CBEncomenda)
        Me.Controls.Add(Me.TBDocCusto)
        Me.Controls.Add(Me.Encomenda)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.Data)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.LBData)
        Me.Controls.Add(Me.TipoDocumento)
        Me.Controls.Add(Me.LBDscDocumento)
        Me.Controls.Add(Me.CodTipoDocumento)
        Me.Controls.Add(Me.DscDocumento)
        Me.Controls.Add(Me.RefDocumento)
        Me.Controls.Add(Me.LBRef02)
        Me.Controls.Add(Me.LBRefDocumento)
        Me.Controls.Add(Me.Ref02)
        Me.Controls.Add(Me.Fornecedor)
        Me.Controls.Add(Me.LBRef01)
        Me.Controls.Add(Me.CodFornecedor)
        Me.Controls.Add(Me.Ref01)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegDocCusto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Documento Custo"
        Me.GBIVA.ResumeLayout(False)
        Me.GBValor.ResumeLayout(False)
        Me.GBValor.PerformLayout()
        Me.GBEstado.ResumeLayout(False)
        Me.GBEstado.PerformLayout()
        Me.CMListagem.ResumeLayout(False)
        Me.CMRegistos.ResumeLayout(False)
        Me.TBDocCusto.ResumeLayout(False)
        Me.TBItensCusto.ResumeLayout(False)
        Me.GBItensCusto.ResumeLayout(False)
        Me.TBDocumentos.ResumeLayout(False)
        Me.GBDocumentos.ResumeLayout(False)
        Me.CMDocumentos.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
