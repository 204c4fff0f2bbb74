<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoEncomendas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoEncomendas))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.Limpar = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Procurar = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBData = New System.Windows.Forms.ComboBox
        Me.LBCodEnc02 = New System.Windows.Forms.Label
        Me.CodEnc02 = New System.Windows.Forms.TextBox
        Me.LBCodEnc01 = New System.Windows.Forms.Label
        Me.CodEnc01 = New System.Windows.Forms.TextBox
        Me.Rubrica = New System.Windows.Forms.Button
        Me.CodRubrica = New System.Windows.Forms.TextBox
        Me.CenCusto = New System.Windows.Forms.Button
        Me.CodCenCusto = New System.Windows.Forms.TextBox
        Me.CondPagamento = New System.Windows.Forms.Button
        Me.CodCondPagamento = New System.Windows.Forms.TextBox
        Me.LocalEntrega = New System.Windows.Forms.Button
        Me.CodLocalEntrega = New System.Windows.Forms.TextBox
        Me.Responsavel = New System.Windows.Forms.Button
        Me.CodResponsavel = New System.Windows.Forms.TextBox
        Me.LBRefEncomenda = New System.Windows.Forms.Label
        Me.GBEstadoEncomenda = New System.Windows.Forms.GroupBox
        Me.EncPreparacao = New System.Windows.Forms.CheckBox
        Me.EncAnulada = New System.Windows.Forms.CheckBox
        Me.EncRecTotal = New System.Windows.Forms.CheckBox
        Me.EncRecPar = New System.Windows.Forms.CheckBox
        Me.EncEmitida = New System.Windows.Forms.CheckBox
        Me.EncPreparadas = New System.Windows.Forms.CheckBox
        Me.Fornecedor = New System.Windows.Forms.Button
        Me.CodFornecedor = New System.Windows.Forms.TextBox
        Me.LBDscEncomenda = New System.Windows.Forms.Label
        Me.DscEncomenda = New System.Windows.Forms.TextBox
        Me.LB1 = New System.Windows.Forms.Label
        Me.RefEncomenda = New System.Windows.Forms.TextBox
        Me.CodTipoEncomenda = New System.Windows.Forms.TextBox
        Me.TipoEncomenda = New System.Windows.Forms.Button
        Me.DataFim = New WindowsControl.DateControl
        Me.DataInicio = New WindowsControl.DateControl
        Me.LBDE = New System.Windows.Forms.Label
        Me.LBA = New System.Windows.Forms.Label
        Me.Artigo = New System.Windows.Forms.Button
        Me.CodArtigo = New System.Windows.Forms.TextBox
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBEstadoEncomenda.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(518, 31)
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
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Controls.Add(Me.CBData)
        Me.GB1.Controls.Add(Me.LBCodEnc02)
        Me.GB1.Controls.Add(Me.CodEnc02)
        Me.GB1.Controls.Add(Me.LBCodEnc01)
        Me.GB1.Controls.Add(Me.CodEnc01)
        Me.GB1.Controls.Add(Me.Rubrica)
        Me.GB1.Controls.Add(Me.CodRubrica)
        Me.GB1.Controls.Add(Me.CenCusto)
        Me.GB1.Controls.Add(Me.CodCenCusto)
        Me.GB1.Controls.Add(Me.CondPagamento)
        Me.GB1.Controls.Add(Me.CodCondPagamento)
        Me.GB1.Controls.Add(Me.LocalEntrega)
        Me.GB1.Controls.Add(Me.CodLocalEntrega)
        Me.GB1.Controls.Add(Me.Responsavel)
        Me.GB1.Controls.Add(Me.CodResponsavel)
        Me.GB1.Controls.Add(Me.LBRefEncomenda)
        Me.GB1.Controls.Add(Me.GBEstadoEncomenda)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.LBDscEncomenda)
        Me.GB1.Controls.Add(Me.DscEncomenda)
        Me.GB1.Controls.Add(Me.LB1)
        Me.GB1.Controls.Add(Me.RefEncomenda)
        Me.GB1.Controls.Add(Me.CodTipoEncomenda)
        Me.GB1.Controls.Add(Me.TipoEncomenda)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(494, 565)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CBData
        '
        Me.CBData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBData.FormattingEnabled = True
        Me.CBData.Location = New System.Drawing.Point(12, 32)
        Me.CBData.Name = "CBData"
        Me.CBData.Size = New System.Drawing.Size(100, 21)
        Me.CBData.TabIndex = 0
        '
        'LBCodEnc02
        '
        Me.LBCodEnc02.AutoSize = True
        Me.LBCodEnc02.Location = New System.Drawing.Point(305, 96)
        Me.LBCodEnc02.Name = "LBCodEnc02"
        Me.LBCodEnc02.Size = New System.Drawing.Size(111, 13)
        Me.LBCodEnc02.TabIndex = 12
        Me.LBCodEnc02.Text = "Cód. Utilizador N.º 02:"
        '
        'CodEnc02
        '
        Me.CodEnc02.Location = New System.Drawing.Point(308, 112)
        Me.CodEnc02.MaxLength = 50
        Me.CodEnc02.Name = "CodEnc02"
        Me.CodEnc02.Size = New System.Drawing.Size(170, 20)
        Me.CodEnc02.TabIndex = 13
        '
        'LBCodEnc01
        '
        Me.LBCodEnc01.AutoSize = True
        Me.LBCodEnc01.Location = New System.Drawing.Point(115, 96)
        Me.LBCodEnc01.Name = "LBCodEnc01"
        Me.LBCodEnc01.Size = New System.Drawing.Size(111, 13)
        Me.LBCodEnc01.TabIndex = 10
        Me.LBCodEnc01.Text = "Cód. Utilizador N.º 01:"
        '
        'CodEnc01
        '
        Me.CodEnc01.Location = New System.Drawing.Point(118, 112)
        Me.CodEnc01.MaxLength = 50
        Me.CodEnc01.Name = "CodEnc01"
        Me.CodEnc01.Size = New System.Drawing.Size(170, 20)
        Me.CodEnc01.TabIndex = 11
        '
        'Rubrica
        '
        Me.Rubrica.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rubrica.Location = New System.Drawing.Point(12, 395)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 28
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 397)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(360, 20)
        Me.CodRubrica.TabIndex = 29
        '
        'CenCusto
        '
        Me.CenCusto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CenCusto.Location = New System.Drawing.Point(12, 360)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(100, 23)
        Me.CenCusto.TabIndex = 26
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 362)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(360, 20)
        Me.CodCenCusto.TabIndex = 27
        '
        'CondPagamento
        '
        Me.CondPagamento.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CondPagamento.Location = New System.Drawing.Point(12, 290)
        Me.CondPagamento.Name = "CondPagamento"
        Me.CondPagamento.Size = New System.Drawing.Size(100, 23)
        Me.CondPagamento.TabIndex = 22
        Me.CondPagamento.Text = "Cond. Pag."
        Me.CondPagamento.UseVisualStyleBackColor = True
        '
        'CodCondPagamento
        '
        Me.CodCondPagamento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCondPagamento.Location = New System.Drawing.Point(118, 292)
        Me.CodCondPagamento.MaxLength = 4
        Me.CodCondPagamento.Name = "CodCondPagamento"
        Me.CodCondPagamento.Size = New System.Drawing.Size(360, 20)
        Me.CodCondPagamento.TabIndex = 23
        '
        'LocalEntrega
        '
        Me.LocalEntrega.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LocalEntrega.Location = New System.Drawing.Point(12, 255)
        Me.LocalEntrega.Name = "LocalEntrega"
        Me.LocalEntrega.Size = New System.Drawing.Size(100, 23)
        Me.LocalEntrega.TabIndex = 20
        Me.LocalEntrega.Text = "Local Ent."
        Me.LocalEntrega.UseVisualStyleBackColor = True
        '
        'CodLocalEntrega
        '
        Me.CodLocalEntrega.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocalEntrega.Location = New System.Drawing.Point(118, 257)
        Me.CodLocalEntrega.MaxLength = 5
        Me.CodLocalEntrega.Name = "CodLocalEntrega"
        Me.CodLocalEntrega.Size = New System.Drawing.Size(360, 20)
        Me.CodLocalEntrega.TabIndex = 21
        '
        'Responsavel
        '
        Me.Responsavel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Responsavel.Location = New System.Drawing.Point(12, 185)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(100, 23)
        Me.Responsavel.TabIndex = 16
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(118, 187)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(360, 20)
        Me.CodResponsavel.TabIndex = 17
        '
        'LBRefEncomenda
        '
        Me.LBRefEncomenda.AutoSize = True
        Me.LBRefEncomenda.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRefEncomenda.Location = New System.Drawing.Point(115, 56)
        Me.LBRefEncomenda.Name = "LBRefEncomenda"
        Me.LBRefEncomenda.Size = New System.Drawing.Size(90, 13)
        Me.LBRefEncomenda.TabIndex = 6
        Me.LBRefEncomenda.Text = "Ref. Encomenda:"
        '
        'GBEstadoEncomenda
        '
        Me.GBEstadoEncomenda.Controls.Add(Me.EncPreparacao)
        Me.GBEstadoEncomenda.Controls.Add(Me.EncAnulada)
        Me.GBEstadoEncomenda.Controls.Add(Me.EncRecTotal)
        Me.GBEstadoEncomenda.Controls.Add(Me.EncRecPar)
        Me.GBEstadoEncomenda.Controls.Add(Me.EncEmitida)
        Me.GBEstadoEncomenda.Controls.Add(Me.EncPreparadas)
        Me.GBEstadoEncomenda.Location = New System.Drawing.Point(12, 435)
        Me.GBEstadoEncomenda.Name = "GBEstadoEncomenda"
        Me.GBEstadoEncomenda.Size = New System.Drawing.Size(466, 116)
        Me.GBEstadoEncomenda.TabIndex = 30
        Me.GBEstadoEncomenda.TabStop = False
        Me.GBEstadoEncomenda.Text = "Estado Encomenda"
        '
        'EncPreparacao
        '
        Me.EncPreparacao.AutoSize = True
        Me.EncPreparacao.Location = New System.Drawing.Point(32, 30)
        Me.EncPreparacao.Name = "EncPreparacao"
        Me.EncPreparacao.Size = New System.Drawing.Size(99, 17)
        Me.EncPreparacao.TabIndex = 0
        Me.EncPreparacao.Text = "Em Preparação"
        Me.EncPreparacao.UseVisualStyleBackColor = True
        '
        'EncAnulada
        '
        Me.EncAnulada.AutoSize = True
        Me.EncAnulada.Location = New System.Drawing.Point(220, 82)
        Me.EncAnulada.Name = "EncAnulada"
        Me.EncAnulada.Size = New System.Drawing.Size(65, 17)
        Me.EncAnulada.TabIndex = 5
        Me.EncAnulada.Text = "Anulada"
        Me.EncAnulada.UseVisualStyleBackColor = True
        '
        'EncRecTotal
        '
        Me.EncRecTotal.AutoSize = True
        Me.EncRecTotal.Location = New System.Drawing.Point(220, 56)
        Me.EncRecTotal.Name = "EncRecTotal"
        Me.EncRecTotal.Size = New System.Drawing.Size(128, 17)
        Me.EncRecTotal.TabIndex = 4
        Me.EncRecTotal.Text = "Recebida Totalmente"
        Me.EncRecTotal.UseVisualStyleBackColor = True
        '
        'EncRecPar
        '
        Me.EncRecPar.AutoSize = True
        Me.EncRecPar.Location = New System.Drawing.Point(220, 30)
        Me.EncRecPar.Name = "EncRecPar"
        Me.EncRecPar.Size = New System.Drawing.Size(136, 17)
        Me.EncRecPar.TabIndex = 3
        Me.EncRecPar.Text = "Recebida Parcialmente"
        Me.EncRecPar.UseVisualStyleBackColor = True
        '
        'EncEmitida
        '
        Me.EncEmitida.AutoSize = True
        Me.EncEmitida.Location = New System.Drawing.Point(32, 82)
        Me.EncEmitida.Name = "EncEmitida"
        Me.EncEmitida.Size = New System.Drawing.Size(60, 17)
        Me.EncEmitida.TabIndex = 2
        Me.EncEmitida.Text = "Emitida"
        Me.EncEmitida.UseVisualStyleBackColor = True
        '
        'EncPreparadas
        '
        Me.EncPreparadas.AutoSize = True
        Me.EncPreparadas.Location = New System.Drawing.Point(32, 56)
        Me.EncPreparadas.Name = "EncPreparadas"
        Me.EncPreparadas.Size = New System.Drawing.Size(75, 17)
        Me.EncPreparadas.TabIndex = 1
        Me.EncPreparadas.Text = "Preparada"
        Me.EncPreparadas.UseVisualStyleBackColor = True
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(12, 220)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 18
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 222)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(360, 20)
        Me.CodFornecedor.TabIndex = 19
        '
        'LBDscEncomenda
        '
        Me.LBDscEncomenda.AutoSize = True
        Me.LBDscEncomenda.Location = New System.Drawing.Point(115, 136)
        Me.LBDscEncomenda.Name = "LBDscEncomenda"
        Me.LBDscEncomenda.Size = New System.Drawing.Size(118, 13)
        Me.LBDscEncomenda.TabIndex = 14
        Me.LBDscEncomenda.Text = "Descrição Encomenda:"
        '
        'DscEncomenda
        '
        Me.DscEncomenda.Location = New System.Drawing.Point(118, 152)
        Me.DscEncomenda.MaxLength = 75
        Me.DscEncomenda.Name = "DscEncomenda"
        Me.DscEncomenda.Size = New System.Drawing.Size(360, 20)
        Me.DscEncomenda.TabIndex = 15
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(163, 75)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 8
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RefEncomenda
        '
        Me.RefEncomenda.Location = New System.Drawing.Point(178, 72)
        Me.RefEncomenda.MaxLength = 20
        Me.RefEncomenda.Name = "RefEncomenda"
        Me.RefEncomenda.Size = New System.Drawing.Size(170, 20)
        Me.RefEncomenda.TabIndex = 9
        '
        'CodTipoEncomenda
        '
        Me.CodTipoEncomenda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoEncomenda.Location = New System.Drawing.Point(118, 72)
        Me.CodTipoEncomenda.MaxLength = 3
        Me.CodTipoEncomenda.Name = "CodTipoEncomenda"
        Me.CodTipoEncomenda.Size = New System.Drawing.Size(40, 20)
        Me.CodTipoEncomenda.TabIndex = 7
        '
        'TipoEncomenda
        '
        Me.TipoEncomenda.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoEncomenda.Location = New System.Drawing.Point(12, 70)
        Me.TipoEncomenda.Name = "TipoEncomenda"
        Me.TipoEncomenda.Size = New System.Drawing.Size(100, 23)
        Me.TipoEncomenda.TabIndex = 5
        Me.TipoEncomenda.Text = "Tipo Enc."
        Me.TipoEncomenda.UseVisualStyleBackColor = True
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
        'Artigo
        '
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(12, 325)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(100, 23)
        Me.Artigo.TabIndex = 24
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(118, 327)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(360, 20)
        Me.CodArtigo.TabIndex = 25
        '
        'ConjuntoEncomendas
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(518, 611)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoEncomendas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Encomendas"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBEstadoEncomenda.ResumeLayout(False)
        Me.GBEstadoEncomenda.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents TipoEncomenda As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents RefEncomenda As System.Windows.Forms.TextBox
    Friend WithEvents CodTipoEncomenda As System.Windows.Forms.TextBox
    Friend WithEvents LBDscEncomenda As System.Windows.Forms.Label
    Friend WithEvents DscEncomenda As System.Windows.Forms.TextBox
    Friend WithEvents GBEstadoEncomenda As System.Windows.Forms.GroupBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBRefEncomenda As System.Windows.Forms.Label
    Friend WithEvents EncRecTotal As System.Windows.Forms.CheckBox
    Friend WithEvents EncRecPar As System.Windows.Forms.CheckBox
    Friend WithEvents EncEmitida As System.Windows.Forms.CheckBox
    Friend WithEvents EncPreparadas As System.Windows.Forms.CheckBox
    Friend WithEvents CondPagamento As System.Windows.Forms.Button
    Friend WithEvents CodCondPagamento As System.Windows.Forms.TextBox
    Friend WithEvents LocalEntrega As System.Windows.Forms.Button
    Friend WithEvents CodLocalEntrega As System.Windows.Forms.TextBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Friend WithEvents CodResponsavel As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As System.Windows.Forms.Button
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents LBCodEnc01 As System.Windows.Forms.Label
    Friend WithEvents CodEnc01 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodEnc02 As System.Windows.Forms.Label
    Friend WithEvents CodEnc02 As System.Windows.Forms.TextBox
    Friend WithEvents EncAnulada As System.Windows.Forms.CheckBox
    Friend WithEvents CBData As System.Windows.Forms.ComboBox
    Friend WithEvents EncPreparacao As System.Windows.Forms.CheckBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
End Class
