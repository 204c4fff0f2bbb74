<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOrcArtigo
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer.
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegOrcArtigo))
    Me.Registo = New System.Windows.Forms.Label
    Me.Aplicar = New System.Windows.Forms.Button
    Me.MoveLast = New System.Windows.Forms.Button
    Me.LBCustoPrevisto = New System.Windows.Forms.Label
    Me.MoveFirst = New System.Windows.Forms.Button
    Me.MovePrevious = New System.Windows.Forms.Button
    Me.OK = New System.Windows.Forms.Button
    Me.CustoPrevisto = New System.Windows.Forms.TextBox
    Me.CustoArtigo = New System.Windows.Forms.TextBox
    Me.LBCustoArtigo = New System.Windows.Forms.Label
    Me.MoveNext = New System.Windows.Forms.Button
    Me.Cancelar = New System.Windows.Forms.Button
    Me.LBQtdArtigo = New System.Windows.Forms.Label
    Me.QtdArtigo = New System.Windows.Forms.TextBox
    Me.GB1 = New System.Windows.Forms.GroupBox
    Me.LBMargem = New System.Windows.Forms.Label
    Me.Margem = New System.Windows.Forms.TextBox
    Me.LBPrecoPrevisto = New System.Windows.Forms.Label
    Me.PrecoPrevisto = New System.Windows.Forms.TextBox
    Me.Rubrica = New System.Windows.Forms.Button
    Me.CodRubrica = New System.Windows.Forms.TextBox
    Me.LBUndArtigo = New System.Windows.Forms.Label
    Me.UndArtigo = New System.Windows.Forms.Label
    Me.Artigo = New System.Windows.Forms.Button
    Me.CodArtigo = New System.Windows.Forms.TextBox
    Me.GB1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Registo
    '
    Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Registo.Location = New System.Drawing.Point(72, 166)
    Me.Registo.Name = "Registo"
    Me.Registo.Size = New System.Drawing.Size(90, 23)
    Me.Registo.TabIndex = 3
    Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Aplicar
    '
    Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Aplicar.Location = New System.Drawing.Point(561, 166)
    Me.Aplicar.Name = "Aplicar"
    Me.Aplicar.Size = New System.Drawing.Size(75, 23)
    Me.Aplicar.TabIndex = 8
    Me.Aplicar.Text = "Aplicar"
    Me.Aplicar.UseVisualStyleBackColor = True
    '
    'MoveLast
    '
    Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
    Me.MoveLast.Location = New System.Drawing.Point(199, 166)
    Me.MoveLast.Name = "MoveLast"
    Me.MoveLast.Size = New System.Drawing.Size(25, 23)
    Me.MoveLast.TabIndex = 5
    Me.MoveLast.UseVisualStyleBackColor = True
    '
    'LBCustoPrevisto
    '
    Me.LBCustoPrevisto.AutoSize = True
    Me.LBCustoPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBCustoPrevisto.ForeColor = System.Drawing.Color.Brown
    Me.LBCustoPrevisto.Location = New System.Drawing.Point(321, 56)
    Me.LBCustoPrevisto.Name = "LBCustoPrevisto"
    Me.LBCustoPrevisto.Size = New System.Drawing.Size(93, 13)
    Me.LBCustoPrevisto.TabIndex = 8
    Me.LBCustoPrevisto.Text = "Custo Previsto:"
    '
    'MoveFirst
    '
    Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
    Me.MoveFirst.Location = New System.Drawing.Point(10, 166)
    Me.MoveFirst.Name = "MoveFirst"
    Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
    Me.MoveFirst.TabIndex = 1
    Me.MoveFirst.UseVisualStyleBackColor = True
    '
    'MovePrevious
    '
    Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
    Me.MovePrevious.Location = New System.Drawing.Point(41, 166)
    Me.MovePrevious.Name = "MovePrevious"
    Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
    Me.MovePrevious.TabIndex = 2
    Me.MovePrevious.UseVisualStyleBackColor = True
    '
    'OK
    '
    Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK.Location = New System.Drawing.Point(399, 166)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 6
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'CustoPrevisto
    '
    Me.CustoPrevisto.Location = New System.Drawing.Point(324, 72)
    Me.CustoPrevisto.MaxLength = 10
    Me.CustoPrevisto.Name = "CustoPrevisto"
    Me.CustoPrevisto.Size = New System.Drawing.Size(100, 20)
    Me.CustoPrevisto.TabIndex = 9
    Me.CustoPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'CustoArtigo
    '
    Me.CustoArtigo.Location = New System.Drawing.Point(244, 72)
    Me.CustoArtigo.MaxLength = 10
    Me.CustoArtigo.Name = "CustoArtigo"
    Me.CustoArtigo.Size = New System.Drawing.Size(70, 20)
    Me.CustoArtigo.TabIndex = 7
    Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'LBCustoArtigo
    '
    Me.LBCustoArtigo.AutoSize = True
    Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
    Me.LBCustoArtigo.Location = New System.Drawing.Point(241, 56)
    Me.LBCustoArtigo.Name = "LBCustoArtigo"
    Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
    Me.LBCustoArtigo.TabIndex = 6
    Me.LBCustoArtigo.Text = "Custo Unit.:"
    '
    'MoveNext
    '
    Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
    Me.MoveNext.Location = New System.Drawing.Point(168, 166)
    Me.MoveNext.Name = "MoveNext"
    Me.MoveNext.Size = New System.Drawing.Size(25, 23)
    Me.MoveNext.TabIndex = 4
    Me.MoveNext.UseVisualStyleBackColor = True
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Cancelar.Location = New System.Drawing.Point(480, 166)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 7
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'LBQtdArtigo
    '
    Me.LBQtdArtigo.AutoSize = True
    Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
    Me.LBQtdArtigo.Location = New System.Drawing.Point(111, 56)
    Me.LBQtdArtigo.Name = "LBQtdArtigo"
    Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
    Me.LBQtdArtigo.TabIndex = 2
    Me.LBQtdArtigo.Text = "Quant.:"
    '
    'QtdArtigo
    '
    Me.QtdArtigo.Location = New System.Drawing.Point(114, 72)
    Me.QtdArtigo.MaxLength = 5
    Me.QtdArtigo.Name = "QtdArtigo"
    Me.QtdArtigo.Size = New System.Drawing.Size(50, 20)
    Me.QtdArtigo.TabIndex = 3
    Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'GB1
    '
    Me.GB1.Controls.Add(Me.LBMargem)
    Me.GB1.Controls.Add(Me.Margem)
    Me.GB1.Controls.Add(Me.LBPrecoPrevisto)
    Me.GB1.Controls.Add(Me.PrecoPrevisto)
    Me.GB1.Controls.Add(Me.Rubrica)
    Me.GB1.Controls.Add(Me.CodRubrica)
    Me.GB1.Controls.Add(Me.LBUndArtigo)
    Me.GB1.Controls.Add(Me.UndArtigo)
    Me.GB1.Controls.Add(Me.LBCustoPrevisto)
    Me.GB1.Controls.Add(Me.CustoPrevisto)
    Me.GB1.Controls.Add(Me.LBCustoArtigo)
    Me.GB1.Controls.Add(Me.CustoArtigo)
    Me.GB1.Controls.Add(Me.LBQtdArtigo)
    Me.GB1.Controls.Add(Me.QtdArtigo)
    Me.GB1.Controls.Add(Me.Artigo)
    Me.GB1.Controls.Add(Me.CodArtigo)
    Me.GB1.Location = New System.Drawing.Point(10, 10)
    Me.GB1.Name = "GB1"
    Me.GB1.Size = New System.Drawing.Size(626, 150)
    Me.GB1.TabIndex = 0
    Me.GB1.TabStop = False
    '
    'LBMargem
    '
    Me.LBMargem.AutoSize = True
    Me.LBMargem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBMargem.ForeColor = System.Drawing.Color.Brown
    Me.LBMargem.Location = New System.Drawing.Point(431, 56)
    Me.LBMargem.Name = "LBMargem"
    Me.LBMargem.Size = New System.Drawing.Size(76, 13)
    Me.LBMargem.TabIndex = 10
    Me.LBMargem.Text = "Margem (%):"
    '
    'Margem
    '
    Me.Margem.Location = New System.Drawing.Point(434, 72)
    Me.Margem.MaxLength = 10
    Me.Margem.Name = "Margem"
    Me.Margem.Size = New System.Drawing.Size(70, 20)
    Me.Margem.TabIndex = 11
    Me.Margem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'LBPrecoPrevisto
    '
    Me.LBPrecoPrevisto.AutoSize = True
    Me.LBPrecoPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LBPrecoPrevisto.ForeColor = System.Drawing.Color.Brown
    Me.LBPrecoPrevisto.Location = New System.Drawing.Point(511, 56)
    Me.LBPrecoPrevisto.Name = "LBPrecoPrevisto"
    Me.LBPrecoPrevisto.Size = New System.Drawing.Size(94, 13)
    Me.LBPrecoPrevisto.TabIndex = 12
    Me.LBPrecoPrevisto.Text = "Preço Previsto:"
    '
    'PrecoPrevisto
    '
    Me.PrecoPrevisto.Location = New System.Drawing.Point(514, 72)
    Me.PrecoPrevisto.MaxLength = 10
    Me.PrecoPrevisto.Name = "PrecoPrevisto"
    Me.PrecoPrevisto.Size = New System.Drawing.Size(100, 20)
    Me.PrecoPrevisto.TabIndex = 13
    Me.PrecoPrevisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Rubrica
    '
    Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Rubrica.ForeColor = System.Drawing.Color.Brown
    Me.Rubrica.Location = New System.Drawing.Point(18, 105)
    Me.Rubrica.Name = "Rubrica"
    Me.Rubrica.Size = New System.Drawing.Size(90, 23)
    Me.Rubrica.TabIndex = 14
    Me.Rubrica.Text = "Rubrica"
    Me.Rubrica.UseVisualStyleBackColor = True
    '
    'CodRubrica
    '
    Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodRubrica.Location = New System.Drawing.Point(114, 107)
    Me.CodRubrica.MaxLength = 20
    Me.CodRubrica.Name = "CodRubrica"
    Me.CodRubrica.Size = New System.Drawing.Size(500, 20)
    Me.CodRubrica.TabIndex = 15
    '
    'LBUndArtigo
    '
    Me.LBUndArtigo.AutoSize = True
    Me.LBUndArtigo.Location = New System.Drawing.Point(171, 56)
    Me.LBUndArtigo.Name = "LBUndArtigo"
    Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
    Me.LBUndArtigo.TabIndex = 4
    Me.LBUndArtigo.Text = "UN:"
    '
    'UndArtigo
    '
    Me.UndArtigo.Location = New System.Drawing.Point(174, 72)
    Me.UndArtigo.Name = "UndArtigo"
    Me.UndArtigo.Size = New System.Drawing.Size(60, 20)
    Me.UndArtigo.TabIndex = 5
    Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Artigo
    '
    Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Artigo.ForeColor = System.Drawing.Color.Brown
    Me.Artigo.Location = New System.Drawing.Point(18, 30)
    Me.Artigo.Name = "Artigo"
    Me.Artigo.Size = New System.Drawing.Size(90, 23)
    Me.Artigo.TabIndex = 0
    Me.Artigo.Text = "Artigo"
    Me.Artigo.UseVisualStyleBackColor = True
    '
    'CodArtigo
    '
    Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.CodArtigo.Location = New System.Drawing.Point(114, 32)
    Me.CodArtigo.MaxLength = 40
    Me.CodArtigo.Name = "CodArtigo"
    Me.CodArtigo.Size = New System.Drawing.Size(500, 20)
    Me.CodArtigo.TabIndex = 1
    '
    'RegOrcArtigo
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Cancelar
    Me.ClientSize = New System.Drawing.Size(646, 198)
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
    Me.Name = "RegOrcArtigo"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Previsão Artigo"
    Me.GB1.ResumeLayout(False)
    Me.GB1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Registo As System.Windows.Forms.Label
  Friend WithEvents Aplicar As System.Windows.Forms.Button
  Friend WithEvents MoveLast As System.Windows.Forms.Button
  Friend WithEvents LBCustoPrevisto As System.Windows.Forms.Label
  Friend WithEvents MoveFirst As System.Windows.Forms.Button
  Friend WithEvents MovePrevious As System.Windows.Forms.Button
  Friend WithEvents OK As System.Windows.Forms.Button
  Friend WithEvents CustoPrevisto As System.Windows.Forms.TextBox
  Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
  Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
  Friend WithEvents MoveNext As System.Windows.Forms.Button
  Friend WithEvents Cancelar As System.Windows.Forms.Button
  Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
  Friend WithEvents QtdArtigo As System.Windows.Forms.TextBox
  Friend WithEvents GB1 As System.Windows.Forms.GroupBox
  Friend WithEvents Artigo As System.Windows.Forms.Button
  Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
  Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
  Friend WithEvents UndArtigo As System.Windows.Forms.Label
  Friend WithEvents Rubrica As System.Windows.Forms.Button
  Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
  Friend WithEvents LBMargem As System.Windows.Forms.Label
  Friend WithEvents Margem As System.Windows.Forms.TextBox
  Friend WithEvents LBPrecoPrevisto As System.Windows.Forms.Label
  Friend WithEvents PrecoPrevisto As System.Windows.Forms.TextBox
End Class
