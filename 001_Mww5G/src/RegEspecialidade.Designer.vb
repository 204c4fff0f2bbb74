<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegEspecialidade
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBPrecoHH = New System.Windows.Forms.Label()
        Me.PrecoHH = New System.Windows.Forms.TextBox()
        Me.Disponibilidade = New System.Windows.Forms.Label()
        Me.CodCompleto = New System.Windows.Forms.Label()
        Me.LBUndImprevistos = New System.Windows.Forms.Label()
        Me.LBCodCompleto = New System.Windows.Forms.Label()
        Me.Descrição = New System.Windows.Forms.TextBox()
        Me.NivelSuperior = New System.Windows.Forms.Label()
        Me.LBNivelSuperior = New System.Windows.Forms.Label()
        Me.LBUndDisponibilidade = New System.Windows.Forms.Label()
        Me.LBDescrição = New System.Windows.Forms.Label()
        Me.Imprevistos = New System.Windows.Forms.TextBox()
        Me.Código = New System.Windows.Forms.TextBox()
        Me.LBImprevistos = New System.Windows.Forms.Label()
        Me.LBCódigo = New System.Windows.Forms.Label()
        Me.LBDisponibilidade = New System.Windows.Forms.Label()
        Me.LBCustoHH = New System.Windows.Forms.Label()
        Me.CustoHH = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBPrecoHH)
        Me.GB1.Controls.Add(Me.PrecoHH)
        Me.GB1.Controls.Add(Me.Disponibilidade)
        Me.GB1.Controls.Add(Me.CodCompleto)
        Me.GB1.Controls.Add(Me.LBUndImprevistos)
        Me.GB1.Controls.Add(Me.LBCodCompleto)
        Me.GB1.Controls.Add(Me.Descrição)
        Me.GB1.Controls.Add(Me.NivelSuperior)
        Me.GB1.Controls.Add(Me.LBNivelSuperior)
        Me.GB1.Controls.Add(Me.LBUndDisponibilidade)
        Me.GB1.Controls.Add(Me.LBDescrição)
        Me.GB1.Controls.Add(Me.Imprevistos)
        Me.GB1.Controls.Add(Me.Código)
        Me.GB1.Controls.Add(Me.LBImprevistos)
        Me.GB1.Controls.Add(Me.LBCódigo)
        Me.GB1.Controls.Add(Me.LBDisponibilidade)
        Me.GB1.Controls.Add(Me.LBCustoHH)
        Me.GB1.Controls.Add(Me.CustoHH)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(422, 190)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBPrecoHH
        '
        Me.LBPrecoHH.AutoSize = True
        Me.LBPrecoHH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrecoHH.ForeColor = System.Drawing.Color.Brown
        Me.LBPrecoHH.Location = New System.Drawing.Point(111, 136)
        Me.LBPrecoHH.Name = "LBPrecoHH"
        Me.LBPrecoHH.Size = New System.Drawing.Size(66, 13)
        Me.LBPrecoHH.TabIndex = 10
        Me.LBPrecoHH.Text = "Preço HH:"
        Me.LBPrecoHH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PrecoHH
        '
        Me.PrecoHH.Location = New System.Drawing.Point(114, 152)
        Me.PrecoHH.MaxLength = 15
        Me.PrecoHH.Name = "PrecoHH"
        Me.PrecoHH.Size = New System.Drawing.Size(90, 20)
        Me.PrecoHH.TabIndex = 11
        Me.PrecoHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Disponibilidade
        '
        Me.Disponibilidade.Location = New System.Drawing.Point(214, 152)
        Me.Disponibilidade.Name = "Disponibilidade"
        Me.Disponibilidade.Size = New System.Drawing.Size(50, 20)
        Me.Disponibilidade.TabIndex = 13
        Me.Disponibilidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CodCompleto
        '
        Me.CodCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodCompleto.ForeColor = System.Drawing.Color.Blue
        Me.CodCompleto.Location = New System.Drawing.Point(18, 72)
        Me.CodCompleto.Name = "CodCompleto"
        Me.CodCompleto.Size = New System.Drawing.Size(390, 20)
        Me.CodCompleto.TabIndex = 3
        Me.CodCompleto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CodCompleto.UseMnemonic = False
        '
        'LBUndImprevistos
        '
        Me.LBUndImprevistos.AutoSize = True
        Me.LBUndImprevistos.Location = New System.Drawing.Point(357, 155)
        Me.LBUndImprevistos.Name = "LBUndImprevistos"
        Me.LBUndImprevistos.Size = New System.Drawing.Size(15, 13)
        Me.LBUndImprevistos.TabIndex = 17
        Me.LBUndImprevistos.Text = "%"
        '
        'LBCodCompleto
        '
        Me.LBCodCompleto.AutoSize = True
        Me.LBCodCompleto.Location = New System.Drawing.Point(15, 55)
        Me.LBCodCompleto.Name = "LBCodCompleto"
        Me.LBCodCompleto.Size = New System.Drawing.Size(90, 13)
        Me.LBCodCompleto.TabIndex = 2
        Me.LBCodCompleto.Text = "Código Completo:"
        '
        'Descrição
        '
        Me.Descrição.Location = New System.Drawing.Point(114, 112)
        Me.Descrição.MaxLength = 30
        Me.Descrição.Name = "Descrição"
        Me.Descrição.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Descrição.Size = New System.Drawing.Size(294, 20)
        Me.Descrição.TabIndex = 7
        '
        'NivelSuperior
        '
        Me.NivelSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NivelSuperior.ForeColor = System.Drawing.Color.Blue
        Me.NivelSuperior.Location = New System.Drawing.Point(18, 32)
        Me.NivelSuperior.Name = "NivelSuperior"
        Me.NivelSuperior.Size = New System.Drawing.Size(390, 20)
        Me.NivelSuperior.TabIndex = 1
        Me.NivelSuperior.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NivelSuperior.UseMnemonic = False
        '
        'LBNivelSuperior
        '
        Me.LBNivelSuperior.AutoSize = True
        Me.LBNivelSuperior.Location = New System.Drawing.Point(15, 15)
        Me.LBNivelSuperior.Name = "LBNivelSuperior"
        Me.LBNivelSuperior.Size = New System.Drawing.Size(78, 13)
        Me.LBNivelSuperior.TabIndex = 0
        Me.LBNivelSuperior.Text = "Nível Superior:"
        '
        'LBUndDisponibilidade
        '
        Me.LBUndDisponibilidade.AutoSize = True
        Me.LBUndDisponibilidade.Location = New System.Drawing.Point(268, 155)
        Me.LBUndDisponibilidade.Name = "LBUndDisponibilidade"
        Me.LBUndDisponibilidade.Size = New System.Drawing.Size(36, 13)
        Me.LBUndDisponibilidade.TabIndex = 14
        Me.LBUndDisponibilidade.Text = "H/Dia"
        '
        'LBDescrição
        '
        Me.LBDescrição.AutoSize = True
        Me.LBDescrição.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescrição.ForeColor = System.Drawing.Color.Brown
        Me.LBDescrição.Location = New System.Drawing.Point(111, 96)
        Me.LBDescrição.Name = "LBDescrição"
        Me.LBDescrição.Size = New System.Drawing.Size(68, 13)
        Me.LBDescrição.TabIndex = 6
        Me.LBDescrição.Text = "Descrição:"
        Me.LBDescrição.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Imprevistos
        '
        Me.Imprevistos.Location = New System.Drawing.Point(321, 152)
        Me.Imprevistos.MaxLength = 5
        Me.Imprevistos.Name = "Imprevistos"
        Me.Imprevistos.Size = New System.Drawing.Size(30, 20)
        Me.Imprevistos.TabIndex = 16
        Me.Imprevistos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Código
        '
        Me.Código.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Código.Location = New System.Drawing.Point(18, 112)
        Me.Código.MaxLength = 20
        Me.Código.Name = "Código"
        Me.Código.Size = New System.Drawing.Size(90, 20)
        Me.Código.TabIndex = 5
        '
        'LBImprevistos
        '
        Me.LBImprevistos.AutoSize = True
        Me.LBImprevistos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBImprevistos.ForeColor = System.Drawing.Color.Brown
        Me.LBImprevistos.Location = New System.Drawing.Point(318, 136)
        Me.LBImprevistos.Name = "LBImprevistos"
        Me.LBImprevistos.Size = New System.Drawing.Size(75, 13)
        Me.LBImprevistos.TabIndex = 15
        Me.LBImprevistos.Text = "Imprevistos:"
        '
        'LBCódigo
        '
        Me.LBCódigo.AutoSize = True
        Me.LBCódigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCódigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCódigo.Location = New System.Drawing.Point(15, 96)
        Me.LBCódigo.Name = "LBCódigo"
        Me.LBCódigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCódigo.TabIndex = 4
        Me.LBCódigo.Text = "Código:"
        Me.LBCódigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDisponibilidade
        '
        Me.LBDisponibilidade.AutoSize = True
        Me.LBDisponibilidade.Location = New System.Drawing.Point(211, 136)
        Me.LBDisponibilidade.Name = "LBDisponibilidade"
        Me.LBDisponibilidade.Size = New System.Drawing.Size(81, 13)
        Me.LBDisponibilidade.TabIndex = 12
        Me.LBDisponibilidade.Text = "Disponibilidade:"
        '
        'LBCustoHH
        '
        Me.LBCustoHH.AutoSize = True
        Me.LBCustoHH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoHH.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoHH.Location = New System.Drawing.Point(15, 136)
        Me.LBCustoHH.Name = "LBCustoHH"
        Me.LBCustoHH.Size = New System.Drawing.Size(65, 13)
        Me.LBCustoHH.TabIndex = 8
        Me.LBCustoHH.Text = "Custo HH:"
        Me.LBCustoHH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CustoHH
        '
        Me.CustoHH.Location = New System.Drawing.Point(18, 152)
        Me.CustoHH.MaxLength = 15
        Me.CustoHH.Name = "CustoHH"
        Me.CustoHH.Size = New System.Drawing.Size(90, 20)
        Me.CustoHH.TabIndex = 9
        Me.CustoHH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(195, 206)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(276, 206)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(357, 206)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'RegEspecialidade
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(444, 238)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEspecialidade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Especialidade"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Descrição As System.Windows.Forms.TextBox
    Friend WithEvents LBDescrição As System.Windows.Forms.Label
    Friend WithEvents Código As System.Windows.Forms.TextBox
    Friend WithEvents LBCódigo As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Imprevistos As System.Windows.Forms.TextBox
    Friend WithEvents LBImprevistos As System.Windows.Forms.Label
    Friend WithEvents LBDisponibilidade As System.Windows.Forms.Label
    Friend WithEvents CustoHH As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoHH As System.Windows.Forms.Label
    Friend WithEvents LBUndImprevistos As System.Windows.Forms.Label
    Friend WithEvents LBUndDisponibilidade As System.Windows.Forms.Label
    Friend WithEvents CodCompleto As System.Windows.Forms.Label
    Friend WithEvents LBCodCompleto As System.Windows.Forms.Label
    Friend WithEvents NivelSuperior As System.Windows.Forms.Label
    Friend WithEvents LBNivelSuperior As System.Windows.Forms.Label
    Friend WithEvents Disponibilidade As System.Windows.Forms.Label
    Friend WithEvents LBPrecoHH As System.Windows.Forms.Label
    Friend WithEvents PrecoHH As System.Windows.Forms.TextBox
End Class
