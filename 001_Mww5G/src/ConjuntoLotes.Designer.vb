<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoLotes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoLotes))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.Limpar = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CBLoteComSaldo = New System.Windows.Forms.CheckBox()
        Me.CBLoteSemSaldo = New System.Windows.Forms.CheckBox()
        Me.CodLote = New System.Windows.Forms.TextBox()
        Me.LBCodLote = New System.Windows.Forms.Label()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.DataFim = New WindowsControl.DateControl()
        Me.DataInicio = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBDE = New System.Windows.Forms.Label()
        Me.LBA = New System.Windows.Forms.Label()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Limpar, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(468, 31)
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
        Me.GB1.Controls.Add(Me.CBLoteComSaldo)
        Me.GB1.Controls.Add(Me.CBLoteSemSaldo)
        Me.GB1.Controls.Add(Me.CodLote)
        Me.GB1.Controls.Add(Me.LBCodLote)
        Me.GB1.Controls.Add(Me.CBListagem)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.DataFim)
        Me.GB1.Controls.Add(Me.DataInicio)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBDE)
        Me.GB1.Controls.Add(Me.LBA)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(444, 180)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBLoteComSaldo
        '
        Me.CBLoteComSaldo.AutoSize = True
        Me.CBLoteComSaldo.Location = New System.Drawing.Point(16, 147)
        Me.CBLoteComSaldo.Name = "CBLoteComSaldo"
        Me.CBLoteComSaldo.Size = New System.Drawing.Size(178, 17)
        Me.CBLoteComSaldo.TabIndex = 11
        Me.CBLoteComSaldo.Text = "Visualizar Lotes com Existências"
        Me.CBLoteComSaldo.UseVisualStyleBackColor = True
        '
        'CBLoteSemSaldo
        '
        Me.CBLoteSemSaldo.AutoSize = True
        Me.CBLoteSemSaldo.Location = New System.Drawing.Point(16, 122)
        Me.CBLoteSemSaldo.Name = "CBLoteSemSaldo"
        Me.CBLoteSemSaldo.Size = New System.Drawing.Size(177, 17)
        Me.CBLoteSemSaldo.TabIndex = 10
        Me.CBLoteSemSaldo.Text = "Visualizar Lotes sem Existências"
        Me.CBLoteSemSaldo.UseVisualStyleBackColor = True
        '
        'CodLote
        '
        Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLote.Location = New System.Drawing.Point(16, 92)
        Me.CodLote.MaxLength = 20
        Me.CodLote.Name = "CodLote"
        Me.CodLote.Size = New System.Drawing.Size(100, 20)
        Me.CodLote.TabIndex = 4
        '
        'LBCodLote
        '
        Me.LBCodLote.AutoSize = True
        Me.LBCodLote.Location = New System.Drawing.Point(13, 76)
        Me.LBCodLote.Name = "LBCodLote"
        Me.LBCodLote.Size = New System.Drawing.Size(67, 13)
        Me.LBCodLote.TabIndex = 3
        Me.LBCodLote.Text = "Código Lote:"
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(122, 22)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(83, 17)
        Me.CBListagem.TabIndex = 0
        Me.CBListagem.Text = "Lista Artigos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(122, 52)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(300, 20)
        Me.CodArtigo.TabIndex = 2
        '
        'Artigo
        '
        Me.Artigo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Artigo.Location = New System.Drawing.Point(16, 50)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(100, 23)
        Me.Artigo.TabIndex = 1
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'DataFim
        '
        Me.DataFim.DateValue = ""
        Me.DataFim.Location = New System.Drawing.Point(337, 92)
        Me.DataFim.Name = "DataFim"
        Me.DataFim.ReadOnlyDate = False
        Me.DataFim.Size = New System.Drawing.Size(85, 20)
        Me.DataFim.TabIndex = 9
        '
        'DataInicio
        '
        Me.DataInicio.DateValue = ""
        Me.DataInicio.Location = New System.Drawing.Point(231, 92)
        Me.DataInicio.Name = "DataInicio"
        Me.DataInicio.ReadOnlyDate = False
        Me.DataInicio.Size = New System.Drawing.Size(85, 20)
        Me.DataInicio.TabIndex = 7
        '
        'LBData
        '
        Me.LBData.Location = New System.Drawing.Point(122, 89)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(100, 23)
        Me.LBData.TabIndex = 5
        Me.LBData.Text = "Data Validade:"
        Me.LBData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDE
        '
        Me.LBDE.AutoSize = True
        Me.LBDE.Location = New System.Drawing.Point(228, 76)
        Me.LBDE.Name = "LBDE"
        Me.LBDE.Size = New System.Drawing.Size(24, 13)
        Me.LBDE.TabIndex = 6
        Me.LBDE.Text = "De:"
        '
        'LBA
        '
        Me.LBA.AutoSize = True
        Me.LBA.Location = New System.Drawing.Point(334, 76)
        Me.LBA.Name = "LBA"
        Me.LBA.Size = New System.Drawing.Size(17, 13)
        Me.LBA.TabIndex = 8
        Me.LBA.Text = "A:"
        '
        'ConjuntoLotes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(468, 225)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoLotes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Lotes"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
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
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents CodLote As System.Windows.Forms.TextBox
    Friend WithEvents LBCodLote As System.Windows.Forms.Label
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CBLoteSemSaldo As System.Windows.Forms.CheckBox
    Friend WithEvents CBLoteComSaldo As System.Windows.Forms.CheckBox
End Class
