<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlanoTrabalhos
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
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CBPlanoTrabalhos = New System.Windows.Forms.ComboBox()
        Me.CBPlaneado = New System.Windows.Forms.CheckBox()
        Me.CBSistematico = New System.Windows.Forms.CheckBox()
        Me.LBTipoTrabalho = New System.Windows.Forms.Label()
        Me.CBNaoPlaneado = New System.Windows.Forms.CheckBox()
        Me.Ano = New System.Windows.Forms.TextBox()
        Me.LBAno = New System.Windows.Forms.Label()
        Me.LBObjectos = New System.Windows.Forms.Label()
        Me.GBRelatorio = New System.Windows.Forms.GroupBox()
        Me.CBCustosPlaneados = New System.Windows.Forms.ComboBox()
        Me.OpCustosPlaneados = New System.Windows.Forms.RadioButton()
        Me.OpPlanoTrabalhos = New System.Windows.Forms.RadioButton()
        Me.Texto = New System.Windows.Forms.Button()
        Me.GBListagem = New System.Windows.Forms.GroupBox()
        Me.ParaImpressora = New System.Windows.Forms.RadioButton()
        Me.ParaEcra = New System.Windows.Forms.RadioButton()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.CBMaoObra = New System.Windows.Forms.ComboBox()
        Me.OpMaoObra = New System.Windows.Forms.RadioButton()
        Me.CBMateriais = New System.Windows.Forms.ComboBox()
        Me.OpMateriais = New System.Windows.Forms.RadioButton()
        Me.GB1.SuspendLayout()
        Me.GBRelatorio.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.CBPlaneado)
        Me.GB1.Controls.Add(Me.CBSistematico)
        Me.GB1.Controls.Add(Me.LBTipoTrabalho)
        Me.GB1.Controls.Add(Me.CBNaoPlaneado)
        Me.GB1.Controls.Add(Me.Ano)
        Me.GB1.Controls.Add(Me.LBAno)
        Me.GB1.Controls.Add(Me.LBObjectos)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(400, 122)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBPlanoTrabalhos
        '
        Me.CBPlanoTrabalhos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoTrabalhos.FormattingEnabled = True
        Me.CBPlanoTrabalhos.Location = New System.Drawing.Point(158, 23)
        Me.CBPlanoTrabalhos.Name = "CBPlanoTrabalhos"
        Me.CBPlanoTrabalhos.Size = New System.Drawing.Size(160, 21)
        Me.CBPlanoTrabalhos.TabIndex = 1
        '
        'CBPlaneado
        '
        Me.CBPlaneado.AutoSize = True
        Me.CBPlaneado.Location = New System.Drawing.Point(143, 88)
        Me.CBPlaneado.Name = "CBPlaneado"
        Me.CBPlaneado.Size = New System.Drawing.Size(76, 17)
        Me.CBPlaneado.TabIndex = 5
        Me.CBPlaneado.Text = "Planeados"
        Me.CBPlaneado.UseVisualStyleBackColor = True
        '
        'CBSistematico
        '
        Me.CBSistematico.AutoSize = True
        Me.CBSistematico.Location = New System.Drawing.Point(18, 88)
        Me.CBSistematico.Name = "CBSistematico"
        Me.CBSistematico.Size = New System.Drawing.Size(85, 17)
        Me.CBSistematico.TabIndex = 4
        Me.CBSistematico.Text = "Sistemáticos"
        Me.CBSistematico.UseVisualStyleBackColor = True
        '
        'LBTipoTrabalho
        '
        Me.LBTipoTrabalho.AutoSize = True
        Me.LBTipoTrabalho.Location = New System.Drawing.Point(15, 68)
        Me.LBTipoTrabalho.Name = "LBTipoTrabalho"
        Me.LBTipoTrabalho.Size = New System.Drawing.Size(76, 13)
        Me.LBTipoTrabalho.TabIndex = 3
        Me.LBTipoTrabalho.Text = "Tipo Trabalho:"
        '
        'CBNaoPlaneado
        '
        Me.CBNaoPlaneado.AutoSize = True
        Me.CBNaoPlaneado.Location = New System.Drawing.Point(246, 88)
        Me.CBNaoPlaneado.Name = "CBNaoPlaneado"
        Me.CBNaoPlaneado.Size = New System.Drawing.Size(99, 17)
        Me.CBNaoPlaneado.TabIndex = 6
        Me.CBNaoPlaneado.Text = "Não Planeados"
        Me.CBNaoPlaneado.UseVisualStyleBackColor = True
        '
        'Ano
        '
        Me.Ano.Location = New System.Drawing.Point(18, 32)
        Me.Ano.MaxLength = 4
        Me.Ano.Name = "Ano"
        Me.Ano.Size = New System.Drawing.Size(50, 20)
        Me.Ano.TabIndex = 1
        '
        'LBAno
        '
        Me.LBAno.AutoSize = True
        Me.LBAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAno.ForeColor = System.Drawing.Color.Brown
        Me.LBAno.Location = New System.Drawing.Point(15, 16)
        Me.LBAno.Name = "LBAno"
        Me.LBAno.Size = New System.Drawing.Size(33, 13)
        Me.LBAno.TabIndex = 0
        Me.LBAno.Text = "Ano:"
        '
        'LBObjectos
        '
        Me.LBObjectos.AutoSize = True
        Me.LBObjectos.Location = New System.Drawing.Point(90, 36)
        Me.LBObjectos.Name = "LBObjectos"
        Me.LBObjectos.Size = New System.Drawing.Size(62, 13)
        Me.LBObjectos.TabIndex = 2
        Me.LBObjectos.Text = "LBObjectos"
        '
        'GBRelatorio
        '
        Me.GBRelatorio.Controls.Add(Me.CBMateriais)
        Me.GBRelatorio.Controls.Add(Me.OpMateriais)
        Me.GBRelatorio.Controls.Add(Me.CBMaoObra)
        Me.GBRelatorio.Controls.Add(Me.OpMaoObra)
        Me.GBRelatorio.Controls.Add(Me.CBCustosPlaneados)
        Me.GBRelatorio.Controls.Add(Me.CBPlanoTrabalhos)
        Me.GBRelatorio.Controls.Add(Me.OpCustosPlaneados)
        Me.GBRelatorio.Controls.Add(Me.OpPlanoTrabalhos)
        Me.GBRelatorio.Location = New System.Drawing.Point(12, 142)
        Me.GBRelatorio.Name = "GBRelatorio"
        Me.GBRelatorio.Size = New System.Drawing.Size(400, 136)
        Me.GBRelatorio.TabIndex = 1
        Me.GBRelatorio.TabStop = False
        Me.GBRelatorio.Text = "Tipo Relatório"
        '
        'CBCustosPlaneados
        '
        Me.CBCustosPlaneados.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBCustosPlaneados.FormattingEnabled = True
        Me.CBCustosPlaneados.Location = New System.Drawing.Point(158, 48)
        Me.CBCustosPlaneados.Name = "CBCustosPlaneados"
        Me.CBCustosPlaneados.Size = New System.Drawing.Size(160, 21)
        Me.CBCustosPlaneados.TabIndex = 3
        '
        'OpCustosPlaneados
        '
        Me.OpCustosPlaneados.AutoSize = True
        Me.OpCustosPlaneados.Location = New System.Drawing.Point(18, 50)
        Me.OpCustosPlaneados.Name = "OpCustosPlaneados"
        Me.OpCustosPlaneados.Size = New System.Drawing.Size(113, 17)
        Me.OpCustosPlaneados.TabIndex = 2
        Me.OpCustosPlaneados.TabStop = True
        Me.OpCustosPlaneados.Text = "Custos Planeados:"
        Me.OpCustosPlaneados.UseVisualStyleBackColor = True
        '
        'OpPlanoTrabalhos
        '
        Me.OpPlanoTrabalhos.AutoSize = True
        Me.OpPlanoTrabalhos.Location = New System.Drawing.Point(18, 25)
        Me.OpPlanoTrabalhos.Name = "OpPlanoTrabalhos"
        Me.OpPlanoTrabalhos.Size = New System.Drawing.Size(105, 17)
        Me.OpPlanoTrabalhos.TabIndex = 0
        Me.OpPlanoTrabalhos.TabStop = True
        Me.OpPlanoTrabalhos.Text = "Plano Trabalhos:"
        Me.OpPlanoTrabalhos.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 366)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 3
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcra)
        Me.GBListagem.Location = New System.Drawing.Point(12, 288)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(400, 72)
        Me.GBListagem.TabIndex = 2
        Me.GBListagem.TabStop = False
        Me.GBListagem.Text = "Destino Listagem"
        '
        'ParaImpressora
        '
        Me.ParaImpressora.AutoSize = True
        Me.ParaImpressora.Location = New System.Drawing.Point(18, 40)
        Me.ParaImpressora.Name = "ParaImpressora"
        Me.ParaImpressora.Size = New System.Drawing.Size(60, 17)
        Me.ParaImpressora.TabIndex = 1
        Me.ParaImpressora.TabStop = True
        Me.ParaImpressora.Text = "Imprimir"
        Me.ParaImpressora.UseVisualStyleBackColor = True
        '
        'ParaEcra
        '
        Me.ParaEcra.AutoSize = True
        Me.ParaEcra.Location = New System.Drawing.Point(18, 20)
        Me.ParaEcra.Name = "ParaEcra"
        Me.ParaEcra.Size = New System.Drawing.Size(88, 17)
        Me.ParaEcra.TabIndex = 0
        Me.ParaEcra.TabStop = True
        Me.ParaEcra.Text = "Pré-Visualizar"
        Me.ParaEcra.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(256, 366)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(337, 366)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'CBMaoObra
        '
        Me.CBMaoObra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBMaoObra.FormattingEnabled = True
        Me.CBMaoObra.Location = New System.Drawing.Point(158, 73)
        Me.CBMaoObra.Name = "CBMaoObra"
        Me.CBMaoObra.Size = New System.Drawing.Size(160, 21)
        Me.CBMaoObra.TabIndex = 5
        '
        'OpMaoObra
        '
        Me.OpMaoObra.AutoSize = True
        Me.OpMaoObra.Location = New System.Drawing.Point(18, 75)
        Me.OpMaoObra.Name = "OpMaoObra"
        Me.OpMaoObra.Size = New System.Drawing.Size(101, 17)
        Me.OpMaoObra.TabIndex = 4
        Me.OpMaoObra.TabStop = True
        Me.OpMaoObra.Text = "HH por Função:"
        Me.OpMaoObra.UseVisualStyleBackColor = True
        '
        'CBMateriais
        '
        Me.CBMateriais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBMateriais.FormattingEnabled = True
        Me.CBMateriais.Location = New System.Drawing.Point(158, 98)
        Me.CBMateriais.Name = "CBMateriais"
        Me.CBMateriais.Size = New System.Drawing.Size(160, 21)
        Me.CBMateriais.TabIndex = 7
        '
        'OpMateriais
        '
        Me.OpMateriais.AutoSize = True
        Me.OpMateriais.Location = New System.Drawing.Point(18, 100)
        Me.OpMateriais.Name = "OpMateriais"
        Me.OpMateriais.Size = New System.Drawing.Size(70, 17)
        Me.OpMateriais.TabIndex = 6
        Me.OpMateriais.TabStop = True
        Me.OpMateriais.Text = "Materiais:"
        Me.OpMateriais.UseVisualStyleBackColor = True
        '
        'PlanoTrabalhos
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(424, 398)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatorio)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PlanoTrabalhos"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plano Trabalhos"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBRelatorio.ResumeLayout(False)
        Me.GBRelatorio.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents GBRelatorio As System.Windows.Forms.GroupBox
    Friend WithEvents OpPlanoTrabalhos As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcra As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents OpCustosPlaneados As System.Windows.Forms.RadioButton
    Friend WithEvents CBPlanoTrabalhos As System.Windows.Forms.ComboBox
    Friend WithEvents LBObjectos As System.Windows.Forms.Label
    Friend WithEvents Ano As System.Windows.Forms.TextBox
    Friend WithEvents LBAno As System.Windows.Forms.Label
    Friend WithEvents CBNaoPlaneado As System.Windows.Forms.CheckBox
    Friend WithEvents CBPlaneado As System.Windows.Forms.CheckBox
    Friend WithEvents CBSistematico As System.Windows.Forms.CheckBox
    Friend WithEvents LBTipoTrabalho As System.Windows.Forms.Label
    Friend WithEvents CBCustosPlaneados As System.Windows.Forms.ComboBox
    Friend WithEvents CBMateriais As System.Windows.Forms.ComboBox
    Friend WithEvents OpMateriais As System.Windows.Forms.RadioButton
    Friend WithEvents CBMaoObra As System.Windows.Forms.ComboBox
    Friend WithEvents OpMaoObra As System.Windows.Forms.RadioButton
End Class
