<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOrcOutros
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegOrcOutros))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.LBMargem = New System.Windows.Forms.Label
        Me.Margem = New System.Windows.Forms.TextBox
        Me.LBPrecoPrevisto = New System.Windows.Forms.Label
        Me.PrecoPrevisto = New System.Windows.Forms.TextBox
        Me.Rubrica = New System.Windows.Forms.Button
        Me.CodRubrica = New System.Windows.Forms.TextBox
        Me.Código = New System.Windows.Forms.Label
        Me.LBDescrição = New System.Windows.Forms.Label
        Me.Descrição = New System.Windows.Forms.TextBox
        Me.LBCódigo = New System.Windows.Forms.Label
        Me.LBCustoPrevisto = New System.Windows.Forms.Label
        Me.CustoPrevisto = New System.Windows.Forms.TextBox
        Me.Fornecedor = New System.Windows.Forms.Button
        Me.CodFornecedor = New System.Windows.Forms.TextBox
        Me.Registo = New System.Windows.Forms.Label
        Me.Aplicar = New System.Windows.Forms.Button
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBMargem)
        Me.GB1.Controls.Add(Me.Margem)
        Me.GB1.Controls.Add(Me.LBPrecoPrevisto)
        Me.GB1.Controls.Add(Me.PrecoPrevisto)
        Me.GB1.Controls.Add(Me.Rubrica)
        Me.GB1.Controls.Add(Me.CodRubrica)
        Me.GB1.Controls.Add(Me.Código)
        Me.GB1.Controls.Add(Me.LBDescrição)
        Me.GB1.Controls.Add(Me.Descrição)
        Me.GB1.Controls.Add(Me.LBCódigo)
        Me.GB1.Controls.Add(Me.LBCustoPrevisto)
        Me.GB1.Controls.Add(Me.CustoPrevisto)
        Me.GB1.Controls.Add(Me.Fornecedor)
        Me.GB1.Controls.Add(Me.CodFornecedor)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(508, 224)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBMargem
        '
        Me.LBMargem.AutoSize = True
        Me.LBMargem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMargem.ForeColor = System.Drawing.Color.Brown
        Me.LBMargem.Location = New System.Drawing.Point(221, 136)
        Me.LBMargem.Name = "LBMargem"
        Me.LBMargem.Size = New System.Drawing.Size(76, 13)
        Me.LBMargem.TabIndex = 8
        Me.LBMargem.Text = "Margem (%):"
        '
        'Margem
        '
        Me.Margem.Location = New System.Drawing.Point(224, 152)
        Me.Margem.MaxLength = 10
        Me.Margem.Name = "Margem"
        Me.Margem.Size = New System.Drawing.Size(70, 20)
        Me.Margem.TabIndex = 9
        Me.Margem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBPrecoPrevisto
        '
        Me.LBPrecoPrevisto.AutoSize = True
        Me.LBPrecoPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPrecoPrevisto.ForeColor = System.Drawing.Color.Brown
        Me.LBPrecoPrevisto.Location = New System.Drawing.Point(301, 136)
        Me.LBPrecoPrevisto.Name = "LBPrecoPrevisto"
        Me.LBPrecoPrevisto.Size = New System.Drawing.Size(94, 13)
        Me.LBPrecoPrevisto.TabIndex = 10
        Me.LBPrecoPrevisto.Text = "Preço Previsto:"
        '
        'PrecoPrevisto
        '
        Me.PrecoPrevisto.Location = New System.Drawing.Point(304, 152)
        Me.PrecoPrevisto.MaxLength = 10
        Me.PrecoPrevisto.Name = "PrecoPrevisto"
        Me.PrecoPrevisto.Size = New System.Drawing.Size(100, 20)
        Me.PrecoPrevisto.TabIndex = 11
        Me.PrecoPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.Color.Brown
        Me.Rubrica.Location = New System.Drawing.Point(18, 185)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(90, 23)
        Me.Rubrica.TabIndex = 12
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(114, 187)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(380, 20)
        Me.CodRubrica.TabIndex = 13
        '
        'Código
        '
        Me.Código.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Código.Location = New System.Drawing.Point(18, 72)
        Me.Código.Name = "Código"
        Me.Código.Size = New System.Drawing.Size(90, 20)
        Me.Código.TabIndex = 3
        Me.Código.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDescrição
        '
        Me.LBDescrição.AutoSize = True
        Me.LBDescrição.Location = New System.Drawing.Point(111, 56)
        Me.LBDescrição.Name = "LBDescrição"
        Me.LBDescrição.Size = New System.Drawing.Size(58, 13)
        Me.LBDescrição.TabIndex = 4
        Me.LBDescrição.Text = "Descrição:"
        '
        'Descrição
        '
        Me.Descrição.Location = New System.Drawing.Point(114, 72)
        Me.Descrição.MaxLength = 250
        Me.Descrição.Multiline = True
        Me.Descrição.Name = "Descrição"
        Me.Descrição.Size = New System.Drawing.Size(380, 60)
        Me.Descrição.TabIndex = 5
        '
        'LBCódigo
        '
        Me.LBCódigo.AutoSize = True
        Me.LBCódigo.Location = New System.Drawing.Point(15, 56)
        Me.LBCódigo.Name = "LBCódigo"
        Me.LBCódigo.Size = New System.Drawing.Size(43, 13)
        Me.LBCódigo.TabIndex = 2
        Me.LBCódigo.Text = "Código:"
        '
        'LBCustoPrevisto
        '
        Me.LBCustoPrevisto.AutoSize = True
        Me.LBCustoPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoPrevisto.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoPrevisto.Location = New System.Drawing.Point(111, 136)
        Me.LBCustoPrevisto.Name = "LBCustoPrevisto"
        Me.LBCustoPrevisto.Size = New System.Drawing.Size(93, 13)
        Me.LBCustoPrevisto.TabIndex = 6
        Me.LBCustoPrevisto.Text = "Custo Previsto:"
        '
        'CustoPrevisto
        '
        Me.CustoPrevisto.Location = New System.Drawing.Point(114, 152)
        Me.CustoPrevisto.MaxLength = 10
        Me.CustoPrevisto.Name = "CustoPrevisto"
        Me.CustoPrevisto.Size = New System.Drawing.Size(100, 20)
        Me.CustoPrevisto.TabIndex = 7
        Me.CustoPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Fornecedor
        '
        Me.Fornecedor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fornecedor.Location = New System.Drawing.Point(18, 30)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(90, 23)
        Me.Fornecedor.TabIndex = 0
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(114, 32)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(380, 20)
        Me.CodFornecedor.TabIndex = 1
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 240)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(443, 240)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 240)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 240)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(281, 240)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 240)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(362, 240)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 240)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegOrcOutros
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(528, 272)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOrcOutros"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Previsão Outros"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBCustoPrevisto As System.Windows.Forms.Label
    Friend WithEvents CustoPrevisto As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBDescrição As System.Windows.Forms.Label
    Friend WithEvents Descrição As System.Windows.Forms.TextBox
    Friend WithEvents LBCódigo As System.Windows.Forms.Label
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Código As System.Windows.Forms.Label
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents LBMargem As System.Windows.Forms.Label
    Friend WithEvents Margem As System.Windows.Forms.TextBox
    Friend WithEvents LBPrecoPrevisto As System.Windows.Forms.Label
    Friend WithEvents PrecoPrevisto As System.Windows.Forms.TextBox
End Class
