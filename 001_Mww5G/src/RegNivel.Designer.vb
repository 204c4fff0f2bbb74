<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegNivel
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
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBInactivo = New System.Windows.Forms.CheckBox
        Me.CBTF = New System.Windows.Forms.CheckBox
        Me.CBTRQ = New System.Windows.Forms.CheckBox
        Me.LBIndisponibilidade = New System.Windows.Forms.Label
        Me.CodCompleto = New System.Windows.Forms.Label
        Me.LBCodCompleto = New System.Windows.Forms.Label
        Me.NivelSuperior = New System.Windows.Forms.Label
        Me.LBNivelSuperior = New System.Windows.Forms.Label
        Me.CBRubrica = New System.Windows.Forms.CheckBox
        Me.Descricao = New System.Windows.Forms.TextBox
        Me.LBDescricao = New System.Windows.Forms.Label
        Me.Codigo = New System.Windows.Forms.TextBox
        Me.LBCodigo = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CBInactivo)
        Me.GB1.Controls.Add(Me.CBTF)
        Me.GB1.Controls.Add(Me.CBTRQ)
        Me.GB1.Controls.Add(Me.LBIndisponibilidade)
        Me.GB1.Controls.Add(Me.CodCompleto)
        Me.GB1.Controls.Add(Me.LBCodCompleto)
        Me.GB1.Controls.Add(Me.NivelSuperior)
        Me.GB1.Controls.Add(Me.LBNivelSuperior)
        Me.GB1.Controls.Add(Me.CBRubrica)
        Me.GB1.Controls.Add(Me.Descricao)
        Me.GB1.Controls.Add(Me.LBDescricao)
        Me.GB1.Controls.Add(Me.Codigo)
        Me.GB1.Controls.Add(Me.LBCodigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(354, 192)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(18, 166)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 9
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'CBTF
        '
        Me.CBTF.AutoSize = True
        Me.CBTF.Location = New System.Drawing.Point(243, 166)
        Me.CBTF.Name = "CBTF"
        Me.CBTF.Size = New System.Drawing.Size(53, 17)
        Me.CBTF.TabIndex = 12
        Me.CBTF.Text = "CBTF"
        Me.CBTF.UseVisualStyleBackColor = True
        '
        'CBTRQ
        '
        Me.CBTRQ.AutoSize = True
        Me.CBTRQ.Location = New System.Drawing.Point(243, 144)
        Me.CBTRQ.Name = "CBTRQ"
        Me.CBTRQ.Size = New System.Drawing.Size(63, 17)
        Me.CBTRQ.TabIndex = 11
        Me.CBTRQ.Text = "CBTRQ"
        Me.CBTRQ.UseVisualStyleBackColor = True
        '
        'LBIndisponibilidade
        '
        Me.LBIndisponibilidade.ForeColor = System.Drawing.Color.White
        Me.LBIndisponibilidade.Location = New System.Drawing.Point(18, 142)
        Me.LBIndisponibilidade.Name = "LBIndisponibilidade"
        Me.LBIndisponibilidade.Size = New System.Drawing.Size(120, 20)
        Me.LBIndisponibilidade.TabIndex = 8
        Me.LBIndisponibilidade.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CodCompleto
        '
        Me.CodCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodCompleto.ForeColor = System.Drawing.Color.Blue
        Me.CodCompleto.Location = New System.Drawing.Point(18, 72)
        Me.CodCompleto.Name = "CodCompleto"
        Me.CodCompleto.Size = New System.Drawing.Size(320, 20)
        Me.CodCompleto.TabIndex = 3
        Me.CodCompleto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CodCompleto.UseMnemonic = False
        '
        'LBCodCompleto
        '
        Me.LBCodCompleto.AutoSize = True
        Me.LBCodCompleto.Location = New System.Drawing.Point(15, 56)
        Me.LBCodCompleto.Name = "LBCodCompleto"
        Me.LBCodCompleto.Size = New System.Drawing.Size(90, 13)
        Me.LBCodCompleto.TabIndex = 2
        Me.LBCodCompleto.Text = "Código Completo:"
        '
        'NivelSuperior
        '
        Me.NivelSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NivelSuperior.ForeColor = System.Drawing.Color.Blue
        Me.NivelSuperior.Location = New System.Drawing.Point(18, 32)
        Me.NivelSuperior.Name = "NivelSuperior"
        Me.NivelSuperior.Size = New System.Drawing.Size(320, 20)
        Me.NivelSuperior.TabIndex = 1
        Me.NivelSuperior.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NivelSuperior.UseMnemonic = False
        '
        'LBNivelSuperior
        '
        Me.LBNivelSuperior.AutoSize = True
        Me.LBNivelSuperior.Location = New System.Drawing.Point(15, 16)
        Me.LBNivelSuperior.Name = "LBNivelSuperior"
        Me.LBNivelSuperior.Size = New System.Drawing.Size(78, 13)
        Me.LBNivelSuperior.TabIndex = 0
        Me.LBNivelSuperior.Text = "Nível Superior:"
        '
        'CBRubrica
        '
        Me.CBRubrica.AutoSize = True
        Me.CBRubrica.Location = New System.Drawing.Point(150, 144)
        Me.CBRubrica.Name = "CBRubrica"
        Me.CBRubrica.Size = New System.Drawing.Size(77, 17)
        Me.CBRubrica.TabIndex = 10
        Me.CBRubrica.Text = "CBRubrica"
        Me.CBRubrica.UseVisualStyleBackColor = True
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(144, 112)
        Me.Descricao.MaxLength = 30
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Descricao.Size = New System.Drawing.Size(194, 20)
        Me.Descricao.TabIndex = 7
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricao.ForeColor = System.Drawing.Color.Brown
        Me.LBDescricao.Location = New System.Drawing.Point(141, 96)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(68, 13)
        Me.LBDescricao.TabIndex = 6
        Me.LBDescricao.Text = "Descrição:"
        Me.LBDescricao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(18, 112)
        Me.Codigo.MaxLength = 20
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(120, 20)
        Me.Codigo.TabIndex = 5
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(15, 96)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 4
        Me.LBCodigo.Text = "Código:"
        Me.LBCodigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(127, 208)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(208, 208)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(289, 208)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'RegNivel
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(376, 240)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegNivel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RegNivel"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Descricao As System.Windows.Forms.TextBox
    Friend WithEvents LBDescricao As System.Windows.Forms.Label
    Friend WithEvents Codigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCodigo As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents NivelSuperior As System.Windows.Forms.Label
    Friend WithEvents LBNivelSuperior As System.Windows.Forms.Label
    Friend WithEvents CBRubrica As System.Windows.Forms.CheckBox
    Friend WithEvents CodCompleto As System.Windows.Forms.Label
    Friend WithEvents LBCodCompleto As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents LBIndisponibilidade As System.Windows.Forms.Label
    Friend WithEvents CBTF As System.Windows.Forms.CheckBox
    Friend WithEvents CBTRQ As System.Windows.Forms.CheckBox
    Friend WithEvents CBInactivo As System.Windows.Forms.CheckBox
End Class
