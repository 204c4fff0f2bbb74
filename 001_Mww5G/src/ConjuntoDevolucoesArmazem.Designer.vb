<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoDevolucoesArmazem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoDevolucoesArmazem))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBDocCusto = New System.Windows.Forms.GroupBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.LBDescricao = New System.Windows.Forms.Label()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.CodTipoDocumento = New System.Windows.Forms.TextBox()
        Me.TipoDocumento = New System.Windows.Forms.Button()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.OT = New System.Windows.Forms.Button()
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.GBDevolucaoArmazem = New System.Windows.Forms.GroupBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.CBCliente = New System.Windows.Forms.CheckBox()
        Me.Cliente = New System.Windows.Forms.Button()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.CBCentroCusto = New System.Windows.Forms.CheckBox()
        Me.CentroCusto = New System.Windows.Forms.Button()
        Me.CodCentroCusto = New System.Windows.Forms.TextBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.BarraFerramentas.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.GBDevolucaoArmazem.SuspendLayout()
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
        'GBDocCusto
        '
        Me.GBDocCusto.Controls.Add(Me.LBRef02)
        Me.GBDocCusto.Controls.Add(Me.LBRef01)
        Me.GBDocCusto.Controls.Add(Me.Ref02)
        Me.GBDocCusto.Controls.Add(Me.Ref01)
        Me.GBDocCusto.Controls.Add(Me.LBRefDocumento)
        Me.GBDocCusto.Controls.Add(Me.LBDescricao)
        Me.GBDocCusto.Controls.Add(Me.DscDocumento)
        Me.GBDocCusto.Controls.Add(Me.LB1)
        Me.GBDocCusto.Controls.Add(Me.RefDocumento)
        Me.GBDocCusto.Controls.Add(Me.CodTipoDocumento)
        Me.GBDocCusto.Controls.Add(Me.TipoDocumento)
        Me.GBDocCusto.Location = New System.Drawing.Point(12, 34)
        Me.GBDocCusto.Name = "GBDocCusto"
        Me.GBDocCusto.Size = New System.Drawing.Size(474, 150)
        Me.GBDocCusto.TabIndex = 1
        Me.GBDocCusto.TabStop = False
        Me.GBDocCusto.Text = "Documento Custo"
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
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Location = New System.Drawing.Point(115, 96)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(116, 13)
        Me.LBDescricao.TabIndex = 9
        Me.LBDescricao.Text = "Descrição Documento:"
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
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 140)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 9
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 142)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(340, 20)
        Me.CodObjecto.TabIndex = 10
        '
        'OT
        '
        Me.OT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OT.Location = New System.Drawing.Point(12, 105)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(100, 23)
        Me.OT.TabIndex = 7
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'CodOT
        '
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Location = New System.Drawing.Point(118, 107)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(340, 20)
        Me.CodOT.TabIndex = 8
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
        'GBDevolucaoArmazem
        '
        Me.GBDevolucaoArmazem.Controls.Add(Me.Objecto)
        Me.GBDevolucaoArmazem.Controls.Add(Me.Rubrica)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CodRubrica)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CodObjecto)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CBCliente)
        Me.GBDevolucaoArmazem.Controls.Add(Me.Cliente)
        Me.GBDevolucaoArmazem.Controls.Add(Me.OT)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CodCliente)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CodOT)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CBCentroCusto)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CentroCusto)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CodCentroCusto)
        Me.GBDevolucaoArmazem.Controls.Add(Me.Artigo)
        Me.GBDevolucaoArmazem.Controls.Add(Me.CodArtigo)
        Me.GBDevolucaoArmazem.Controls.Add(Me.DataInicio)
        Me.GBDevolucaoArmazem.Controls.Add(Me.LBA)
        Me.GBDevolucaoArmazem.Controls.Add(Me.LBDE)
        Me.GBDevolucaoArmazem.Controls.Add(Me.LBData)
        Me.GBDevolucaoArmazem.Controls.Add(Me.DataFim)
        Me.GBDevolucaoArmazem.Location = New System.Drawing.Point(12, 200)
        Me.GBDevolucaoArmazem.Name = "GBDevolucaoArmazem"
        Me.GBDevolucaoArmazem.Size = New System.Drawing.Size(474, 288)
        Me.GBDevolucaoArmazem.TabIndex = 2
        Me.GBDevolucaoArmazem.TabStop = False
        Me.GBDevolucaoArmazem.Text = "Devolução Armazém"
        '
        'Rubrica
        '
        Me.Rubrica.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Rubrica.Location = New System.Drawing.Point(12, 245)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 17
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 247)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(340, 20)
        Me.CodRubrica.TabIndex = 18
        '
        'CBCliente
        '
        Me.CBCliente.AutoSize = True
        Me.CBCliente.Location = New System.Drawing.Point(12, 214)
        Me.CBCliente.Name = "CBCliente"
        Me.CBCliente.Size = New System.Drawing.Size(15, 14)
        Me.CBCliente.TabIndex = 14
        Me.CBCliente.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(32, 210)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(80, 23)
        Me.Cliente.TabIndex = 15
        Me.Cliente.Text = "Cliente"
        Me.Cliente.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCliente.Location = New System.Drawing.Point(118, 212)
        Me.CodCliente.MaxLength = 10
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(340, 20)
        Me.CodCliente.TabIndex = 16
        '
        'CBCentroCusto
        '
        Me.CBCentroCusto.AutoSize = True
        Me.CBCentroCusto.Location = New System.Drawing.Point(12, 179)
        Me.CBCentroCusto.Name = "CBCentroCusto"
        Me.CBCentroCusto.Size = New System.Drawing.Size(15, 14)
        Me.CBCentroCusto.TabIndex = 11
        Me.CBCentroCusto.UseVisualStyleBackColor = True
        '
        'CentroCusto
        '
        Me.CentroCusto.Location = New System.Drawing.Point(32, 175)
        Me.CentroCusto.Name = "CentroCusto"
        Me.CentroCusto.Size = New System.Drawing.Size(80, 23)
        Me.CentroCusto.TabIndex = 12
        Me.CentroCusto.Text = "C. Custo"
        Me.CentroCusto.UseVisualStyleBackColor = True
        '
        'CodCentroCusto
        '
        Me.CodCentroCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCentroCusto.Location = New System.Drawing.Point(118, 177)
        Me.CodCentroCusto.MaxLength = 20
        Me.CodCentroCusto.Name = "CodCentroCusto"
        Me.CodCentroCusto.Size = New System.Drawing.Size(340, 20)
        Me.CodCentroCusto.TabIndex = 13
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
        'ConjuntoDevolucoesArmazem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(498, 505)
        Me.Controls.Add(Me.GBDevolucaoArmazem)
        Me.Controls.Add(Me.GBDocCusto)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoDevolucoesArmazem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Devoluções Armazem"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.GBDevolucaoArmazem.ResumeLayout(False)
        Me.GBDevolucaoArmazem.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBDocCusto As System.Windows.Forms.GroupBox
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
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents GBDevolucaoArmazem As System.Windows.Forms.GroupBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CBCliente As System.Windows.Forms.CheckBox
    Friend WithEvents Cliente As System.Windows.Forms.Button
    Friend WithEvents CodCliente As System.Windows.Forms.TextBox
    Friend WithEvents CBCentroCusto As System.Windows.Forms.CheckBox
    Friend WithEvents CentroCusto As System.Windows.Forms.Button
    Friend WithEvents CodCentroCusto As System.Windows.Forms.TextBox
End Class
