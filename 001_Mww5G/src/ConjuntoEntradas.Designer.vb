<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoEntrada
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoEntrada))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBDocEntrada = New System.Windows.Forms.GroupBox()
        Me.Encomenda = New System.Windows.Forms.Button()
        Me.CodEncomenda = New System.Windows.Forms.TextBox()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.NConsolidada = New System.Windows.Forms.CheckBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.Consolidada = New System.Windows.Forms.CheckBox()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.LBDescricao = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBDocEntrada.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(498, 31)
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
        'GBDocEntrada
        '
        Me.GBDocEntrada.Controls.Add(Me.Encomenda)
        Me.GBDocEntrada.Controls.Add(Me.CodEncomenda)
        Me.GBDocEntrada.Controls.Add(Me.Responsavel)
        Me.GBDocEntrada.Controls.Add(Me.CodResponsavel)
        Me.GBDocEntrada.Controls.Add(Me.NConsolidada)
        Me.GBDocEntrada.Controls.Add(Me.LBRef02)
        Me.GBDocEntrada.Controls.Add(Me.Consolidada)
        Me.GBDocEntrada.Controls.Add(Me.LBRef01)
        Me.GBDocEntrada.Controls.Add(Me.Ref02)
        Me.GBDocEntrada.Controls.Add(Me.Ref01)
        Me.GBDocEntrada.Controls.Add(Me.LBRefDocumento)
        Me.GBDocEntrada.Controls.Add(Me.Fornecedor)
        Me.GBDocEntrada.Controls.Add(Me.CodFornecedor)
        Me.GBDocEntrada.Controls.Add(Me.LBDescricao)
        Me.GBDocEntrada.Controls.Add(Me.DscDocumento)
        Me.GBDocEntrada.Controls.Add(Me.LB1)
        Me.GBDocEntrada.Controls.Add(Me.RefDocumento)
        Me.GBDocEntrada.Controls.Add(Me.CodTipoDocumento)
        Me.GBDocEntrada.Controls.Add(Me.TipoDocumento)
        Me.GBDocEntrada.Controls.Add(Me.DataFim)
        Me.GBDocEntrada.Controls.Add(Me.DataInicio)
        Me.GBDocEntrada.Controls.Add(Me.LBData)
        Me.GBDocEntrada.Controls.Add(Me.LBDE)
        Me.GBDocEntrada.Controls.Add(Me.LBA)
        Me.GBDocEntrada.Location = New System.Drawing.Point(12, 34)
        Me.GBDocEntrada.Name = "GBDocEntrada"
        Me.GBDocEntrada.Size = New System.Drawing.Size(474, 337)
        Me.GBDocEntrada.TabIndex = 1
        Me.GBDocEntrada.TabStop = False
        Me.GBDocEntrada.Text = "Documento Entrada"
        '
        'Encomenda
        '
        Me.Encomenda.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Encomenda.Location = New System.Drawing.Point(12, 220)
        Me.Encomenda.Name = "Encomenda"
        Me.Encomenda.Size = New System.Drawing.Size(100, 23)
        Me.Encomenda.TabIndex = 18
        Me.Encomenda.Text = "Encomenda"
        Me.Encomenda.UseVisualStyleBackColor = True
        '
        'CodEncomenda
        '
        Me.CodEncomenda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEncomenda.Location = New System.Drawing.Point(118, 222)
        Me.CodEncomenda.MaxLength = 10
        Me.CodEncomenda.Name = "CodEncomenda"
        Me.CodEncomenda.Size = New System.Drawing.Size(340, 20)
        Me.CodEncomenda.TabIndex = 19
        '
        'Responsavel
        '
        Me.Responsavel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Responsavel.Location = New System.Drawing.Point(12, 255)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(100, 23)
        Me.Responsavel.TabIndex = 20
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(118, 257)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(340, 20)
        Me.CodResponsavel.TabIndex = 21
        '
        'NConsolidada
        '
        Me.NConsolidada.AutoSize = True
        Me.NConsolidada.Location = New System.Drawing.Point(118, 307)
        Me.NConsolidada.Name = "NConsolidada"
        Me.NConsolidada.Size = New System.Drawing.Size(94, 17)
        Me.NConsolidada.TabIndex = 23
        Me.NConsolidada.Text = "Por Consolidar"
        Me.NConsolidada.UseVisualStyleBackColor = True
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(295, 96)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 12
        Me.LBRef02.Text = "Ref. 02:"
        '
        'Consolidada
        '
        Me.Consolidada.AutoSize = True
        Me.Consolidada.Location = New System.Drawing.Point(118, 287)
        Me.Consolidada.Name = "Consolidada"
        Me.Consolidada.Size = New System.Drawing.Size(84, 17)
        Me.Consolidada.TabIndex = 22
        Me.Consolidada.Text = "Consolidada"
        Me.Consolidada.UseVisualStyleBackColor = True
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef01.Location = New System.Drawing.Point(115, 96)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(45, 13)
        Me.LBRef01.TabIndex = 10
        Me.LBRef01.Text = "Ref. 01:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(298, 112)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(160, 20)
        Me.Ref02.TabIndex = 13
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(118, 112)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(160, 20)
        Me.Ref01.TabIndex = 11
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRefDocumento.Location = New System.Drawing.Point(115, 56)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(88, 13)
        Me.LBRefDocumento.TabIndex = 6
        Me.LBRefDocumento.Text = "Ref. Documento:"
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(12, 185)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 16
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 187)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(340, 20)
        Me.CodFornecedor.TabIndex = 17
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Location = New System.Drawing.Point(115, 136)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(98, 13)
        Me.LBDescricao.TabIndex = 14
        Me.LBDescricao.Text = "Descrição Entrada:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 152)
        Me.DscDocumento.MaxLength = 250
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(340, 20)
        Me.DscDocumento.TabIndex = 15
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(153, 75)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 8
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(168, 72)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(145, 20)
        Me.RefDocumento.TabIndex = 9
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(118, 72)
        Me.CodTipoDocumento.MaxLength = 3
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(30, 20)
        Me.CodTipoDocumento.TabIndex = 7
        '
        'TipoDocumento
        '
        Me.TipoDocumento.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 70)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(100, 23)
        Me.TipoDocumento.TabIndex = 5
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(228, 32)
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
        Me.LBData.Text = "Data Doc.:"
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
        Me.LBA.Location = New System.Drawing.Point(225, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
        '
        'ConjuntoEntrada
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(498, 383)
        Me.Controls.Add(Me.GBDocEntrada)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoEntrada"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Entradas Armazém"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBDocEntrada.ResumeLayout(False)
        Me.GBDocEntrada.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBDocEntrada As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents TipoDocumento As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents CodTipoDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBDescricao As System.Windows.Forms.Label
    Friend WithEvents DscDocumento As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents NConsolidada As System.Windows.Forms.CheckBox
    Friend WithEvents Consolidada As System.Windows.Forms.CheckBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Friend WithEvents CodResponsavel As System.Windows.Forms.TextBox
    Friend WithEvents Encomenda As System.Windows.Forms.Button
    Friend WithEvents CodEncomenda As System.Windows.Forms.TextBox

End Class
