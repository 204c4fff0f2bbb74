<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImprimirProjecto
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
        Me.Opcao2 = New System.Windows.Forms.RadioButton()
        Me.Opcao1 = New System.Windows.Forms.RadioButton()
        Me.GBRelatorio = New System.Windows.Forms.GroupBox()
        Me.Opcao4 = New System.Windows.Forms.RadioButton()
        Me.Opcao3 = New System.Windows.Forms.RadioButton()
        Me.Texto = New System.Windows.Forms.Button()
        Me.GBListagem = New System.Windows.Forms.GroupBox()
        Me.ParaImpressora = New System.Windows.Forms.RadioButton()
        Me.ParaEcra = New System.Windows.Forms.RadioButton()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Opcao5 = New System.Windows.Forms.RadioButton()
        Me.GB1.SuspendLayout()
        Me.GBRelatorio.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.Opcao2)
        Me.GB1.Controls.Add(Me.Opcao1)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(400, 72)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Opcao2
        '
        Me.Opcao2.AutoEllipsis = True
        Me.Opcao2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opcao2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opcao2.Location = New System.Drawing.Point(18, 40)
        Me.Opcao2.Name = "Opcao2"
        Me.Opcao2.Size = New System.Drawing.Size(370, 17)
        Me.Opcao2.TabIndex = 1
        Me.Opcao2.TabStop = True
        Me.Opcao2.Text = "Opção2"
        Me.Opcao2.UseVisualStyleBackColor = True
        '
        'Opcao1
        '
        Me.Opcao1.AutoEllipsis = True
        Me.Opcao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opcao1.ForeColor = System.Drawing.Color.DarkBlue
        Me.Opcao1.Location = New System.Drawing.Point(18, 20)
        Me.Opcao1.Name = "Opcao1"
        Me.Opcao1.Size = New System.Drawing.Size(370, 17)
        Me.Opcao1.TabIndex = 0
        Me.Opcao1.TabStop = True
        Me.Opcao1.Text = "Opção1"
        Me.Opcao1.UseVisualStyleBackColor = True
        '
        'GBRelatorio
        '
        Me.GBRelatorio.Controls.Add(Me.Opcao5)
        Me.GBRelatorio.Controls.Add(Me.Opcao4)
        Me.GBRelatorio.Controls.Add(Me.Opcao3)
        Me.GBRelatorio.Location = New System.Drawing.Point(10, 92)
        Me.GBRelatorio.Name = "GBRelatorio"
        Me.GBRelatorio.Size = New System.Drawing.Size(400, 102)
        Me.GBRelatorio.TabIndex = 1
        Me.GBRelatorio.TabStop = False
        Me.GBRelatorio.Text = "Tipo Relatório"
        '
        'Opcao4
        '
        Me.Opcao4.AutoSize = True
        Me.Opcao4.Location = New System.Drawing.Point(18, 45)
        Me.Opcao4.Name = "Opcao4"
        Me.Opcao4.Size = New System.Drawing.Size(63, 17)
        Me.Opcao4.TabIndex = 1
        Me.Opcao4.TabStop = True
        Me.Opcao4.Text = "Opção4"
        Me.Opcao4.UseVisualStyleBackColor = True
        '
        'Opcao3
        '
        Me.Opcao3.AutoSize = True
        Me.Opcao3.Location = New System.Drawing.Point(18, 20)
        Me.Opcao3.Name = "Opcao3"
        Me.Opcao3.Size = New System.Drawing.Size(63, 17)
        Me.Opcao3.TabIndex = 0
        Me.Opcao3.TabStop = True
        Me.Opcao3.Text = "Opção3"
        Me.Opcao3.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 282)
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
        Me.GBListagem.Location = New System.Drawing.Point(10, 204)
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
        Me.OK.Location = New System.Drawing.Point(254, 282)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(335, 282)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Opcao5
        '
        Me.Opcao5.AutoSize = True
        Me.Opcao5.Location = New System.Drawing.Point(18, 70)
        Me.Opcao5.Name = "Opcao5"
        Me.Opcao5.Size = New System.Drawing.Size(63, 17)
        Me.Opcao5.TabIndex = 2
        Me.Opcao5.TabStop = True
        Me.Opcao5.Text = "Opção5"
        Me.Opcao5.UseVisualStyleBackColor = True
        '
        'ImprimirProjecto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(422, 316)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatorio)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirProjecto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImprimirProjecto"
        Me.GB1.ResumeLayout(False)
        Me.GBRelatorio.ResumeLayout(False)
        Me.GBRelatorio.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Opcao1 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao2 As System.Windows.Forms.RadioButton
    Friend WithEvents GBRelatorio As System.Windows.Forms.GroupBox
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcra As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents Opcao3 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao4 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao5 As System.Windows.Forms.RadioButton
End Class
