<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoDocumentos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoDocumentos))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CodDocumento = New System.Windows.Forms.TextBox()
        Me.LBCodDocumento = New System.Windows.Forms.Label()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
        Me.CBEstadoDoc = New System.Windows.Forms.CheckBox()
        Me.CBDataVazia = New System.Windows.Forms.CheckBox()
        Me.CBDataVermelha = New System.Windows.Forms.CheckBox()
        Me.CBDataAmarela = New System.Windows.Forms.CheckBox()
        Me.CBDataVerde = New System.Windows.Forms.CheckBox()
        Me.CBData = New System.Windows.Forms.CheckBox()
        Me.DscDocumento = New System.Windows.Forms.TextBox()
        Me.LBDscDocumento = New System.Windows.Forms.Label()
        Me.DscObjecto = New System.Windows.Forms.TextBox()
        Me.LBDscObjecto = New System.Windows.Forms.Label()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(428, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LimparFiltro.Image = CType(resources.GetObject("LimparFiltro.Image"), System.Drawing.Image)
        Me.LimparFiltro.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LimparFiltro.Name = "LimparFiltro"
        Me.LimparFiltro.Size = New System.Drawing.Size(78, 28)
        Me.LimparFiltro.Text = "Limpar Filtro"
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
        'GB1
        '
        Me.GB1.Controls.Add(Me.CodDocumento)
        Me.GB1.Controls.Add(Me.LBCodDocumento)
        Me.GB1.Controls.Add(Me.CBListagem)
        Me.GB1.Controls.Add(Me.CBEstadoDoc)
        Me.GB1.Controls.Add(Me.CBDataVazia)
        Me.GB1.Controls.Add(Me.CBDataVermelha)
        Me.GB1.Controls.Add(Me.CBDataAmarela)
        Me.GB1.Controls.Add(Me.CBDataVerde)
        Me.GB1.Controls.Add(Me.CBData)
        Me.GB1.Controls.Add(Me.DscDocumento)
        Me.GB1.Controls.Add(Me.LBDscDocumento)
        Me.GB1.Controls.Add(Me.DscObjecto)
        Me.GB1.Controls.Add(Me.LBDscObjecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(404, 292)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CodDocumento
        '
        Me.CodDocumento.Location = New System.Drawing.Point(12, 132)
        Me.CodDocumento.MaxLength = 25
        Me.CodDocumento.Name = "CodDocumento"
        Me.CodDocumento.Size = New System.Drawing.Size(120, 20)
        Me.CodDocumento.TabIndex = 6
        '
        'LBCodDocumento
        '
        Me.LBCodDocumento.AutoSize = True
        Me.LBCodDocumento.Location = New System.Drawing.Point(9, 116)
        Me.LBCodDocumento.Name = "LBCodDocumento"
        Me.LBCodDocumento.Size = New System.Drawing.Size(101, 13)
        Me.LBCodDocumento.TabIndex = 5
        Me.LBCodDocumento.Text = "Código Documento:"
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(108, 20)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(93, 17)
        Me.CBListagem.TabIndex = 0
        Me.CBListagem.Text = "Lista Objectos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'CBEstadoDoc
        '
        Me.CBEstadoDoc.AutoSize = True
        Me.CBEstadoDoc.Location = New System.Drawing.Point(235, 170)
        Me.CBEstadoDoc.Name = "CBEstadoDoc"
        Me.CBEstadoDoc.Size = New System.Drawing.Size(122, 17)
        Me.CBEstadoDoc.TabIndex = 14
        Me.CBEstadoDoc.Text = "Documento Inactivo"
        Me.CBEstadoDoc.UseVisualStyleBackColor = True
        '
        'CBDataVazia
        '
        Me.CBDataVazia.AutoSize = True
        Me.CBDataVazia.Location = New System.Drawing.Point(35, 255)
        Me.CBDataVazia.Name = "CBDataVazia"
        Me.CBDataVazia.Size = New System.Drawing.Size(111, 17)
        Me.CBDataVazia.TabIndex = 13
        Me.CBDataVazia.Text = "Sem data definida"
        Me.CBDataVazia.UseVisualStyleBackColor = True
        '
        'CBDataVermelha
        '
        Me.CBDataVermelha.AutoSize = True
        Me.CBDataVermelha.Location = New System.Drawing.Point(35, 235)
        Me.CBDataVermelha.Name = "CBDataVermelha"
        Me.CBDataVermelha.Size = New System.Drawing.Size(90, 17)
        Me.CBDataVermelha.TabIndex = 12
        Me.CBDataVermelha.Text = "Fora validade"
        Me.CBDataVermelha.UseVisualStyleBackColor = True
        '
        'CBDataAmarela
        '
        Me.CBDataAmarela.AutoSize = True
        Me.CBDataAmarela.Location = New System.Drawing.Point(35, 215)
        Me.CBDataAmarela.Name = "CBDataAmarela"
        Me.CBDataAmarela.Size = New System.Drawing.Size(174, 17)
        Me.CBDataAmarela.TabIndex = 11
        Me.CBDataAmarela.Text = "A terminar nos próximos 30 dias"
        Me.CBDataAmarela.UseVisualStyleBackColor = True
        '
        'CBDataVerde
        '
        Me.CBDataVerde.AutoSize = True
        Me.CBDataVerde.Location = New System.Drawing.Point(35, 195)
        Me.CBDataVerde.Name = "CBDataVerde"
        Me.CBDataVerde.Size = New System.Drawing.Size(101, 17)
        Me.CBDataVerde.TabIndex = 10
        Me.CBDataVerde.Text = "Dentro validade"
        Me.CBDataVerde.UseVisualStyleBackColor = True
        '
        'CBData
        '
        Me.CBData.AutoSize = True
        Me.CBData.Location = New System.Drawing.Point(16, 170)
        Me.CBData.Name = "CBData"
        Me.CBData.Size = New System.Drawing.Size(112, 17)
        Me.CBData.TabIndex = 9
        Me.CBData.Text = "Por Data Validade"
        Me.CBData.UseVisualStyleBackColor = True
        '
        'DscDocumento
        '
        Me.DscDocumento.Location = New System.Drawing.Point(138, 132)
        Me.DscDocumento.MaxLength = 60
        Me.DscDocumento.Name = "DscDocumento"
        Me.DscDocumento.Size = New System.Drawing.Size(250, 20)
        Me.DscDocumento.TabIndex = 8
        '
        'LBDscDocumento
        '
        Me.LBDscDocumento.AutoSize = True
        Me.LBDscDocumento.Location = New System.Drawing.Point(135, 116)
        Me.LBDscDocumento.Name = "LBDscDocumento"
        Me.LBDscDocumento.Size = New System.Drawing.Size(116, 13)
        Me.LBDscDocumento.TabIndex = 7
        Me.LBDscDocumento.Text = "Descrição Documento:"
        '
        'DscObjecto
        '
        Me.DscObjecto.Location = New System.Drawing.Point(12, 92)
        Me.DscObjecto.MaxLength = 50
        Me.DscObjecto.Name = "DscObjecto"
        Me.DscObjecto.Size = New System.Drawing.Size(376, 20)
        Me.DscObjecto.TabIndex = 4
        '
        'LBDscObjecto
        '
        Me.LBDscObjecto.AutoSize = True
        Me.LBDscObjecto.Location = New System.Drawing.Point(9, 76)
        Me.LBDscObjecto.Name = "LBDscObjecto"
        Me.LBDscObjecto.Size = New System.Drawing.Size(98, 13)
        Me.LBDscObjecto.TabIndex = 3
        Me.LBDscObjecto.Text = "Descrição Objecto:"
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 52)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(280, 20)
        Me.CodObjecto.TabIndex = 2
        '
        'Objecto
        '
        Me.Objecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Objecto.Location = New System.Drawing.Point(12, 50)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 1
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'ConjuntoDocumentos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(428, 340)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoDocumentos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Documentos"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As ToolStrip
    Friend WithEvents Procurar As ToolStripButton
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents LimparFiltro As ToolStripButton
    Friend WithEvents Sep2 As ToolStripSeparator
    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Objecto As Button
    Friend WithEvents CodObjecto As TextBox
    Friend WithEvents DscObjecto As TextBox
    Friend WithEvents LBDscObjecto As Label
    Friend WithEvents CBDataVazia As CheckBox
    Friend WithEvents CBDataVermelha As CheckBox
    Friend WithEvents CBDataAmarela As CheckBox
    Friend WithEvents CBDataVerde As CheckBox
    Friend WithEvents CBData As CheckBox
    Friend WithEvents DscDocumento As TextBox
    Friend WithEvents LBDscDocumento As Label
    Friend WithEvents CBEstadoDoc As CheckBox
    Friend WithEvents CBListagem As CheckBox
    Friend WithEvents CodDocumento As TextBox
    Friend WithEvents LBCodDocumento As Label
End Class
