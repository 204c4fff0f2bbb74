<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoPlanosManutencao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoPlanosManutencao))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CBListagem = New System.Windows.Forms.CheckBox()
        Me.GBPlanoManutencao = New System.Windows.Forms.GroupBox()
        Me.CBSemOT = New System.Windows.Forms.CheckBox()
        Me.LBCodFMP = New System.Windows.Forms.Label()
        Me.CodFMP = New System.Windows.Forms.TextBox()
        Me.DscFMP = New System.Windows.Forms.TextBox()
        Me.LBDscFMP = New System.Windows.Forms.Label()
        Me.TipoTrabalho = New System.Windows.Forms.Button()
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox()
        Me.DscObjecto = New System.Windows.Forms.TextBox()
        Me.LBDscObjecto = New System.Windows.Forms.Label()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.CBInactivo = New System.Windows.Forms.CheckBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBPlanoManutencao.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(458, 31)
        Me.BarraFerramentas.TabIndex = 0
        '
        'LimparFiltro
        '
        Me.LimparFiltro.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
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
        Me.GB1.Controls.Add(Me.CBListagem)
        Me.GB1.Controls.Add(Me.GBPlanoManutencao)
        Me.GB1.Controls.Add(Me.TipoTrabalho)
        Me.GB1.Controls.Add(Me.CodTipoTrabalho)
        Me.GB1.Controls.Add(Me.DscObjecto)
        Me.GB1.Controls.Add(Me.LBDscObjecto)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(436, 300)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CBListagem
        '
        Me.CBListagem.AutoSize = True
        Me.CBListagem.Location = New System.Drawing.Point(118, 20)
        Me.CBListagem.Name = "CBListagem"
        Me.CBListagem.Size = New System.Drawing.Size(93, 17)
        Me.CBListagem.TabIndex = 0
        Me.CBListagem.Text = "Lista Objectos"
        Me.CBListagem.UseVisualStyleBackColor = True
        '
        'GBPlanoManutencao
        '
        Me.GBPlanoManutencao.Controls.Add(Me.CBInactivo)
        Me.GBPlanoManutencao.Controls.Add(Me.CBSemOT)
        Me.GBPlanoManutencao.Controls.Add(Me.LBCodFMP)
        Me.GBPlanoManutencao.Controls.Add(Me.CodFMP)
        Me.GBPlanoManutencao.Controls.Add(Me.DscFMP)
        Me.GBPlanoManutencao.Controls.Add(Me.LBDscFMP)
        Me.GBPlanoManutencao.Location = New System.Drawing.Point(12, 167)
        Me.GBPlanoManutencao.Name = "GBPlanoManutencao"
        Me.GBPlanoManutencao.Size = New System.Drawing.Size(406, 120)
        Me.GBPlanoManutencao.TabIndex = 7
        Me.GBPlanoManutencao.TabStop = False
        Me.GBPlanoManutencao.Text = "Plano Manutenção"
        '
        'CBSemOT
        '
        Me.CBSemOT.AutoSize = True
        Me.CBSemOT.Location = New System.Drawing.Point(19, 70)
        Me.CBSemOT.Name = "CBSemOT"
        Me.CBSemOT.Size = New System.Drawing.Size(185, 17)
        Me.CBSemOT.TabIndex = 4
        Me.CBSemOT.Text = "Sem Ordens Trabalho associadas"
        Me.CBSemOT.UseVisualStyleBackColor = True
        '
        'LBCodFMP
        '
        Me.LBCodFMP.AutoSize = True
        Me.LBCodFMP.Location = New System.Drawing.Point(16, 24)
        Me.LBCodFMP.Name = "LBCodFMP"
        Me.LBCodFMP.Size = New System.Drawing.Size(43, 13)
        Me.LBCodFMP.TabIndex = 0
        Me.LBCodFMP.Text = "Código:"
        '
        'CodFMP
        '
        Me.CodFMP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFMP.Location = New System.Drawing.Point(19, 40)
        Me.CodFMP.MaxLength = 10
        Me.CodFMP.Name = "CodFMP"
        Me.CodFMP.Size = New System.Drawing.Size(81, 20)
        Me.CodFMP.TabIndex = 1
        '
        'DscFMP
        '
        Me.DscFMP.Location = New System.Drawing.Point(106, 40)
        Me.DscFMP.MaxLength = 30
        Me.DscFMP.Name = "DscFMP"
        Me.DscFMP.Size = New System.Drawing.Size(280, 20)
        Me.DscFMP.TabIndex = 3
        '
        'LBDscFMP
        '
        Me.LBDscFMP.AutoSize = True
        Me.LBDscFMP.Location = New System.Drawing.Point(103, 24)
        Me.LBDscFMP.Name = "LBDscFMP"
        Me.LBDscFMP.Size = New System.Drawing.Size(58, 13)
        Me.LBDscFMP.TabIndex = 2
        Me.LBDscFMP.Text = "Descrição:"
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipoTrabalho.Location = New System.Drawing.Point(12, 125)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(100, 23)
        Me.TipoTrabalho.TabIndex = 5
        Me.TipoTrabalho.Text = "Tipo Trabalho"
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(118, 127)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(300, 20)
        Me.CodTipoTrabalho.TabIndex = 6
        '
        'DscObjecto
        '
        Me.DscObjecto.Location = New System.Drawing.Point(118, 92)
        Me.DscObjecto.MaxLength = 50
        Me.DscObjecto.Name = "DscObjecto"
        Me.DscObjecto.Size = New System.Drawing.Size(300, 20)
        Me.DscObjecto.TabIndex = 4
        '
        'LBDscObjecto
        '
        Me.LBDscObjecto.AutoSize = True
        Me.LBDscObjecto.Location = New System.Drawing.Point(115, 76)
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
        Me.Objecto.Size = New System.Drawing.Size(100, 23)
        Me.Objecto.TabIndex = 1
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(118, 52)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(300, 20)
        Me.CodObjecto.TabIndex = 2
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(19, 90)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 5
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'ConjuntoPlanosManutencao
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(458, 345)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoPlanosManutencao"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Planos Manutenção"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBPlanoManutencao.ResumeLayout(False)
        Me.GBPlanoManutencao.PerformLayout()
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
    Friend WithEvents TipoTrabalho As System.Windows.Forms.Button
    Friend WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents DscFMP As System.Windows.Forms.TextBox
    Friend WithEvents LBDscFMP As System.Windows.Forms.Label
    Friend WithEvents CodFMP As System.Windows.Forms.TextBox
    Friend WithEvents GBPlanoManutencao As System.Windows.Forms.GroupBox
    Friend WithEvents LBCodFMP As System.Windows.Forms.Label
    Friend WithEvents CBListagem As System.Windows.Forms.CheckBox
    Friend WithEvents CBSemOT As System.Windows.Forms.CheckBox
    Friend WithEvents CBInactivo As System.Windows.Forms.CheckBox
End Class
