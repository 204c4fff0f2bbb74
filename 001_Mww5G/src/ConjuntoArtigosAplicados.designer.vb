<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoArtigosAplicados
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoArtigosAplicados))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.Procurar = New System.Windows.Forms.ToolStripButton
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBListagem = New System.Windows.Forms.CheckBox
        Me.SubFamilia = New System.Windows.Forms.Button
        Me.CodSubFamilia = New System.Windows.Forms.TextBox
        Me.Familia = New System.Windows.Forms.Button
        Me.CodFamilia = New System.Windows.Forms.TextBox
        Me.Classe = New System.Windows.Forms.Button
        Me.CodClasse = New System.Windows.Forms.TextBox
        Me.DscArtigo = New System.Windows.Forms.TextBox
        Me.LBDscArtigo = New System.Windows.Forms.Label
        Me.DscObjecto = New System.Windows.Forms.TextBox
        Me.LBDscObjecto = New System.Windows.Forms.Label
        Me.Objecto = New System.Windows.Forms.Button
        Me.CodObjecto = New System.Windows.Forms.TextBox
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
        Me.GB1.Controls.Add(Me.CBListagem)
        Me.GB1.Controls.Add(Me.SubFamilia)
        Me.GB1.Controls.Add(Me.CodSubFamilia)
        Me.GB1.Controls.Add(Me.Familia)
        Me.GB1.Controls.Add(Me.CodFamilia)
        Me.GB1.Controls.Add(Me.Classe)
        Me.GB1.Controls.Add(Me.CodClasse)
        Me.GB1.Controls.Add(Me.DscArtigo)
        Me.GB1.Controls.Add(Me.LBDscArtigo)
        Me.GB1.Controls.Add(Me.DscObjecto)
        Me.GB1.Controls.Add(Me.LBDscObjecto)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(404, 278)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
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
        'SubFamilia
        '
        Me.SubFamilia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SubFamilia.Location = New System.Drawing.Point(12, 235)
        Me.SubFamilia.Name = "SubFamilia"
        Me.SubFamilia.Size = New System.Drawing.Size(90, 23)
        Me.SubFamilia.TabIndex = 11
        Me.SubFamilia.Text = "Sub-Família"
        Me.SubFamilia.UseVisualStyleBackColor = True
        '
        'CodSubFamilia
        '
        Me.CodSubFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodSubFamilia.Location = New System.Drawing.Point(108, 237)
        Me.CodSubFamilia.MaxLength = 5
        Me.CodSubFamilia.Name = "CodSubFamilia"
        Me.CodSubFamilia.Size = New System.Drawing.Size(280, 20)
        Me.CodSubFamilia.TabIndex = 12
        '
        'Familia
        '
        Me.Familia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Familia.Location = New System.Drawing.Point(12, 200)
        Me.Familia.Name = "Familia"
        Me.Familia.Size = New System.Drawing.Size(90, 23)
        Me.Familia.TabIndex = 9
        Me.Familia.Text = "Família"
        Me.Familia.UseVisualStyleBackColor = True
        '
        'CodFamilia
        '
        Me.CodFamilia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFamilia.Location = New System.Drawing.Point(108, 202)
        Me.CodFamilia.MaxLength = 5
        Me.CodFamilia.Name = "CodFamilia"
        Me.CodFamilia.Size = New System.Drawing.Size(280, 20)
        Me.CodFamilia.TabIndex = 10
        '
        'Classe
        '
        Me.Classe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Classe.Location = New System.Drawing.Point(12, 165)
        Me.Classe.Name = "Classe"
        Me.Classe.Size = New System.Drawing.Size(90, 23)
        Me.Classe.TabIndex = 7
        Me.Classe.Text = "Classe"
        Me.Classe.UseVisualStyleBackColor = True
        '
        'CodClasse
        '
        Me.CodClasse.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodClasse.Location = New System.Drawing.Point(108, 167)
        Me.CodClasse.MaxLength = 5
        Me.CodClasse.Name = "CodClasse"
        Me.CodClasse.Size = New System.Drawing.Size(280, 20)
        Me.CodClasse.TabIndex = 8
        '
        'DscArtigo
        '
        Me.DscArtigo.Location = New System.Drawing.Point(12, 132)
        Me.DscArtigo.MaxLength = 50
        Me.DscArtigo.Name = "DscArtigo"
        Me.DscArtigo.Size = New System.Drawing.Size(376, 20)
        Me.DscArtigo.TabIndex = 6
        '
        'LBDscArtigo
        '
        Me.LBDscArtigo.AutoSize = True
        Me.LBDscArtigo.Location = New System.Drawing.Point(9, 116)
        Me.LBDscArtigo.Name = "LBDscArtigo"
        Me.LBDscArtigo.Size = New System.Drawing.Size(88, 13)
        Me.LBDscArtigo.TabIndex = 5
        Me.LBDscArtigo.Text = "Descrição Artigo:"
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
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(108, 52)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(280, 20)
        Me.CodObjecto.TabIndex = 2
        '
        'ConjuntoArtigosAplicados
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(428, 326)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoArtigosAplicados"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Artigos Aplicados"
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
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents DscObjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscObjecto As System.Windows.Forms.Label
    Friend WithEvents SubFamilia As System.Windows.Forms.Button
    Friend WithEvents CodSubFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Classe As System.Windows.Forms.Button
    Friend WithEvents CodClasse As System.Windows.Forms.TextBox
    Friend WithEvents DscArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBDscArtigo As System.Windows.Forms.Label
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
End Class
