<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoItemCusto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoItemCusto))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBImputação = New System.Windows.Forms.GroupBox()
        Me.LimparRubrica = New System.Windows.Forms.Label()
        Me.CBRubrica = New System.Windows.Forms.ComboBox()
        Me.CBListaOT = New System.Windows.Forms.CheckBox()
        Me.CBListaObjectos = New System.Windows.Forms.CheckBox()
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
        Me.GBItemCusto = New System.Windows.Forms.GroupBox()
        Me.ItemArquivado = New System.Windows.Forms.CheckBox()
        Me.ItemOutro = New System.Windows.Forms.CheckBox()
        Me.LBItemCusto = New System.Windows.Forms.Label()
        Me.ItemArtigo = New System.Windows.Forms.CheckBox()
        Me.DscItemCusto = New System.Windows.Forms.TextBox()
        Me.ItemMaoObra = New System.Windows.Forms.CheckBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.ItemAbastecimento = New System.Windows.Forms.CheckBox()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.GBDocCusto = New System.Windows.Forms.GroupBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.LBDescrição = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBImputação.SuspendLayout()
        Me.GBItemCusto.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(458, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'Limpar
        '
        Me.Limpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Limpar.Image = CType(resources.GetObject("Limpar.Image"), System.Drawing.Image)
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
        'GBImputação
        '
        Me.GBImputação.Controls.Add(Me.LimparRubrica)
        Me.GBImputação.Controls.Add(Me.CBRubrica)
        Me.GBImputação.Controls.Add(Me.CBListaOT)
        Me.GBImputação.Controls.Add(Me.CBListaObjectos)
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
        Me.GBImputação.Location = New System.Drawing.Point(12, 378)
        Me.GBImputação.Name = "GBImputação"
        Me.GBImputação.Size = New System.Drawing.Size(432, 232)
        Me.GBImputação.TabIndex = 2
        Me.GBImputação.TabStop = False
        Me.GBImputação.Text = "Imputação"
        '
        'LimparRubrica
        '
        Me.LimparRubrica.AutoSize = True
        Me.LimparRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparRubrica.Location = New System.Drawing.Point(397, 196)
        Me.LimparRubrica.Name = "LimparRubrica"
        Me.LimparRubrica.Size = New System.Drawing.Size(15, 13)
        Me.LimparRubrica.TabIndex = 14
        Me.LimparRubrica.Text = "X"
        '
        'CBRubrica
        '
        Me.CBRubrica.FormattingEnabled = True
        Me.CBRubrica.Location = New System.Drawing.Point(118, 192)
        Me.CBRubrica.MaxLength = 20
        Me.CBRubrica.Name = "CBRubrica"
        Me.CBRubrica.Size = New System.Drawing.Size(274, 21)
        Me.CBRubrica.TabIndex = 13
        '
        'CBListaOT
        '
        Me.CBListaOT.AutoSize = True
        Me.CBListaOT.Location = New System.Drawing.Point(260, 20)
        Me.CBListaOT.Name = "CBListaOT"
        Me.CBListaOT.Size = New System.Drawing.Size(66, 17)
        Me.CBListaOT.TabIndex = 1
        Me.CBListaOT.Text = "Lista OT"
        Me.CBListaOT.UseVisualStyleBackColor = True
        '
        'CBListaObjectos
        '
        Me.CBListaObjectos.AutoSize = True
        Me.CBListaObjectos.Location = New System.Drawing.Point(118, 20)
        Me.CBListaObjectos.Name = "CBListaObjectos"
        Me.CBListaObjectos.Size = New System.Drawing.Size(93, 17)
        Me.CBListaObjectos.TabIndex = 0
        Me.CBListaObjectos.Text = "Lista Objectos"
        Me.CBListaObjectos.UseVisualStyleBackColor = True
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(12, 159)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 9
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(32, 155)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 10
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 157)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(294, 20)
        Me.CodCliente.TabIndex = 11
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 124)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 6
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'OT
        '
        Me.OT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OT.Location = New System.Drawing.Point(12, 50)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(100, 23)
        Me.OT.TabIndex = 2
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(118, 52)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(294, 20)
        Me.CodOT.TabIndex = 3
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 85)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 4
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CentroCusto
        '
        Me.CentroCusto.Location = New System.Drawing.Point(32, 120)
        Me.CentroCusto.Name = "CentroCusto"
        Me.CentroCusto.Size = New System.Drawing.Size(80, 23)
        Me.CentroCusto.TabIndex = 7
        Me.CentroCusto.Text = "C. Custo"
        Me.CentroCusto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 87)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(294, 20)
        Me.CodObjecto.TabIndex = 5
        '
        'Rubrica
        '
        Me.Rubrica.Location = New System.Drawing.Point(12, 190)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 12
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodCentroCusto
        '
        Me.CodCentroCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCentroCusto.Location = New System.Drawing.Point(118, 122)
        Me.CodCentroCusto.MaxLength = 20
        Me.CodCentroCusto.Name = "CodCentroCusto"
        Me.CodCentroCusto.Size = New System.Drawing.Size(294, 20)
        Me.CodCentroCusto.TabIndex = 8
        '
        'GBItemCusto
        '
        Me.GBItemCusto.Controls.Add(Me.ItemArquivado)
        Me.GBItemCusto.Controls.Add(Me.ItemOutro)
        Me.GBItemCusto.Controls.Add(Me.LBItemCusto)
        Me.GBItemCusto.Controls.Add(Me.ItemArtigo)
        Me.GBItemCusto.Controls.Add(Me.DscItemCusto)
        Me.GBItemCusto.Controls.Add(Me.ItemMaoObra)
        Me.GBItemCusto.Controls.Add(Me.DataFim)
        Me.GBItemCusto.Controls.Add(Me.ItemAbastecimento)
        Me.GBItemCusto.Controls.Add(Me.DataInicio)
        Me.GBItemCusto.Controls.Add(Me.LBData)
        Me.GBItemCusto.Controls.Add(Me.LBDE)
        Me.GBItemCusto.Controls.Add(Me.LBA)
        Me.GBItemCusto.Location = New System.Drawing.Point(12, 228)
        Me.GBItemCusto.Name = "GBItemCusto"
        Me.GBItemCusto.Size = New System.Drawing.Size(432, 140)
        Me.GBItemCusto.TabIndex = 1
        Me.GBItemCusto.TabStop = False
        Me.GBItemCusto.Text = "Item Custo"
        '
        'ItemArquivado
        '
        Me.ItemArquivado.AutoSize = True
        Me.ItemArquivado.Location = New System.Drawing.Point(12, 106)
        Me.ItemArquivado.Name = "ItemArquivado"
        Me.ItemArquivado.Size = New System.Drawing.Size(134, 17)
        Me.ItemArquivado.TabIndex = 11
        Me.ItemArquivado.Text = "Itens Custo arquivados"
        Me.ItemArquivado.UseVisualStyleBackColor = True
        '
        'ItemOutro
        '
        Me.ItemOutro.AutoSize = True
        Me.ItemOutro.Location = New System.Drawing.Point(12, 86)
        Me.ItemOutro.Name = "ItemOutro"
        Me.ItemOutro.Size = New System.Drawing.Size(52, 17)
        Me.ItemOutro.TabIndex = 3
        Me.ItemOutro.Text = "Outro"
        Me.ItemOutro.UseVisualStyleBackColor = True
        '
        'LBItemCusto
        '
        Me.LBItemCusto.AutoSize = True
        Me.LBItemCusto.Location = New System.Drawing.Point(115, 64)
        Me.LBItemCusto.Name = "LBItemCusto"
        Me.LBItemCusto.Size = New System.Drawing.Size(111, 13)
        Me.LBItemCusto.TabIndex = 9
        Me.LBItemCusto.Text = "Descrição Item Custo:"
        '
        'ItemArtigo
        '
        Me.ItemArtigo.AutoSize = True
        Me.ItemArtigo.Location = New System.Drawing.Point(12, 66)
        Me.ItemArtigo.Name = "ItemArtigo"
        Me.ItemArtigo.Size = New System.Drawing.Size(53, 17)
        Me.ItemArtigo.TabIndex = 2
        Me.ItemArtigo.Text = "Artigo"
        Me.ItemArtigo.UseVisualStyleBackColor = True
        '
        'DscItemCusto
        '
        Me.DscItemCusto.Location = New System.Drawing.Point(118, 80)
        Me.DscItemCusto.MaxLength = 250
        Me.DscItemCusto.Name = "DscItemCusto"
        Me.DscItemCusto.Size = New System.Drawing.Size(294, 20)
        Me.DscItemCusto.TabIndex = 10
        '
        'ItemMaoObra
        '
        Me.ItemMaoObra.AutoSize = True
        Me.ItemMaoObra.Location = New System.Drawing.Point(12, 46)
        Me.ItemMaoObra.Name = "ItemMaoObra"
        Me.ItemMaoObra.Size = New System.Drawing.Size(88, 17)
        Me.ItemMaoObra.TabIndex = 1
        Me.ItemMaoObra.Text = "Mão de Obra"
        Me.ItemMaoObra.UseVisualStyleBackColor = True
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(327, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 8
        '
        'ItemAbastecimento
        '
        Me.ItemAbastecimento.AutoSize = True
        Me.ItemAbastecimento.Location = New System.Drawing.Point(12, 26)
        Me.ItemAbastecimento.Name = "ItemAbastecimento"
        Me.ItemAbastecimento.Size = New System.Drawing.Size(96, 17)
        Me.ItemAbastecimento.TabIndex = 0
        Me.ItemAbastecimento.Text = "Abastecimento"
        Me.ItemAbastecimento.UseVisualStyleBackColor = True
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(233, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 6
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(167, 29)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(60, 23)
        Me.LBData.TabIndex = 4
        Me.LBData.Text = "Data:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(230, 16)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 5
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(324, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 7
        Me.LBA.Text = "A:"
        '
        'GBDocCusto
        '
        Me.GBDocCusto.Controls.Add(Me.LBRef02)
        Me.GBDocCusto.Controls.Add(Me.LBRef01)
        Me.GBDocCusto.Controls.Add(Me.Ref02)
        Me.GBDocCusto.Controls.Add(Me.Ref01)
        Me.GBDocCusto.Controls.Add(Me.LBDescrição)
        Me.GBDocCusto.Controls.Add(Me.DscDocumento)
        Me.GBDocCusto.Controls.Add(Me.Fornecedor)
        Me.GBDocCusto.Controls.Add(Me.CodFornecedor)
        Me.GBDocCusto.Controls.Add(Me.LBRefDocumento)
        Me.GBDocCusto.Controls.Add(Me.LB1)
        Me.GBDocCusto.Controls.Add(Me.RefDocumento)
        Me.GBDocCusto.Controls.Add(Me.CodTipoDocumento)
        Me.GBDocCusto.Controls.Add(Me.TipoDocumento)
        Me.GBDocCusto.Location = New System.Drawing.Point(12, 34)
        Me.GBDocCusto.Name = "GBDocCusto"
        Me.GBDocCusto.Size = New System.Drawing.Size(432, 184)
        Me.GBDocCusto.TabIndex = 0
        Me.GBDocCusto.TabStop = False
        Me.GBDocCusto.Text = "Documento Custo"
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(269, 56)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 7
        Me.LBRef02.Text = "Ref. 02:"
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef01.Location = New System.Drawing.Point(115, 56)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(45, 13)
        Me.LBRef01.TabIndex = 5
        Me.LBRef01.Text = "Ref. 01:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(272, 72)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(140, 20)
        Me.Ref02.TabIndex = 8
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(118, 72)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(140, 20)
        Me.Ref01.TabIndex = 6
        '
        'LBDescrição
        '
        Me.LBDescrição.AutoSize = True
        Me.LBDescrição.Location = New System.Drawing.Point(115, 96)
        Me.LBDescrição.Name = "LBDescrição"
        Me.LBDescrição.Size = New System.Drawing.Size(146, 13)
        Me.LBDescrição.TabIndex = 9
        Me.LBDescrição.Text = "Descrição Documento Custo:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 112)
        Me.DscDocumento.MaxLength = 250
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(294, 20)
        Me.DscDocumento.TabIndex = 10
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(12, 145)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 11
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 147)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(294, 20)
        Me.CodFornecedor.TabIndex = 12
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRefDocumento.Location = New System.Drawing.Point(115, 16)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(88, 13)
        Me.LBRefDocumento.TabIndex = 1
        Me.LBRefDocumento.Text = "Ref. Documento:"
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(261, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(272, 32)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(140, 20)
        Me.RefDocumento.TabIndex = 4
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(118, 32)
        Me.CodTipoDocumento.MaxLength = 255
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(140, 20)
        Me.CodTipoDocumento.TabIndex = 2
        '
        'TipoDocumento
        '
        Me.TipoDocumento.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 30)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(100, 23)
        Me.TipoDocumento.TabIndex = 0
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'ConjuntoItemCusto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(458, 626)
        Me.Controls.Add(Me.GBImputação)
        Me.Controls.Add(Me.GBItemCusto)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Controls.Add(Me.GBDocCusto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoItemCusto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Itens Custo"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBImputação.ResumeLayout(False)
        Me.GBImputação.PerformLayout()
        Me.GBItemCusto.ResumeLayout(False)
        Me.GBItemCusto.PerformLayout()
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Procurar As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Limpar As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents GBDocCusto As GroupBox
    Friend WithEvents LBRefDocumento As Label
    Friend WithEvents LB1 As Label
    Friend WithEvents RefDocumento As TextBox
    Friend WithEvents CodTipoDocumento As TextBox
    Friend WithEvents TipoDocumento As Button
    Friend WithEvents Fornecedor As Button
    Friend WithEvents CodFornecedor As TextBox
    Friend WithEvents LBDescrição As Label
    Friend WithEvents DscDocumento As TextBox
    Friend WithEvents GBItemCusto As GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As Label
    Friend WithEvents LBDE As Label
    Friend WithEvents LBA As Label
    Friend WithEvents LBItemCusto As Label
    Friend WithEvents DscItemCusto As TextBox
    Friend WithEvents ItemOutro As CheckBox
    Friend WithEvents ItemArtigo As CheckBox
    Friend WithEvents ItemMaoObra As CheckBox
    Friend WithEvents ItemAbastecimento As CheckBox
    Friend WithEvents GBImputação As GroupBox
    Friend WithEvents OT As Button
    Friend WithEvents CodOT As TextBox
    Friend WithEvents Objecto As Button
    Friend WithEvents CentroCusto As Button
    Friend WithEvents CodObjecto As TextBox
    Friend WithEvents Rubrica As Button
    Friend WithEvents CodCentroCusto As TextBox
    Friend WithEvents CBCentroCusto As CheckBox
    Friend WithEvents CBCliente As CheckBox
    Friend WithEvents Cliente As Button
    Friend WithEvents CodCliente As TextBox
    Friend WithEvents LBRef02 As Label
    Friend WithEvents LBRef01 As Label
    Friend WithEvents Ref02 As TextBox
    Friend WithEvents Ref01 As TextBox
    Friend WithEvents CBListaObjectos As CheckBox
    Friend WithEvents CBListaOT As CheckBox
    Friend WithEvents CBRubrica As ComboBox
    Friend WithEvents LimparRubrica As Label
    Friend WithEvents ItemArquivado As CheckBox
End Class
