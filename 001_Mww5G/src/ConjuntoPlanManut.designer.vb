<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConjuntoPlanManut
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConjuntoPlanManut))
        Me.BarraFerramentas = New System.Windows.Forms.ToolStrip()
        Me.LimparFiltro = New System.Windows.Forms.ToolStripButton()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Procurar = New System.Windows.Forms.ToolStripButton()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CodTipPrep = New System.Windows.Forms.TextBox()
        Me.TipPrep = New System.Windows.Forms.Button()
        Me.CodPlanManut = New System.Windows.Forms.TextBox()
        Me.LBCodPlanManut = New System.Windows.Forms.Label()
        Me.DscPlanManut = New System.Windows.Forms.TextBox()
        Me.LBDscPlanManut = New System.Windows.Forms.Label()
        Me.CodTipObjecto = New System.Windows.Forms.TextBox()
        Me.TipObjecto = New System.Windows.Forms.Button()
        Me.CBInactivo = New System.Windows.Forms.CheckBox()
        Me.CBBaixo = New System.Windows.Forms.CheckBox()
        Me.CBNormal = New System.Windows.Forms.CheckBox()
        Me.CBCritico = New System.Windows.Forms.CheckBox()
        Me.CBMuitoCritico = New System.Windows.Forms.CheckBox()
        Me.GBCriticidade = New System.Windows.Forms.GroupBox()
        Me.GBTarefas = New System.Windows.Forms.GroupBox()
        Me.CBTarefaFinal = New System.Windows.Forms.CheckBox()
        Me.CBTarefaPrevia = New System.Windows.Forms.CheckBox()
        Me.BarraFerramentas.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GBCriticidade.SuspendLayout()
        Me.GBTarefas.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarraFerramentas
        '
        Me.BarraFerramentas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BarraFerramentas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.BarraFerramentas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparFiltro, Me.Sep1, Me.Procurar, Me.Sep2})
        Me.BarraFerramentas.Location = New System.Drawing.Point(0, 0)
        Me.BarraFerramentas.Name = "BarraFerramentas"
        Me.BarraFerramentas.Size = New System.Drawing.Size(568, 31)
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
        Me.GB1.Controls.Add(Me.CodTipPrep)
        Me.GB1.Controls.Add(Me.TipPrep)
        Me.GB1.Controls.Add(Me.CodPlanManut)
        Me.GB1.Controls.Add(Me.LBCodPlanManut)
        Me.GB1.Controls.Add(Me.DscPlanManut)
        Me.GB1.Controls.Add(Me.LBDscPlanManut)
        Me.GB1.Controls.Add(Me.CodTipObjecto)
        Me.GB1.Controls.Add(Me.TipObjecto)
        Me.GB1.Location = New System.Drawing.Point(12, 34)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(544, 144)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CodTipPrep
        '
        Me.CodTipPrep.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipPrep.Location = New System.Drawing.Point(158, 102)
        Me.CodTipPrep.MaxLength = 5
        Me.CodTipPrep.Name = "CodTipPrep"
        Me.CodTipPrep.Size = New System.Drawing.Size(370, 20)
        Me.CodTipPrep.TabIndex = 7
        '
        'TipPrep
        '
        Me.TipPrep.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipPrep.Location = New System.Drawing.Point(12, 100)
        Me.TipPrep.Name = "TipPrep"
        Me.TipPrep.Size = New System.Drawing.Size(140, 23)
        Me.TipPrep.TabIndex = 6
        Me.TipPrep.Text = "Tipo Preparação"
        Me.TipPrep.UseVisualStyleBackColor = True
        '
        'CodPlanManut
        '
        Me.CodPlanManut.Location = New System.Drawing.Point(12, 32)
        Me.CodPlanManut.MaxLength = 12
        Me.CodPlanManut.Name = "CodPlanManut"
        Me.CodPlanManut.Size = New System.Drawing.Size(140, 20)
        Me.CodPlanManut.TabIndex = 1
        '
        'LBCodPlanManut
        '
        Me.LBCodPlanManut.AutoSize = True
        Me.LBCodPlanManut.Location = New System.Drawing.Point(9, 16)
        Me.LBCodPlanManut.Name = "LBCodPlanManut"
        Me.LBCodPlanManut.Size = New System.Drawing.Size(43, 13)
        Me.LBCodPlanManut.TabIndex = 0
        Me.LBCodPlanManut.Text = "Código:"
        '
        'DscPlanManut
        '
        Me.DscPlanManut.Location = New System.Drawing.Point(158, 32)
        Me.DscPlanManut.MaxLength = 75
        Me.DscPlanManut.Name = "DscPlanManut"
        Me.DscPlanManut.Size = New System.Drawing.Size(370, 20)
        Me.DscPlanManut.TabIndex = 3
        '
        'LBDscPlanManut
        '
        Me.LBDscPlanManut.AutoSize = True
        Me.LBDscPlanManut.Location = New System.Drawing.Point(155, 16)
        Me.LBDscPlanManut.Name = "LBDscPlanManut"
        Me.LBDscPlanManut.Size = New System.Drawing.Size(58, 13)
        Me.LBDscPlanManut.TabIndex = 2
        Me.LBDscPlanManut.Text = "Descrição:"
        '
        'CodTipObjecto
        '
        Me.CodTipObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipObjecto.Location = New System.Drawing.Point(158, 67)
        Me.CodTipObjecto.MaxLength = 5
        Me.CodTipObjecto.Name = "CodTipObjecto"
        Me.CodTipObjecto.Size = New System.Drawing.Size(370, 20)
        Me.CodTipObjecto.TabIndex = 5
        '
        'TipObjecto
        '
        Me.TipObjecto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.TipObjecto.Location = New System.Drawing.Point(12, 65)
        Me.TipObjecto.Name = "TipObjecto"
        Me.TipObjecto.Size = New System.Drawing.Size(140, 23)
        Me.TipObjecto.TabIndex = 4
        Me.TipObjecto.Text = "Tipo Objecto"
        Me.TipObjecto.UseVisualStyleBackColor = True
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(12, 30)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 0
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'CBBaixo
        '
        Me.CBBaixo.AutoSize = True
        Me.CBBaixo.Location = New System.Drawing.Point(12, 105)
        Me.CBBaixo.Name = "CBBaixo"
        Me.CBBaixo.Size = New System.Drawing.Size(52, 17)
        Me.CBBaixo.TabIndex = 3
        Me.CBBaixo.Text = "Baixo"
        Me.CBBaixo.UseVisualStyleBackColor = True
        '
        'CBNormal
        '
        Me.CBNormal.AutoSize = True
        Me.CBNormal.Location = New System.Drawing.Point(12, 80)
        Me.CBNormal.Name = "CBNormal"
        Me.CBNormal.Size = New System.Drawing.Size(59, 17)
        Me.CBNormal.TabIndex = 2
        Me.CBNormal.Text = "Normal"
        Me.CBNormal.UseVisualStyleBackColor = True
        '
        'CBCritico
        '
        Me.CBCritico.AutoSize = True
        Me.CBCritico.Location = New System.Drawing.Point(12, 55)
        Me.CBCritico.Name = "CBCritico"
        Me.CBCritico.Size = New System.Drawing.Size(57, 17)
        Me.CBCritico.TabIndex = 1
        Me.CBCritico.Text = "Crítico"
        Me.CBCritico.UseVisualStyleBackColor = True
        '
        'CBMuitoCritico
        '
        Me.CBMuitoCritico.AutoSize = True
        Me.CBMuitoCritico.Location = New System.Drawing.Point(12, 30)
        Me.CBMuitoCritico.Name = "CBMuitoCritico"
        Me.CBMuitoCritico.Size = New System.Drawing.Size(86, 17)
        Me.CBMuitoCritico.TabIndex = 0
        Me.CBMuitoCritico.Text = "Muito Crítico"
        Me.CBMuitoCritico.UseVisualStyleBackColor = True
        '
        'GBCriticidade
        '
        Me.GBCriticidade.Controls.Add(Me.CBMuitoCritico)
        Me.GBCriticidade.Controls.Add(Me.CBCritico)
        Me.GBCriticidade.Controls.Add(Me.CBNormal)
        Me.GBCriticidade.Controls.Add(Me.CBBaixo)
        Me.GBCriticidade.Location = New System.Drawing.Point(12, 184)
        Me.GBCriticidade.Name = "GBCriticidade"
        Me.GBCriticidade.Size = New System.Drawing.Size(264, 140)
        Me.GBCriticidade.TabIndex = 1
        Me.GBCriticidade.TabStop = False
        Me.GBCriticidade.Text = "Criticidade"
        '
        'GBTarefas
        '
        Me.GBTarefas.Controls.Add(Me.CBTarefaFinal)
        Me.GBTarefas.Controls.Add(Me.CBTarefaPrevia)
        Me.GBTarefas.Controls.Add(Me.CBInactivo)
        Me.GBTarefas.Location = New System.Drawing.Point(292, 184)
        Me.GBTarefas.Name = "GBTarefas"
        Me.GBTarefas.Size = New System.Drawing.Size(264, 140)
        Me.GBTarefas.TabIndex = 2
        Me.GBTarefas.TabStop = False
        Me.GBTarefas.Text = "Tarefa"
        '
        'CBTarefaFinal
        '
        Me.CBTarefaFinal.AutoSize = True
        Me.CBTarefaFinal.Location = New System.Drawing.Point(12, 80)
        Me.CBTarefaFinal.Name = "CBTarefaFinal"
        Me.CBTarefaFinal.Size = New System.Drawing.Size(138, 17)
        Me.CBTarefaFinal.TabIndex = 2
        Me.CBTarefaFinal.Text = "Tarefa Final Automática"
        Me.CBTarefaFinal.UseVisualStyleBackColor = True
        '
        'CBTarefaPrevia
        '
        Me.CBTarefaPrevia.AutoSize = True
        Me.CBTarefaPrevia.Location = New System.Drawing.Point(12, 55)
        Me.CBTarefaPrevia.Name = "CBTarefaPrevia"
        Me.CBTarefaPrevia.Size = New System.Drawing.Size(146, 17)
        Me.CBTarefaPrevia.TabIndex = 1
        Me.CBTarefaPrevia.Text = "Tarefa Prévia Automática"
        Me.CBTarefaPrevia.UseVisualStyleBackColor = True
        '
        'ConjuntoPlanManut
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(568, 337)
        Me.Controls.Add(Me.GBTarefas)
        Me.Controls.Add(Me.GBCriticidade)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.BarraFerramentas)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConjuntoPlanManut"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtro Biblioteca Fichas Manutenção"
        Me.BarraFerramentas.ResumeLayout(False)
        Me.BarraFerramentas.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBCriticidade.ResumeLayout(False)
        Me.GBCriticidade.PerformLayout()
        Me.GBTarefas.ResumeLayout(False)
        Me.GBTarefas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents TipObjecto As System.Windows.Forms.Button
    Friend WithEvents CodTipObjecto As System.Windows.Forms.TextBox
    Friend WithEvents DscPlanManut As System.Windows.Forms.TextBox
    Friend WithEvents LBDscPlanManut As System.Windows.Forms.Label
    Friend WithEvents CodPlanManut As System.Windows.Forms.TextBox
    Friend WithEvents LBCodPlanManut As System.Windows.Forms.Label
    Friend WithEvents CodTipPrep As System.Windows.Forms.TextBox
    Friend WithEvents TipPrep As System.Windows.Forms.Button
    Friend WithEvents CBBaixo As System.Windows.Forms.CheckBox
    Friend WithEvents CBNormal As System.Windows.Forms.CheckBox
    Friend WithEvents CBCritico As System.Windows.Forms.CheckBox
    Friend WithEvents CBMuitoCritico As System.Windows.Forms.CheckBox
    Friend WithEvents CBInactivo As System.Windows.Forms.CheckBox
    Friend WithEvents GBCriticidade As System.Windows.Forms.GroupBox
    Friend WithEvents GBTarefas As System.Windows.Forms.GroupBox
    Friend WithEvents CBTarefaFinal As System.Windows.Forms.CheckBox
    Friend WithEvents CBTarefaPrevia As System.Windows.Forms.CheckBox
End Class
