Imports Mww5G
Namespace Global.Mww5G
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImprimirObjecto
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
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.OpSel = New System.Windows.Forms.RadioButton
        Me.OpTodos = New System.Windows.Forms.RadioButton
        Me.OpUm = New System.Windows.Forms.RadioButton
        Me.GBRelatório = New System.Windows.Forms.GroupBox
        Me.Opção7 = New System.Windows.Forms.RadioButton
        Me.CBObjecto = New System.Windows.Forms.ComboBox
        Me.Opção4 = New System.Windows.Forms.RadioButton
        Me.CBGrupo = New System.Windows.Forms.ComboBox
        Me.Opção5 = New System.Windows.Forms.RadioButton
        Me.Opção8 = New System.Windows.Forms.RadioButton
        Me.Opção3 = New System.Windows.Forms.RadioButton
        Me.Texto = New System.Windows.Forms.Button
        Me.GBListagem = New System.Windows.Forms.GroupBox
        Me.ParaImpressora = New System.Windows.Forms.RadioButton
        Me.ParaEcrã = New System.Windows.Forms.RadioButton
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.Opção6 = New System.Windows.Forms.RadioButton
        Me.GB1.SuspendLayout()
        Me.GBRelatório.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.OpSel)
        Me.GB1.Controls.Add(Me.OpTodos)
        Me.GB1.Controls.Add(Me.OpUm)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(400, 92)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'OpSel
        '
        Me.OpSel.AutoEllipsis = True
        Me.OpSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpSel.ForeColor = System.Drawing.Color.RoyalBlue
        Me.OpSel.Location = New System.Drawing.Point(18, 40)
        Me.OpSel.Name = "OpSel"
        Me.OpSel.Size = New System.Drawing.Size(370, 17)
        Me.OpSel.TabIndex = 1
        Me.OpSel.TabStop = True
        Me.OpSel.Text = "OpSel"
        Me.OpSel.UseVisualStyleBackColor = True
        '
        'OpTodos
        '
        Me.OpTodos.AutoEllipsis = True
        Me.OpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTodos.Location = New System.Drawing.Point(18, 60)
        Me.OpTodos.Name = "OpTodos"
        Me.OpTodos.Size = New System.Drawing.Size(370, 17)
        Me.OpTodos.TabIndex = 2
        Me.OpTodos.TabStop = True
        Me.OpTodos.Text = "OpTodos"
        Me.OpTodos.UseVisualStyleBackColor = True
        '
        'OpUm
        '
        Me.OpUm.AutoEllipsis = True
        Me.OpUm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpUm.ForeColor = System.Drawing.Color.DarkBlue
        Me.OpUm.Location = New System.Drawing.Point(18, 20)
        Me.OpUm.Name = "OpUm"
        Me.OpUm.Size = New System.Drawing.Size(370, 17)
        Me.OpUm.TabIndex = 0
        Me.OpUm.TabStop = True
        Me.OpUm.Text = "OpUm"
        Me.OpUm.UseVisualStyleBackColor = True
        '
        'GBRelatório
        '
        Me.GBRelatório.Controls.Add(Me.Opção6)
        Me.GBRelatório.Controls.Add(Me.Opção7)
        Me.GBRelatório.Controls.Add(Me.CBObjecto)
        Me.GBRelatório.Controls.Add(Me.Opção4)
        Me.GBRelatório.Controls.Add(Me.CBGrupo)
        Me.GBRelatório.Controls.Add(Me.Opção5)
        Me.GBRelatório.Controls.Add(Me.Opção8)
        Me.GBRelatório.Controls.Add(Me.Opção3)
        Me.GBRelatório.Location = New System.Drawing.Point(12, 112)
        Me.GBRelatório.Name = "GBRelatório"
        Me.GBRelatório.Size = New System.Drawing.Size(400, 180)
        Me.GBRelatório.TabIndex = 1
        Me.GBRelatório.TabStop = False
        Me.GBRelatório.Text = "Tipo Relatório"
        '
        'Opção7
        '
        Me.Opção7.AutoSize = True
        Me.Opção7.Location = New System.Drawing.Point(18, 120)
        Me.Opção7.Name = "Opção7"
        Me.Opção7.Size = New System.Drawing.Size(63, 17)
        Me.Opção7.TabIndex = 5
        Me.Opção7.TabStop = True
        Me.Opção7.Text = "Opção7"
        Me.Opção7.UseVisualStyleBackColor = True
        '
        'CBObjecto
        '
        Me.CBObjecto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBObjecto.FormattingEnabled = True
        Me.CBObjecto.Location = New System.Drawing.Point(128, 18)
        Me.CBObjecto.Name = "CBObjecto"
        Me.CBObjecto.Size = New System.Drawing.Size(150, 21)
        Me.CBObjecto.TabIndex = 1
        '
        'Opção4
        '
        Me.Opção4.AutoSize = True
        Me.Opção4.Location = New System.Drawing.Point(18, 45)
        Me.Opção4.Name = "Opção4"
        Me.Opção4.Size = New System.Drawing.Size(63, 17)
        Me.Opção4.TabIndex = 2
        Me.Opção4.TabStop = True
        Me.Opção4.Text = "Opção4"
        Me.Opção4.UseVisualStyleBackColor = True
        '
        'CBGrupo
        '
        Me.CBGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGrupo.FormattingEnabled = True
        Me.CBGrupo.Location = New System.Drawing.Point(128, 143)
        Me.CBGrupo.Name = "CBGrupo"
        Me.CBGrupo.Size = New System.Drawing.Size(150, 21)
        Me.CBGrupo.TabIndex = 7
        '
        'Opção5
        '
        Me.Opção5.AutoSize = True
        Me.Opção5.Location = New System.Drawing.Point(18, 70)
        Me.Opção5.Name = "Opção5"
        Me.Opção5.Size = New System.Drawing.Size(63, 17)
        Me.Opção5.TabIndex = 3
        Me.Opção5.TabStop = True
        Me.Opção5.Text = "Opção5"
        Me.Opção5.UseVisualStyleBackColor = True
        '
        'Opção8
        '
        Me.Opção8.AutoSize = True
        Me.Opção8.Location = New System.Drawing.Point(18, 145)
        Me.Opção8.Name = "Opção8"
        Me.Opção8.Size = New System.Drawing.Size(63, 17)
        Me.Opção8.TabIndex = 6
        Me.Opção8.TabStop = True
        Me.Opção8.Text = "Opção8"
        Me.Opção8.UseVisualStyleBackColor = True
        '
        'Opção3
        '
        Me.Opção3.AutoSize = True
        Me.Opção3.Location = New System.Drawing.Point(18, 20)
        Me.Opção3.Name = "Opção3"
        Me.Opção3.Size = New System.Drawing.Size(63, 17)
        Me.Opção3.TabIndex = 0
        Me.Opção3.TabStop = True
        Me.Opção3.Text = "Opção3"
        Me.Opção3.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 380)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 3
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcrã)
        Me.GBListagem.Location = New System.Drawing.Point(12, 302)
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
        'ParaEcrã
        '
        Me.ParaEcrã.AutoSize = True
        Me.ParaEcrã.Location = New System.Drawing.Point(18, 20)
        Me.ParaEcrã.Name = "ParaEcrã"
        Me.ParaEcrã.Size = New System.Drawing.Size(88, 17)
        Me.ParaEcrã.TabIndex = 0
        Me.ParaEcrã.TabStop = True
        Me.ParaEcrã.Text = "Pré-Visualizar"
        Me.ParaEcrã.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(256, 380)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(337, 380)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Opção6
        '
        Me.Opção6.AutoSize = True
        Me.Opção6.Location = New System.Drawing.Point(18, 95)
        Me.Opção6.Name = "Opção6"
        Me.Opção6.Size = New System.Drawing.Size(63, 17)
        Me.Opção6.TabIndex = 4
        Me.Opção6.TabStop = True
        Me.Opção6.Text = "Opção6"
        Me.Opção6.UseVisualStyleBackColor = True
        '
        'ImprimirObjecto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(424, 412)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatório)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirObjecto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImprimirObjecto"
        Me.GB1.ResumeLayout(False)
        Me.GBRelatório.ResumeLayout(False)
        Me.GBRelatório.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpUm As System.Windows.Forms.RadioButton
    Friend WithEvents OpTodos As System.Windows.Forms.RadioButton
    Friend WithEvents GBRelatório As System.Windows.Forms.GroupBox
    Friend WithEvents Opção3 As System.Windows.Forms.RadioButton
    Friend WithEvents Opção5 As System.Windows.Forms.RadioButton
    Friend WithEvents Opção8 As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcrã As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents CBGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents Opção4 As System.Windows.Forms.RadioButton
    Friend WithEvents CBObjecto As System.Windows.Forms.ComboBox
    Friend WithEvents Opção7 As System.Windows.Forms.RadioButton
    Friend WithEvents OpSel As System.Windows.Forms.RadioButton
    Friend WithEvents Opção6 As System.Windows.Forms.RadioButton
End Class
End Namespace
