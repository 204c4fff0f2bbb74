<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoDocCusto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoDocCusto))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.GBEstado = New System.Windows.Forms.GroupBox()
        Me.DocArquivado = New System.Windows.Forms.CheckBox()
        Me.SobreImputado = New System.Windows.Forms.CheckBox()
        Me.Imputado = New System.Windows.Forms.CheckBox()
        Me.ParcImputado = New System.Windows.Forms.CheckBox()
        Me.NadaImputado = New System.Windows.Forms.CheckBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.LBDescrição = New System.Windows.Forms.Label()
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
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBEstado.SuspendLayout()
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
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(6, 31)
        '
        'Sep2
        '
        Me.Sep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(6, 31)
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBRef02)
        Me.GB1.Controls.Add(Me.LBRef01)
        Me.GB1.Controls.Add(Me.Ref02)
        Me.GB1.Controls.Add(Me.Ref01)
        Me.GB1.Controls.Add(Me.LBRefDocumento)
        Me.GB1.Controls.Add(Me.GBEstado)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Controls.Add(Me.LBDescrição)
        Me.GB1.Controls.Add(Me.DscDocumento)
        Me.GB1.Controls.Add(Me.LB1)
        Me.GB1.Controls.Add(Me.RefDocumento)
        Me.GB1.Controls.Add(Me.CodTipoDocumento)
        Me.GB1.Controls.Add(Me.TipoDocumento)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(434, 350)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBRef02.Location = New System.Drawing.Point(275, 96)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 12
        Me.LBRef02.Text = "Ref. 02:"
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
        Me.Ref02.Location = New System.Drawing.Point(278, 112)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(140, 20)
        Me.Ref02.TabIndex = 13
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(118, 112)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(140, 20)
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
        'GBEstado
        '
        Me.GBEstado.Controls.Add(Me.DocArquivado)
        Me.GBEstado.Controls.Add(Me.SobreImputado)
        Me.GBEstado.Controls.Add(Me.Imputado)
        Me.GBEstado.Controls.Add(Me.ParcImputado)
        Me.GBEstado.Controls.Add(Me.NadaImputado)
        Me.GBEstado.Location = New System.Drawing.Point(12, 220)
        Me.GBEstado.Name = "GBEstado"
        Me.GBEstado.Size = New System.Drawing.Size(406, 115)
        Me.GBEstado.TabIndex = 18
        Me.GBEstado.TabStop = False
        Me.GBEstado.Text = "Estado Documento"
        '
        'DocArquivado
        '
        Me.DocArquivado.AutoSize = True
        Me.DocArquivado.Location = New System.Drawing.Point(32, 80)
        Me.DocArquivado.Name = "DocArquivado"
        Me.DocArquivado.Size = New System.Drawing.Size(171, 17)
        Me.DocArquivado.TabIndex = 4
        Me.DocArquivado.Text = "Documentos Custo arquivados"
        Me.DocArquivado.UseVisualStyleBackColor = True
        '
        'SobreImputado
        '
        Me.SobreImputado.AutoSize = True
        Me.SobreImputado.Location = New System.Drawing.Point(220, 55)
        Me.SobreImputado.Name = "SobreImputado"
        Me.SobreImputado.Size = New System.Drawing.Size(117, 17)
        Me.SobreImputado.TabIndex = 3
        Me.SobreImputado.Text = "S - Sobre-Imputado"
        Me.SobreImputado.UseVisualStyleBackColor = True
        '
        'Imputado
        '
        Me.Imputado.AutoSize = True
        Me.Imputado.Location = New System.Drawing.Point(220, 30)
        Me.Imputado.Name = "Imputado"
        Me.Imputado.Size = New System.Drawing.Size(82, 17)
        Me.Imputado.TabIndex = 2
        Me.Imputado.Text = "I - Imputado"
        Me.Imputado.UseVisualStyleBackColor = True
        '
        'ParcImputado
        '
        Me.ParcImputado.AutoSize = True
        Me.ParcImputado.Location = New System.Drawing.Point(32, 55)
        Me.ParcImputado.Name = "ParcImputado"
        Me.ParcImputado.Size = New System.Drawing.Size(114, 17)
        Me.ParcImputado.TabIndex = 1
        Me.ParcImputado.Text = "P - Parc. Imputado"
        Me.ParcImputado.UseVisualStyleBackColor = True
        '
        'NadaImputado
        '
        Me.NadaImputado.AutoSize = True
        Me.NadaImputado.Location = New System.Drawing.Point(32, 30)
        Me.NadaImputado.Name = "NadaImputado"
        Me.NadaImputado.Size = New System.Drawing.Size(116, 17)
        Me.NadaImputado.TabIndex = 0
        Me.NadaImputado.Text = "N - Nada Imputado"
        Me.NadaImputado.UseVisualStyleBackColor = True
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
        Me.CodFornecedor.Size = New System.Drawing.Size(300, 20)
        Me.CodFornecedor.TabIndex = 17
        '
        'LBDescrição
        '
        Me.LBDescrição.AutoSize = True
        Me.LBDescrição.Location = New System.Drawing.Point(115, 136)
        Me.LBDescrição.Name = "LBDescrição"
        Me.LBDescrição.Size = New System.Drawing.Size(146, 13)
        Me.LBDescrição.TabIndex = 14
        Me.LBDescrição.Text = "Descrição Documento Custo:"
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(118, 152)
        Me.DscDocumento.MaxLength = 250
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(300, 20)
        Me.DscDocumento.TabIndex = 15
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(263, 75)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 8
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RefDocumento
        '
        Me.RefDocumento.Location = New System.Drawing.Point(278, 72)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(140, 20)
        Me.RefDocumento.TabIndex = 9
        '
        'CodTipoDocumento
        '
        Me.CodTipoDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoDocumento.Location = New System.Drawing.Point(118, 72)
        Me.CodTipoDocumento.MaxLength = 255
        Me.CodTipoDocumento.Name = "CodTipoDocumento"
        Me.CodTipoDocumento.Size = New System.Drawing.Size(140, 20)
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
        Me.DataFim.Location = New System.Drawing.Point(214, 32)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = false
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 4
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(118, 32)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = false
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
        Me.LBA.Location = New System.Drawing.Point(211, 16)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 3
        Me.LBA.Text = "A:"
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
        'Procurar
        '
        Me.Procurar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Procurar.Image = CType(resources.GetObject("Procurar.Image"), System.Drawing.Image)
        Me.Procurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Procurar.Name = "Procurar"
        Me.Procurar.Size = New System.Drawing.Size(79, 28)
        Me.Procurar.Text = "Executar"
        '
        'ConjuntoDocCusto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(458, 397)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "ConjuntoDocCusto"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Documentos Custo"
        Me.BarraFerramentas.ResumeLayout(false)
        Me.BarraFerramentas.PerformLayout
        Me.GB1.ResumeLayout(false)
        Me.GB1.PerformLayout
        Me.GBEstado.ResumeLayout(false)
        Me.GBEstado.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents TipoDocumento As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents CodTipoDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBDescrição As System.Windows.Forms.Label
    Friend WithEvents DscDocumento As System.Windows.Forms.TextBox
    Friend WithEvents GBEstado As System.Windows.Forms.GroupBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents SobreImputado As System.Windows.Forms.CheckBox
    Friend WithEvents Imputado As System.Windows.Forms.CheckBox
    Friend WithEvents ParcImputado As System.Windows.Forms.CheckBox
    Friend WithEvents NadaImputado As System.Windows.Forms.CheckBox
    Friend WithEvents DocArquivado As System.Windows.Forms.CheckBox

End Class
