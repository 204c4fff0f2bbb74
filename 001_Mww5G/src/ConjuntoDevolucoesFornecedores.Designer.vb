<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoDevolucoesFornecedores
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoDevolucoesFornecedores))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBDocEntrada = New System.Windows.Forms.GroupBox()
        Me.Encomenda = New System.Windows.Forms.Button()
        Me.CodEncomenda = New System.Windows.Forms.TextBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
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
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.GBDevolucaoFornecedor = New System.Windows.Forms.GroupBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBDocEntrada.SuspendLayout()
        Me.GBDevolucaoFornecedor.SuspendLayout()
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
        Me.GBDocEntrada.Controls.Add(Me.LBRef02)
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
        Me.GBDocEntrada.Location = New System.Drawing.Point(12, 34)
        Me.GBDocEntrada.Name = "GBDocEntrada"
        Me.GBDocEntrada.Size = New System.Drawing.Size(474, 220)
        Me.GBDocEntrada.TabIndex = 1
        Me.GBDocEntrada.TabStop = False
        Me.GBDocEntrada.Text = "Documento Entrada"
        '
        'Encomenda
        '
        Me.Encomenda.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Encomenda.Location = New System.Drawing.Point(12, 180)
        Me.Encomenda.Name = "Encomenda"
        Me.Encomenda.Size = New System.Drawing.Size(100, 23)
        Me.Encomenda.TabIndex = 13
        Me.Encomenda.Text = "Encomenda"
        Me.Encomenda.UseVisualStyleBackColor = True
        '
        'CodEncomenda
        '
        Me.CodEncomenda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEncomenda.Location = New System.Drawing.Point(118, 182)
        Me.CodEncomenda.MaxLength = 10
        Me.CodEncomenda.Name = "CodEncomenda"
        Me.CodEncomenda.Size = New System.Drawing.Size(340, 20)
        Me.CodEncomenda.TabIndex = 14
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(295, 56)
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
        Me.Ref02.Location = New System.Drawing.Point(298, 72)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(160, 20)
        Me.Ref02.TabIndex = 8
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(118, 72)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(160, 20)
        Me.Ref01.TabIndex = 6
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
        Me.CodFornecedor.Size = New System.Drawing.Size(340, 20)
        Me.CodFornecedor.TabIndex = 12
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Location = New System.Drawing.Point(115, 96)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(98, 13)
        Me.LBDescricao.TabIndex = 9
        Me.LBDescricao.Text = "Descrição Entrada:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 112)
        Me.DscDocumento.MaxLength = 250
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(340, 20)
        Me.DscDocumento.TabIndex = 10
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(153, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(168, 32)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(145, 20)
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
        Me.TipoDocumento.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoDocumento.Location = New System.Drawing.Point(12, 30)
        Me.TipoDocumento.Name = "TipoDocumento"
        Me.TipoDocumento.Size = New System.Drawing.Size(100, 23)
        Me.TipoDocumento.TabIndex = 0
        Me.TipoDocumento.Text = "Tipo Doc."
        Me.TipoDocumento.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(118, 72)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(340, 20)
        Me.CodArtigo.TabIndex = 6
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
        Me.LBData.Text = "Data Devolução:"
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
        'GBDevolucaoFornecedor
        '
        Me.GBDevolucaoFornecedor.Controls.Add(Me.Artigo)
        Me.GBDevolucaoFornecedor.Controls.Add(Me.CodArtigo)
        Me.GBDevolucaoFornecedor.Controls.Add(Me.DataInicio)
        Me.GBDevolucaoFornecedor.Controls.Add(Me.LBA)
        Me.GBDevolucaoFornecedor.Controls.Add(Me.LBDE)
        Me.GBDevolucaoFornecedor.Controls.Add(Me.LBData)
        Me.GBDevolucaoFornecedor.Controls.Add(Me.DataFim)
        Me.GBDevolucaoFornecedor.Location = New System.Drawing.Point(12, 268)
        Me.GBDevolucaoFornecedor.Name = "GBDevolucaoFornecedor"
        Me.GBDevolucaoFornecedor.Size = New System.Drawing.Size(474, 107)
        Me.GBDevolucaoFornecedor.TabIndex = 2
        Me.GBDevolucaoFornecedor.TabStop = False
        Me.GBDevolucaoFornecedor.Text = "Devolução Fornecedor"
        '
        'Artigo
        '
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(12, 70)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(100, 23)
        Me.Artigo.TabIndex = 5
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'ConjuntoDevolucoesFornecedores
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(498, 391)
        Me.Controls.Add(Me.GBDevolucaoFornecedor)
        Me.Controls.Add(Me.GBDocEntrada)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoDevolucoesFornecedores"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Devoluções Fornecedores"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBDocEntrada.ResumeLayout(False)
        Me.GBDocEntrada.PerformLayout()
        Me.GBDevolucaoFornecedor.ResumeLayout(False)
        Me.GBDevolucaoFornecedor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Procurar As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Limpar As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents GBDocEntrada As GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As Label
    Friend WithEvents LBDE As Label
    Friend WithEvents LBA As Label
    Friend WithEvents TipoDocumento As Button
    Friend WithEvents LB1 As Label
    Friend WithEvents RefDocumento As TextBox
    Friend WithEvents CodTipoDocumento As TextBox
    Friend WithEvents LBDescricao As Label
    Friend WithEvents DscDocumento As TextBox
    Friend WithEvents Fornecedor As Button
    Friend WithEvents CodFornecedor As TextBox
    Friend WithEvents LBRefDocumento As Label
    Friend WithEvents Ref02 As TextBox
    Friend WithEvents Ref01 As TextBox
    Friend WithEvents LBRef02 As Label
    Friend WithEvents LBRef01 As Label
    Friend WithEvents CodArtigo As TextBox
    Friend WithEvents GBDevolucaoFornecedor As GroupBox
    Friend WithEvents Artigo As Button
    Friend WithEvents Encomenda As Button
    Friend WithEvents CodEncomenda As TextBox
End Class
