Partial Class RegOTFactura
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Entidade = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.Label()
        Me.Objecto = New System.Windows.Forms.Label()
        Me.OT = New System.Windows.Forms.Label()
        Me.TBFactura = New System.Windows.Forms.TabControl()
        Me.TBMaoObra = New System.Windows.Forms.TabPage()
        Me.GBMaoObra = New System.Windows.Forms.GroupBox()
        Me.TXIVAMaoObra = New System.Windows.Forms.ComboBox()
        Me.LBTXIVAMaoObra = New System.Windows.Forms.Label()
        Me.LBDescMaoObra = New System.Windows.Forms.Label()
        Me.DescMaoObra = New System.Windows.Forms.TextBox()
        Me.LBMargemMaoObra = New System.Windows.Forms.Label()
        Me.LBMargemMaoObraReg = New System.Windows.Forms.Label()
        Me.AplicarMaoObra = New System.Windows.Forms.Button()
        Me.AplicarMaoObraReg = New System.Windows.Forms.Button()
        Me.MargemMaoObra = New System.Windows.Forms.TextBox()
        Me.PrecoMaoObra = New System.Windows.Forms.TextBox()
        Me.CustoMaoObra = New System.Windows.Forms.Label()
        Me.LBPercMaoObra = New System.Windows.Forms.Label()
        Me.LVMaoObra = New WindowsControl.ListViewMWW()
        Me.MargemMaoObraReg = New System.Windows.Forms.TextBox()
        Me.PrecoMaoObraReg = New System.Windows.Forms.TextBox()
        Me.CustoMaoObraReg = New System.Windows.Forms.Label()
        Me.LBPrecoMaoObra = New System.Windows.Forms.Label()
        Me.LBCustoMaoObra = New System.Windows.Forms.Label()
        Me.TBArtigos = New System.Windows.Forms.TabPage()
        Me.GBArtigos = New System.Windows.Forms.GroupBox()
        Me.TXIVAArtigos = New System.Windows.Forms.ComboBox()
        Me.LBTXIVAArtigos = New System.Windows.Forms.Label()
        Me.LBDescArtigos = New System.Windows.Forms.Label()
        Me.DescArtigos = New System.Windows.Forms.TextBox()
        Me.LBMargemArtigos = New System.Windows.Forms.Label()
        Me.LBMargemArtigosReg = New System.Windows.Forms.Label()
        Me.AplicarArtigos = New System.Windows.Forms.Button()
        Me.AplicarArtigosReg = New System.Windows.Forms.Button()
        Me.MargemArtigos = New System.Windows.Forms.TextBox()
        Me.PrecoArtigos = New System.Windows.Forms.TextBox()
        Me.CustoArtigos = New System.Windows.Forms.Label()
        Me.LBPercArtigos = New System.Windows.Forms.Label()
        Me.LVArtigos = New WindowsControl.ListViewMWW()
        Me.MargemArtigosReg = New System.Windows.Forms.TextBox()
        Me.PrecoArtigosReg = New System.Windows.Forms.TextBox()
        Me.CustoArtigosReg = New System.Windows.Forms.Label()
        Me.LBPrecoArtigos = New System.Windows.Forms.Label()
        Me.LBCustoArtigos = New System.Windows.Forms.Label()
        Me.TBOutros = New System.Windows.Forms.TabPage()
        Me.GBOutros = New System.Windows.Forms.GroupBox()
        Me.TXIVAOutros = New System.Windows.Forms.ComboBox()
        Me.LBTXIVAOutros = New System.Windows.Forms.Label()
        Me.LBDescOutros = New System.Windows.Forms.Label()
        Me.DescOutros = New System.Windows.Forms.TextBox()
        Me.LBMargemOutros = New System.Windows.Forms.Label()
        Me.LBMargemOutrosReg = New System.Windows.Forms.Label()
        Me.AplicarOutros = New System.Windows.Forms.Button()
        Me.AplicarOutrosReg = New System.Windows.Forms.Button()
        Me.MargemOutros = New System.Windows.Forms.TextBox()
        Me.PrecoOutros = New System.Windows.Forms.TextBox()
        Me.CustoOutros = New System.Windows.Forms.Label()
        Me.LBPercOutros = New System.Windows.Forms.Label()
        Me.LVOutros = New WindowsControl.ListViewMWW()
        Me.MargemOutrosReg = New System.Windows.Forms.TextBox()
        Me.PrecoOutrosReg = New System.Windows.Forms.TextBox()
        Me.CustoOutrosReg = New System.Windows.Forms.Label()
        Me.LBPrecoOutros = New System.Windows.Forms.Label()
        Me.LBCustoOutros = New System.Windows.Forms.Label()
        Me.TBObs = New System.Windows.Forms.TabPage()
        Me.GBObservacoes = New System.Windows.Forms.GroupBox()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LBMargemTotal = New System.Windows.Forms.Label()
        Me.LBPercTotal = New System.Windows.Forms.Label()
        Me.MargemTotal = New System.Windows.Forms.TextBox()
        Me.LBPrecoTotal = New System.Windows.Forms.Label()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.PrecoTotal = New System.Windows.Forms.TextBox()
        Me.CustoTotal = New System.Windows.Forms.Label()
        Me.AplicarTotal = New System.Windows.Forms.Button()
        Me.Gravar = New System.Windows.Forms.Button()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.TBFactura.SuspendLayout()
        Me.TBMaoObra.SuspendLayout()
        Me.GBMaoObra.SuspendLayout()
        Me.TBArtigos.SuspendLayout()
        Me.GBArtigos.SuspendLayout()
        Me.TBOutros.SuspendLayout()
        Me.GBOutros.SuspendLayout()
        Me.TBObs.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Entidade)
        Me.Panel1.Controls.Add(Me.Estado)
        Me.Panel1.Controls.Add(Me.Objecto)
        Me.Panel1.Controls.Add(Me.OT)
        Me.Panel1.Location = New System.Drawing.Point(12, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(740, 92)
        Me.Panel1.TabIndex = 0
        '
        'Entidade
        '
        Me.Entidade.AutoEllipsis = True
        Me.Entidade.BackColor = System.Drawing.Color.White
        Me.Entidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entidade.Location = New System.Drawing.Point(382, 56)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.Size = New System.Drawing.Size(340, 20)
        Me.Entidade.TabIndex = 3
        Me.Entidade.Text = "Entidade"
        Me.Entidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Estado
        '
        Me.Estado.AutoEllipsis = True
        Me.Estado.BackColor = System.Drawing.Color.White
        Me.Estado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Estado.ForeColor = System.Drawing.Color.DarkBlue
        Me.Estado.Location = New System.Drawing.Point(562, 16)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(160, 22)
        Me.Estado.TabIndex = 1
        Me.Estado.Text = "Estado"
        Me.Estado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Objecto
        '
        Me.Objecto.AutoEllipsis = True
        Me.Objecto.BackColor = System.Drawing.Color.White
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.Location = New System.Drawing.Point(16, 56)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(340, 20)
        Me.Objecto.TabIndex = 2
        Me.Objecto.Text = "Objecto"
        Me.Objecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OT
        '
        Me.OT.AutoEllipsis = True
        Me.OT.BackColor = System.Drawing.Color.White
        Me.OT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OT.ForeColor = System.Drawing.Color.DarkBlue
        Me.OT.Location = New System.Drawing.Point(16, 16)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(500, 22)
        Me.OT.TabIndex = 0
        Me.OT.Text = "OT"
        Me.OT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBFactura
        '
        Me.TBFactura.Controls.Add(Me.TBMaoObra)
        Me.TBFactura.Controls.Add(Me.TBArtigos)
        Me.TBFactura.Controls.Add(Me.TBOutros)
        Me.TBFactura.Controls.Add(Me.TBObs)
        Me.TBFactura.Location = New System.Drawing.Point(12, 130)
        Me.TBFactura.Name = "TBFactura"
        Me.TBFactura.SelectedIndex = 0
        Me.TBFactura.Size = New System.Drawing.Size(740, 320)
        Me.TBFactura.TabIndex = 1
        '
        'TBMaoObra
        '
        Me.TBMaoObra.Controls.Add(Me.GBMaoObra)
        Me.TBMaoObra.Location = New System.Drawing.Point(4, 22)
        Me.TBMaoObra.Name = "TBMaoObra"
        Me.TBMaoObra.Padding = New System.Windows.Forms.Padding(3)
        Me.TBMaoObra.Size = New System.Drawing.Size(732, 294)
        Me.TBMaoObra.TabIndex = 0
        Me.TBMaoObra.Text = "Mão de Obra"
        Me.TBMaoObra.UseVisualStyleBackColor = True
        '
        'GBMaoObra
        '
        Me.GBMaoObra.Controls.Add(Me.TXIVAMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBTXIVAMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBDescMaoObra)
        Me.GBMaoObra.Controls.Add(Me.DescMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBMargemMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBMargemMaoObraReg)
        Me.GBMaoObra.Controls.Add(Me.AplicarMaoObra)
        Me.GBMaoObra.Controls.Add(Me.AplicarMaoObraReg)
        Me.GBMaoObra.Controls.Add(Me.MargemMaoObra)
        Me.GBMaoObra.Controls.Add(Me.PrecoMaoObra)
        Me.GBMaoObra.Controls.Add(Me.CustoMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBPercMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LVMaoObra)
        Me.GBMaoObra.Controls.Add(Me.MargemMaoObraReg)
        Me.GBMaoObra.Controls.Add(Me.PrecoMaoObraReg)
        Me.GBMaoObra.Controls.Add(Me.CustoMaoObraReg)
        Me.GBMaoObra.Controls.Add(Me.LBPrecoMaoObra)
        Me.GBMaoObra.Controls.Add(Me.LBCustoMaoObra)
        Me.GBMaoObra.Location = New System.Drawing.Point(10, 10)
        Me.GBMaoObra.Name = "GBMaoObra"
        Me.GBMaoObra.Size = New System.Drawing.Size(708, 270)
        Me.GBMaoObra.TabIndex = 0
        Me.GBMaoObra.TabStop = False
        '
        'TXIVAMaoObra
        '
        Me.TXIVAMaoObra.FormattingEnabled = True
        Me.TXIVAMaoObra.Location = New System.Drawing.Point(622, 236)
        Me.TXIVAMaoObra.Name = "TXIVAMaoObra"
        Me.TXIVAMaoObra.Size = New System.Drawing.Size(70, 21)
        Me.TXIVAMaoObra.TabIndex = 17
        '
        'LBTXIVAMaoObra
        '
        Me.LBTXIVAMaoObra.AutoSize = True
        Me.LBTXIVAMaoObra.Location = New System.Drawing.Point(619, 220)
        Me.LBTXIVAMaoObra.Name = "LBTXIVAMaoObra"
        Me.LBTXIVAMaoObra.Size = New System.Drawing.Size(38, 13)
        Me.LBTXIVAMaoObra.TabIndex = 16
        Me.LBTXIVAMaoObra.Text = "IVA %:"
        '
        'LBDescMaoObra
        '
        Me.LBDescMaoObra.AutoSize = True
        Me.LBDescMaoObra.Location = New System.Drawing.Point(619, 180)
        Me.LBDescMaoObra.Name = "LBDescMaoObra"
        Me.LBDescMaoObra.Size = New System.Drawing.Size(49, 13)
        Me.LBDescMaoObra.TabIndex = 14
        Me.LBDescMaoObra.Text = "Desc. %:"
        '
        'DescMaoObra
        '
        Me.DescMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescMaoObra.Location = New System.Drawing.Point(622, 197)
        Me.DescMaoObra.MaxLength = 6
        Me.DescMaoObra.Name = "DescMaoObra"
        Me.DescMaoObra.Size = New System.Drawing.Size(70, 20)
        Me.DescMaoObra.TabIndex = 15
        Me.DescMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMargemMaoObra
        '
        Me.LBMargemMaoObra.BackColor = System.Drawing.Color.White
        Me.LBMargemMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemMaoObra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMargemMaoObra.Location = New System.Drawing.Point(12, 236)
        Me.LBMargemMaoObra.Name = "LBMargemMaoObra"
        Me.LBMargemMaoObra.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemMaoObra.TabIndex = 9
        Me.LBMargemMaoObra.Text = "Margem Mão de Obra:"
        Me.LBMargemMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBMargemMaoObraReg
        '
        Me.LBMargemMaoObraReg.BackColor = System.Drawing.Color.White
        Me.LBMargemMaoObraReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemMaoObraReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMargemMaoObraReg.Location = New System.Drawing.Point(12, 196)
        Me.LBMargemMaoObraReg.Name = "LBMargemMaoObraReg"
        Me.LBMargemMaoObraReg.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemMaoObraReg.TabIndex = 4
        Me.LBMargemMaoObraReg.Text = "Margem Registo:"
        Me.LBMargemMaoObraReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AplicarMaoObra
        '
        Me.AplicarMaoObra.Location = New System.Drawing.Point(526, 235)
        Me.AplicarMaoObra.Name = "AplicarMaoObra"
        Me.AplicarMaoObra.Size = New System.Drawing.Size(75, 23)
        Me.AplicarMaoObra.TabIndex = 13
        Me.AplicarMaoObra.Text = "Aplicar"
        Me.AplicarMaoObra.UseVisualStyleBackColor = True
        '
        'AplicarMaoObraReg
        '
        Me.AplicarMaoObraReg.Location = New System.Drawing.Point(526, 195)
        Me.AplicarMaoObraReg.Name = "AplicarMaoObraReg"
        Me.AplicarMaoObraReg.Size = New System.Drawing.Size(75, 23)
        Me.AplicarMaoObraReg.TabIndex = 8
        Me.AplicarMaoObraReg.Text = "Aplicar"
        Me.AplicarMaoObraReg.UseVisualStyleBackColor = True
        '
        'MargemMaoObra
        '
        Me.MargemMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemMaoObra.Location = New System.Drawing.Point(340, 236)
        Me.MargemMaoObra.MaxLength = 6
        Me.MargemMaoObra.Name = "MargemMaoObra"
        Me.MargemMaoObra.Size = New System.Drawing.Size(50, 20)
        Me.MargemMaoObra.TabIndex = 11
        Me.MargemMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoMaoObra
        '
        Me.PrecoMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoMaoObra.Location = New System.Drawing.Point(404, 236)
        Me.PrecoMaoObra.MaxLength = 15
        Me.PrecoMaoObra.Name = "PrecoMaoObra"
        Me.PrecoMaoObra.Size = New System.Drawing.Size(110, 20)
        Me.PrecoMaoObra.TabIndex = 12
        Me.PrecoMaoObra.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoMaoObra
        '
        Me.CustoMaoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoMaoObra.Location = New System.Drawing.Point(214, 236)
        Me.CustoMaoObra.Name = "CustoMaoObra"
        Me.CustoMaoObra.Size = New System.Drawing.Size(110, 20)
        Me.CustoMaoObra.TabIndex = 10
        Me.CustoMaoObra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPercMaoObra
        '
        Me.LBPercMaoObra.AutoSize = True
        Me.LBPercMaoObra.Location = New System.Drawing.Point(340, 180)
        Me.LBPercMaoObra.Name = "LBPercMaoObra"
        Me.LBPercMaoObra.Size = New System.Drawing.Size(15, 13)
        Me.LBPercMaoObra.TabIndex = 2
        Me.LBPercMaoObra.Text = "%"
        '
        'LVMaoObra
        '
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
        'MargemMaoObraReg
        '
        Me.MargemMaoObraReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemMaoObraReg.Location = New System.Drawing.Point(340, 196)
        Me.MargemMaoObraReg.MaxLength = 6
        Me.MargemMaoObraReg.Name = "MargemMaoObraReg"
        Me.MargemMaoObraReg.Size = New System.Drawing.Size(50, 20)
        Me.MargemMaoObraReg.TabIndex = 6
        Me.MargemMaoObraReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoMaoObraReg
        '
        Me.PrecoMaoObraReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoMaoObraReg.Location = New System.Drawing.Point(404, 196)
        Me.PrecoMaoObraReg.MaxLength = 15
        Me.PrecoMaoObraReg.Name = "PrecoMaoObraReg"
        Me.PrecoMaoObraReg.Size = New System.Drawing.Size(110, 20)
        Me.PrecoMaoObraReg.TabIndex = 7
        Me.PrecoMaoObraReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoMaoObraReg
        '
        Me.CustoMaoObraReg.Location = New System.Drawing.Point(214, 196)
        Me.CustoMaoObraReg.Name = "CustoMaoObraReg"
        Me.CustoMaoObraReg.Size = New System.Drawing.Size(110, 20)
        Me.CustoMaoObraReg.TabIndex = 5
        Me.CustoMaoObraReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPrecoMaoObra
        '
        Me.LBPrecoMaoObra.AutoSize = True
        Me.LBPrecoMaoObra.Location = New System.Drawing.Point(401, 180)
        Me.LBPrecoMaoObra.Name = "LBPrecoMaoObra"
        Me.LBPrecoMaoObra.Size = New System.Drawing.Size(57, 13)
        Me.LBPrecoMaoObra.TabIndex = 3
        Me.LBPrecoMaoObra.Text = "Preço HH:"
        '
        'LBCustoMaoObra
        '
        Me.LBCustoMaoObra.AutoSize = True
        Me.LBCustoMaoObra.Location = New System.Drawing.Point(211, 180)
        Me.LBCustoMaoObra.Name = "LBCustoMaoObra"
        Me.LBCustoMaoObra.Size = New System.Drawing.Size(56, 13)
        Me.LBCustoMaoObra.TabIndex = 1
        Me.LBCustoMaoObra.Text = "Custo HH:"
        '
        'TBArtigos
        '
        Me.TBArtigos.Controls.Add(Me.GBArtigos)
        Me.TBArtigos.Location = New System.Drawing.Point(4, 22)
        Me.TBArtigos.Name = "TBArtigos"
        Me.TBArtigos.Padding = New System.Windows.Forms.Padding(3)
        Me.TBArtigos.Size = New System.Drawing.Size(732, 294)
        Me.TBArtigos.TabIndex = 1
        Me.TBArtigos.Text = "Artigos"
        Me.TBArtigos.UseVisualStyleBackColor = True
        '
        'GBArtigos
        '
        Me.GBArtigos.Controls.Add(Me.TXIVAArtigos)
        Me.GBArtigos.Controls.Add(Me.LBTXIVAArtigos)
        Me.GBArtigos.Controls.Add(Me.LBDescArtigos)
        Me.GBArtigos.Controls.Add(Me.DescArtigos)
        Me.GBArtigos.Controls.Add(Me.LBMargemArtigos)
        Me.GBArtigos.Controls.Add(Me.LBMargemArtigosReg)
        Me.GBArtigos.Controls.Add(Me.AplicarArtigos)
        Me.GBArtigos.Controls.Add(Me.AplicarArtigosReg)
        Me.GBArtigos.Controls.Add(Me.MargemArtigos)
        Me.GBArtigos.Controls.Add(Me.PrecoArtigos)
        Me.GBArtigos.Controls.Add(Me.CustoArtigos)
        Me.GBArtigos.Controls.Add(Me.LBPercArtigos)
        Me.GBArtigos.Controls.Add(Me.LVArtigos)
        Me.GBArtigos.Controls.Add(Me.MargemArtigosReg)
        Me.GBArtigos.Controls.Add(Me.PrecoArtigosReg)
        Me.GBArtigos.Controls.Add(Me.CustoArtigosReg)
        Me.GBArtigos.Controls.Add(Me.LBPrecoArtigos)
        Me.GBArtigos.Controls.Add(Me.LBCustoArtigos)
        Me.GBArtigos.Location = New System.Drawing.Point(10, 10)
        Me.GBArtigos.Name = "GBArtigos"
        Me.GBArtigos.Size = New System.Drawing.Size(708, 270)
        Me.GBArtigos.TabIndex = 1
        Me.GBArtigos.TabStop = False
        '
        'TXIVAArtigos
        '
        Me.TXIVAArtigos.FormattingEnabled = True
        Me.TXIVAArtigos.Location = New System.Drawing.Point(622, 236)
        Me.TXIVAArtigos.Name = "TXIVAArtigos"
        Me.TXIVAArtigos.Size = New System.Drawing.Size(70, 21)
        Me.TXIVAArtigos.TabIndex = 17
        '
        'LBTXIVAArtigos
        '
        Me.LBTXIVAArtigos.AutoSize = True
        Me.LBTXIVAArtigos.Location = New System.Drawing.Point(619, 220)
        Me.LBTXIVAArtigos.Name = "LBTXIVAArtigos"
        Me.LBTXIVAArtigos.Size = New System.Drawing.Size(38, 13)
        Me.LBTXIVAArtigos.TabIndex = 16
        Me.LBTXIVAArtigos.Text = "IVA %:"
        '
        'LBDescArtigos
        '
        Me.LBDescArtigos.AutoSize = True
        Me.LBDescArtigos.Location = New System.Drawing.Point(619, 180)
        Me.LBDescArtigos.Name = "LBDescArtigos"
        Me.LBDescArtigos.Size = New System.Drawing.Size(49, 13)
        Me.LBDescArtigos.TabIndex = 14
        Me.LBDescArtigos.Text = "Desc. %:"
        '
        'DescArtigos
        '
        Me.DescArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescArtigos.Location = New System.Drawing.Point(622, 196)
        Me.DescArtigos.MaxLength = 6
        Me.DescArtigos.Name = "DescArtigos"
        Me.DescArtigos.Size = New System.Drawing.Size(70, 20)
        Me.DescArtigos.TabIndex = 15
        Me.DescArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMargemArtigos
        '
        Me.LBMargemArtigos.BackColor = System.Drawing.Color.White
        Me.LBMargemArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemArtigos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMargemArtigos.Location = New System.Drawing.Point(12, 236)
        Me.LBMargemArtigos.Name = "LBMargemArtigos"
        Me.LBMargemArtigos.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemArtigos.TabIndex = 9
        Me.LBMargemArtigos.Text = "Margem Artigos:"
        Me.LBMargemArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBMargemArtigosReg
        '
        Me.LBMargemArtigosReg.BackColor = System.Drawing.Color.White
        Me.LBMargemArtigosReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemArtigosReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMargemArtigosReg.Location = New System.Drawing.Point(12, 196)
        Me.LBMargemArtigosReg.Name = "LBMargemArtigosReg"
        Me.LBMargemArtigosReg.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemArtigosReg.TabIndex = 4
        Me.LBMargemArtigosReg.Text = "Margem Registo:"
        Me.LBMargemArtigosReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AplicarArtigos
        '
        Me.AplicarArtigos.Location = New System.Drawing.Point(526, 235)
        Me.AplicarArtigos.Name = "AplicarArtigos"
        Me.AplicarArtigos.Size = New System.Drawing.Size(75, 23)
        Me.AplicarArtigos.TabIndex = 13
        Me.AplicarArtigos.Text = "Aplicar"
        Me.AplicarArtigos.UseVisualStyleBackColor = True
        '
        'AplicarArtigosReg
        '
        Me.AplicarArtigosReg.Location = New System.Drawing.Point(526, 195)
        Me.AplicarArtigosReg.Name = "AplicarArtigosReg"
        Me.AplicarArtigosReg.Size = New System.Drawing.Size(75, 23)
        Me.AplicarArtigosReg.TabIndex = 8
        Me.AplicarArtigosReg.Text = "Aplicar"
        Me.AplicarArtigosReg.UseVisualStyleBackColor = True
        '
        'MargemArtigos
        '
        Me.MargemArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemArtigos.Location = New System.Drawing.Point(340, 236)
        Me.MargemArtigos.MaxLength = 6
        Me.MargemArtigos.Name = "MargemArtigos"
        Me.MargemArtigos.Size = New System.Drawing.Size(50, 20)
        Me.MargemArtigos.TabIndex = 11
        Me.MargemArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoArtigos
        '
        Me.PrecoArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoArtigos.Location = New System.Drawing.Point(404, 236)
        Me.PrecoArtigos.MaxLength = 15
        Me.PrecoArtigos.Name = "PrecoArtigos"
        Me.PrecoArtigos.Size = New System.Drawing.Size(110, 20)
        Me.PrecoArtigos.TabIndex = 12
        Me.PrecoArtigos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoArtigos
        '
        Me.CustoArtigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoArtigos.Location = New System.Drawing.Point(214, 236)
        Me.CustoArtigos.Name = "CustoArtigos"
        Me.CustoArtigos.Size = New System.Drawing.Size(110, 20)
        Me.CustoArtigos.TabIndex = 10
        Me.CustoArtigos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPercArtigos
        '
        Me.LBPercArtigos.AutoSize = True
        Me.LBPercArtigos.Location = New System.Drawing.Point(340, 180)
        Me.LBPercArtigos.Name = "LBPercArtigos"
        Me.LBPercArtigos.Size = New System.Drawing.Size(15, 13)
        Me.LBPercArtigos.TabIndex = 2
        Me.LBPercArtigos.Text = "%"
        '
        'LVArtigos
        '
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
        'MargemArtigosReg
        '
        Me.MargemArtigosReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemArtigosReg.Location = New System.Drawing.Point(340, 196)
        Me.MargemArtigosReg.MaxLength = 6
        Me.MargemArtigosReg.Name = "MargemArtigosReg"
        Me.MargemArtigosReg.Size = New System.Drawing.Size(50, 20)
        Me.MargemArtigosReg.TabIndex = 6
        Me.MargemArtigosReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoArtigosReg
        '
        Me.PrecoArtigosReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoArtigosReg.Location = New System.Drawing.Point(404, 196)
        Me.PrecoArtigosReg.MaxLength = 15
        Me.PrecoArtigosReg.Name = "PrecoArtigosReg"
        Me.PrecoArtigosReg.Size = New System.Drawing.Size(110, 20)
        Me.PrecoArtigosReg.TabIndex = 7
        Me.PrecoArtigosReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoArtigosReg
        '
        Me.CustoArtigosReg.Location = New System.Drawing.Point(214, 196)
        Me.CustoArtigosReg.Name = "CustoArtigosReg"
        Me.CustoArtigosReg.Size = New System.Drawing.Size(110, 20)
        Me.CustoArtigosReg.TabIndex = 5
        Me.CustoArtigosReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPrecoArtigos
        '
        Me.LBPrecoArtigos.AutoSize = True
        Me.LBPrecoArtigos.Location = New System.Drawing.Point(401, 180)
        Me.LBPrecoArtigos.Name = "LBPrecoArtigos"
        Me.LBPrecoArtigos.Size = New System.Drawing.Size(38, 13)
        Me.LBPrecoArtigos.TabIndex = 3
        Me.LBPrecoArtigos.Text = "Preço:"
        '
        'LBCustoArtigos
        '
        Me.LBCustoArtigos.AutoSize = True
        Me.LBCustoArtigos.Location = New System.Drawing.Point(211, 180)
        Me.LBCustoArtigos.Name = "LBCustoArtigos"
        Me.LBCustoArtigos.Size = New System.Drawing.Size(37, 13)
        Me.LBCustoArtigos.TabIndex = 1
        Me.LBCustoArtigos.Text = "Custo:"
        '
        'TBOutros
        '
        Me.TBOutros.Controls.Add(Me.GBOutros)
        Me.TBOutros.Location = New System.Drawing.Point(4, 22)
        Me.TBOutros.Name = "TBOutros"
        Me.TBOutros.Size = New System.Drawing.Size(732, 294)
        Me.TBOutros.TabIndex = 2
        Me.TBOutros.Text = "Outros"
        Me.TBOutros.UseVisualStyleBackColor = True
        '
        'GBOutros
        '
        Me.GBOutros.Controls.Add(Me.TXIVAOutros)
        Me.GBOutros.Controls.Add(Me.LBTXIVAOutros)
        Me.GBOutros.Controls.Add(Me.LBDescOutros)
        Me.GBOutros.Controls.Add(Me.DescOutros)
        Me.GBOutros.Controls.Add(Me.LBMargemOutros)
        Me.GBOutros.Controls.Add(Me.LBMargemOutrosReg)
        Me.GBOutros.Controls.Add(Me.AplicarOutros)
        Me.GBOutros.Controls.Add(Me.AplicarOutrosReg)
        Me.GBOutros.Controls.Add(Me.MargemOutros)
        Me.GBOutros.Controls.Add(Me.PrecoOutros)
        Me.GBOutros.Controls.Add(Me.CustoOutros)
        Me.GBOutros.Controls.Add(Me.LBPercOutros)
        Me.GBOutros.Controls.Add(Me.LVOutros)
        Me.GBOutros.Controls.Add(Me.MargemOutrosReg)
        Me.GBOutros.Controls.Add(Me.PrecoOutrosReg)
        Me.GBOutros.Controls.Add(Me.CustoOutrosReg)
        Me.GBOutros.Controls.Add(Me.LBPrecoOutros)
        Me.GBOutros.Controls.Add(Me.LBCustoOutros)
        Me.GBOutros.Location = New System.Drawing.Point(10, 10)
        Me.GBOutros.Name = "GBOutros"
        Me.GBOutros.Size = New System.Drawing.Size(708, 270)
        Me.GBOutros.TabIndex = 2
        Me.GBOutros.TabStop = False
        '
        'TXIVAOutros
        '
        Me.TXIVAOutros.FormattingEnabled = True
        Me.TXIVAOutros.Location = New System.Drawing.Point(622, 236)
        Me.TXIVAOutros.Name = "TXIVAOutros"
        Me.TXIVAOutros.Size = New System.Drawing.Size(70, 21)
        Me.TXIVAOutros.TabIndex = 16
        '
        'LBTXIVAOutros
        '
        Me.LBTXIVAOutros.AutoSize = True
        Me.LBTXIVAOutros.Location = New System.Drawing.Point(619, 220)
        Me.LBTXIVAOutros.Name = "LBTXIVAOutros"
        Me.LBTXIVAOutros.Size = New System.Drawing.Size(38, 13)
        Me.LBTXIVAOutros.TabIndex = 15
        Me.LBTXIVAOutros.Text = "IVA %:"
        '
        'LBDescOutros
        '
        Me.LBDescOutros.AutoSize = True
        Me.LBDescOutros.Location = New System.Drawing.Point(619, 180)
        Me.LBDescOutros.Name = "LBDescOutros"
        Me.LBDescOutros.Size = New System.Drawing.Size(49, 13)
        Me.LBDescOutros.TabIndex = 13
        Me.LBDescOutros.Text = "Desc. %:"
        '
        'DescOutros
        '
        Me.DescOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescOutros.Location = New System.Drawing.Point(622, 196)
        Me.DescOutros.MaxLength = 6
        Me.DescOutros.Name = "DescOutros"
        Me.DescOutros.Size = New System.Drawing.Size(70, 20)
        Me.DescOutros.TabIndex = 14
        Me.DescOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMargemOutros
        '
        Me.LBMargemOutros.BackColor = System.Drawing.Color.White
        Me.LBMargemOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMargemOutros.Location = New System.Drawing.Point(12, 236)
        Me.LBMargemOutros.Name = "LBMargemOutros"
        Me.LBMargemOutros.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemOutros.TabIndex = 8
        Me.LBMargemOutros.Text = "Margem Outros:"
        Me.LBMargemOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBMargemOutrosReg
        '
        Me.LBMargemOutrosReg.BackColor = System.Drawing.Color.White
        Me.LBMargemOutrosReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemOutrosReg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBMargemOutrosReg.Location = New System.Drawing.Point(12, 196)
        Me.LBMargemOutrosReg.Name = "LBMargemOutrosReg"
        Me.LBMargemOutrosReg.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemOutrosReg.TabIndex = 3
        Me.LBMargemOutrosReg.Text = "Margem Registo:"
        Me.LBMargemOutrosReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AplicarOutros
        '
        Me.AplicarOutros.Location = New System.Drawing.Point(526, 235)
        Me.AplicarOutros.Name = "AplicarOutros"
        Me.AplicarOutros.Size = New System.Drawing.Size(75, 23)
        Me.AplicarOutros.TabIndex = 12
        Me.AplicarOutros.Text = "Aplicar"
        Me.AplicarOutros.UseVisualStyleBackColor = True
        '
        'AplicarOutrosReg
        '
        Me.AplicarOutrosReg.Location = New System.Drawing.Point(526, 195)
        Me.AplicarOutrosReg.Name = "AplicarOutrosReg"
        Me.AplicarOutrosReg.Size = New System.Drawing.Size(75, 23)
        Me.AplicarOutrosReg.TabIndex = 7
        Me.AplicarOutrosReg.Text = "Aplicar"
        Me.AplicarOutrosReg.UseVisualStyleBackColor = True
        '
        'MargemOutros
        '
        Me.MargemOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemOutros.Location = New System.Drawing.Point(340, 236)
        Me.MargemOutros.MaxLength = 6
        Me.MargemOutros.Name = "MargemOutros"
        Me.MargemOutros.Size = New System.Drawing.Size(50, 20)
        Me.MargemOutros.TabIndex = 10
        Me.MargemOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoOutros
        '
        Me.PrecoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoOutros.Location = New System.Drawing.Point(404, 236)
        Me.PrecoOutros.MaxLength = 15
        Me.PrecoOutros.Name = "PrecoOutros"
        Me.PrecoOutros.Size = New System.Drawing.Size(110, 20)
        Me.PrecoOutros.TabIndex = 11
        Me.PrecoOutros.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoOutros
        '
        Me.CustoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoOutros.Location = New System.Drawing.Point(214, 236)
        Me.CustoOutros.Name = "CustoOutros"
        Me.CustoOutros.Size = New System.Drawing.Size(110, 20)
        Me.CustoOutros.TabIndex = 9
        Me.CustoOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPercOutros
        '
        Me.LBPercOutros.AutoSize = True
        Me.LBPercOutros.Location = New System.Drawing.Point(340, 180)
        Me.LBPercOutros.Name = "LBPercOutros"
        Me.LBPercOutros.Size = New System.Drawing.Size(15, 13)
        Me.LBPercOutros.TabIndex = 1
        Me.LBPercOutros.Text = "%"
        '
        'LVOutros
        '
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
        'MargemOutrosReg
        '
        Me.MargemOutrosReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemOutrosReg.Location = New System.Drawing.Point(340, 196)
        Me.MargemOutrosReg.MaxLength = 6
        Me.MargemOutrosReg.Name = "MargemOutrosReg"
        Me.MargemOutrosReg.Size = New System.Drawing.Size(50, 20)
        Me.MargemOutrosReg.TabIndex = 5
        Me.MargemOutrosReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrecoOutrosReg
        '
        Me.PrecoOutrosReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoOutrosReg.Location = New System.Drawing.Point(404, 196)
        Me.PrecoOutrosReg.MaxLength = 15
        Me.PrecoOutrosReg.Name = "PrecoOutrosReg"
        Me.PrecoOutrosReg.Size = New System.Drawing.Size(110, 20)
        Me.PrecoOutrosReg.TabIndex = 6
        Me.PrecoOutrosReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoOutrosReg
        '
        Me.CustoOutrosReg.Location = New System.Drawing.Point(214, 196)
        Me.CustoOutrosReg.Name = "CustoOutrosReg"
        Me.CustoOutrosReg.Size = New System.Drawing.Size(110, 20)
        Me.CustoOutrosReg.TabIndex = 4
        Me.CustoOutrosReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPrecoOutros
        '
        Me.LBPrecoOutros.AutoSize = True
        Me.LBPrecoOutros.Location = New System.Drawing.Point(401, 180)
        Me.LBPrecoOutros.Name = "LBPrecoOutros"
        Me.LBPrecoOutros.Size = New System.Drawing.Size(38, 13)
        Me.LBPrecoOutros.TabIndex = 2
        Me.LBPrecoOutros.Text = "Preço:"
        '
        'LBCustoOutros
        '
        Me.LBCustoOutros.AutoSize = True
        Me.LBCustoOutros.Location = New System.Drawing.Point(211, 180)
        Me.LBCustoOutros.Name = "LBCustoOutros"
        Me.LBCustoOutros.Size = New System.Drawing.Size(37, 13)
        Me.LBCustoOutros.TabIndex = 0
        Me.LBCustoOutros.Text = "Custo:"
        '
        'TBObs
        '
        Me.TBObs.Controls.Add(Me.GBObservacoes)
        Me.TBObs.Location = New System.Drawing.Point(4, 22)
        Me.TBObs.Name = "TBObs"
        Me.TBObs.Size = New System.Drawing.Size(732, 294)
        Me.TBObs.TabIndex = 3
        Me.TBObs.Text = "Observações"
        Me.TBObs.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(10, 10)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(708, 270)
        Me.GBObservacoes.TabIndex = 0
        Me.GBObservacoes.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(12, 32)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(680, 220)
        Me.Observacoes.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.LBMargemTotal)
        Me.Panel2.Controls.Add(Me.LBPercTotal)
        Me.Panel2.Controls.Add(Me.MargemTotal)
        Me.Panel2.Controls.Add(Me.LBPrecoTotal)
        Me.Panel2.Controls.Add(Me.LBCustoTotal)
        Me.Panel2.Controls.Add(Me.PrecoTotal)
        Me.Panel2.Controls.Add(Me.CustoTotal)
        Me.Panel2.Controls.Add(Me.AplicarTotal)
        Me.Panel2.Location = New System.Drawing.Point(12, 460)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(740, 66)
        Me.Panel2.TabIndex = 2
        '
        'LBMargemTotal
        '
        Me.LBMargemTotal.BackColor = System.Drawing.Color.White
        Me.LBMargemTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargemTotal.ForeColor = System.Drawing.Color.DarkBlue
        Me.LBMargemTotal.Location = New System.Drawing.Point(26, 26)
        Me.LBMargemTotal.Name = "LBMargemTotal"
        Me.LBMargemTotal.Size = New System.Drawing.Size(180, 22)
        Me.LBMargemTotal.TabIndex = 3
        Me.LBMargemTotal.Text = "Margem Total:"
        Me.LBMargemTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBPercTotal
        '
        Me.LBPercTotal.AutoSize = True
        Me.LBPercTotal.Location = New System.Drawing.Point(356, 10)
        Me.LBPercTotal.Name = "LBPercTotal"
        Me.LBPercTotal.Size = New System.Drawing.Size(15, 13)
        Me.LBPercTotal.TabIndex = 1
        Me.LBPercTotal.Text = "%"
        '
        'MargemTotal
        '
        Me.MargemTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MargemTotal.ForeColor = System.Drawing.Color.DarkBlue
        Me.MargemTotal.Location = New System.Drawing.Point(356, 26)
        Me.MargemTotal.MaxLength = 6
        Me.MargemTotal.Name = "MargemTotal"
        Me.MargemTotal.Size = New System.Drawing.Size(50, 20)
        Me.MargemTotal.TabIndex = 5
        Me.MargemTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPrecoTotal
        '
        Me.LBPrecoTotal.AutoSize = True
        Me.LBPrecoTotal.Location = New System.Drawing.Point(417, 10)
        Me.LBPrecoTotal.Name = "LBPrecoTotal"
        Me.LBPrecoTotal.Size = New System.Drawing.Size(57, 13)
        Me.LBPrecoTotal.TabIndex = 2
        Me.LBPrecoTotal.Text = "Preço HH:"
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Location = New System.Drawing.Point(227, 10)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(56, 13)
        Me.LBCustoTotal.TabIndex = 0
        Me.LBCustoTotal.Text = "Custo HH:"
        '
        'PrecoTotal
        '
        Me.PrecoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecoTotal.ForeColor = System.Drawing.Color.DarkBlue
        Me.PrecoTotal.Location = New System.Drawing.Point(420, 26)
        Me.PrecoTotal.MaxLength = 15
        Me.PrecoTotal.Name = "PrecoTotal"
        Me.PrecoTotal.Size = New System.Drawing.Size(110, 20)
        Me.PrecoTotal.TabIndex = 6
        Me.PrecoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoTotal
        '
        Me.CustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustoTotal.ForeColor = System.Drawing.Color.DarkBlue
        Me.CustoTotal.Location = New System.Drawing.Point(230, 26)
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(110, 20)
        Me.CustoTotal.TabIndex = 4
        Me.CustoTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AplicarTotal
        '
        Me.AplicarTotal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AplicarTotal.Location = New System.Drawing.Point(540, 25)
        Me.AplicarTotal.Name = "AplicarTotal"
        Me.AplicarTotal.Size = New System.Drawing.Size(75, 23)
        Me.AplicarTotal.TabIndex = 7
        Me.AplicarTotal.Text = "Aplicar"
        Me.AplicarTotal.UseVisualStyleBackColor = True
        '
        'Gravar
        '
        Me.Gravar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Gravar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gravar.Location = New System.Drawing.Point(596, 534)
        Me.Gravar.Name = "Gravar"
        Me.Gravar.Size = New System.Drawing.Size(75, 23)
        Me.Gravar.TabIndex = 10
        Me.Gravar.Text = "Gravar"
        Me.Gravar.UseVisualStyleBackColor = True
        '
        'Imprimir
        '
        Me.Imprimir.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Imprimir.Location = New System.Drawing.Point(12, 534)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(75, 23)
        Me.Imprimir.TabIndex = 12
        Me.Imprimir.Text = "Imprimir"
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Location = New System.Drawing.Point(677, 534)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 11
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'RegOTFactura
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(764, 566)
        Me.Controls.Add(Me.Gravar)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Imprimir)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.TBFactura)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOTFactura"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Projecto Factura"
        Me.Panel1.ResumeLayout(False)
        Me.TBFactura.ResumeLayout(False)
        Me.TBMaoObra.ResumeLayout(False)
        Me.GBMaoObra.ResumeLayout(False)
        Me.GBMaoObra.PerformLayout()
        Me.TBArtigos.ResumeLayout(False)
        Me.GBArtigos.ResumeLayout(False)
        Me.GBArtigos.PerformLayout()
        Me.TBOutros.ResumeLayout(False)
        Me.GBOutros.ResumeLayout(False)
        Me.GBOutros.PerformLayout()
        Me.TBObs.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
