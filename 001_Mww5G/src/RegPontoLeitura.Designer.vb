<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegPontoLeitura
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegPontoLeitura))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.LBAlarmeMaximo = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.AlarmeMaximo = New System.Windows.Forms.TextBox()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBAlarmeMinimo = New System.Windows.Forms.Label()
        Me.AlarmeMinimo = New System.Windows.Forms.TextBox()
        Me.LBMaximo = New System.Windows.Forms.Label()
        Me.Maximo = New System.Windows.Forms.TextBox()
        Me.LBMinimo = New System.Windows.Forms.Label()
        Me.Minimo = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.Parametro = New System.Windows.Forms.Button()
        Me.CodParametro = New System.Windows.Forms.TextBox()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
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
        Me.Aplicar.Location = New System.Drawing.Point(577, 166)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'LBAlarmeMaximo
        '
        Me.LBAlarmeMaximo.AutoSize = True
        Me.LBAlarmeMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAlarmeMaximo.ForeColor = System.Drawing.Color.Brown
        Me.LBAlarmeMaximo.Location = New System.Drawing.Point(371, 96)
        Me.LBAlarmeMaximo.Name = "LBAlarmeMaximo"
        Me.LBAlarmeMaximo.Size = New System.Drawing.Size(95, 13)
        Me.LBAlarmeMaximo.TabIndex = 8
        Me.LBAlarmeMaximo.Text = "Alarme Máximo:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(415, 166)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'AlarmeMaximo
        '
        Me.AlarmeMaximo.Location = New System.Drawing.Point(374, 112)
        Me.AlarmeMaximo.MaxLength = 10
        Me.AlarmeMaximo.Name = "AlarmeMaximo"
        Me.AlarmeMaximo.Size = New System.Drawing.Size(120, 20)
        Me.AlarmeMaximo.TabIndex = 9
        Me.AlarmeMaximo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(496, 166)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBAlarmeMinimo)
        Me.GB1.Controls.Add(Me.AlarmeMinimo)
        Me.GB1.Controls.Add(Me.LBMaximo)
        Me.GB1.Controls.Add(Me.Maximo)
        Me.GB1.Controls.Add(Me.LBMinimo)
        Me.GB1.Controls.Add(Me.Minimo)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Controls.Add(Me.LBAlarmeMaximo)
        Me.GB1.Controls.Add(Me.Parametro)
        Me.GB1.Controls.Add(Me.CodParametro)
        Me.GB1.Controls.Add(Me.AlarmeMaximo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(642, 150)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBAlarmeMinimo
        '
        Me.LBAlarmeMinimo.AutoSize = True
        Me.LBAlarmeMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAlarmeMinimo.ForeColor = System.Drawing.Color.Brown
        Me.LBAlarmeMinimo.Location = New System.Drawing.Point(241, 96)
        Me.LBAlarmeMinimo.Name = "LBAlarmeMinimo"
        Me.LBAlarmeMinimo.Size = New System.Drawing.Size(94, 13)
        Me.LBAlarmeMinimo.TabIndex = 6
        Me.LBAlarmeMinimo.Text = "Alarme Mínimo:"
        '
        'AlarmeMinimo
        '
        Me.AlarmeMinimo.Location = New System.Drawing.Point(244, 112)
        Me.AlarmeMinimo.MaxLength = 10
        Me.AlarmeMinimo.Name = "AlarmeMinimo"
        Me.AlarmeMinimo.Size = New System.Drawing.Size(120, 20)
        Me.AlarmeMinimo.TabIndex = 7
        Me.AlarmeMinimo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMaximo
        '
        Me.LBMaximo.AutoSize = True
        Me.LBMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMaximo.ForeColor = System.Drawing.Color.Brown
        Me.LBMaximo.Location = New System.Drawing.Point(501, 96)
        Me.LBMaximo.Name = "LBMaximo"
        Me.LBMaximo.Size = New System.Drawing.Size(53, 13)
        Me.LBMaximo.TabIndex = 10
        Me.LBMaximo.Text = "Máximo:"
        '
        'Maximo
        '
        Me.Maximo.Location = New System.Drawing.Point(504, 112)
        Me.Maximo.MaxLength = 10
        Me.Maximo.Name = "Maximo"
        Me.Maximo.Size = New System.Drawing.Size(120, 20)
        Me.Maximo.TabIndex = 11
        Me.Maximo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBMinimo
        '
        Me.LBMinimo.AutoSize = True
        Me.LBMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMinimo.ForeColor = System.Drawing.Color.Brown
        Me.LBMinimo.Location = New System.Drawing.Point(111, 96)
        Me.LBMinimo.Name = "LBMinimo"
        Me.LBMinimo.Size = New System.Drawing.Size(52, 13)
        Me.LBMinimo.TabIndex = 4
        Me.LBMinimo.Text = "Mínimo:"
        '
        'Minimo
        '
        Me.Minimo.Location = New System.Drawing.Point(114, 112)
        Me.Minimo.MaxLength = 10
        Me.Minimo.Name = "Minimo"
        Me.Minimo.Size = New System.Drawing.Size(120, 20)
        Me.Minimo.TabIndex = 5
        Me.Minimo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.Color.Brown
        Me.Objecto.Location = New System.Drawing.Point(18, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(90, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(114, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(510, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'Parametro
        '
        Me.Parametro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Parametro.ForeColor = System.Drawing.Color.Brown
        Me.Parametro.Location = New System.Drawing.Point(18, 70)
        Me.Parametro.Name = "Parametro"
        Me.Parametro.Size = New System.Drawing.Size(90, 23)
        Me.Parametro.TabIndex = 2
        Me.Parametro.Text = "Parametro"
        Me.Parametro.UseVisualStyleBackColor = True
        '
        'CodParametro
        '
        Me.CodParametro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodParametro.Location = New System.Drawing.Point(114, 72)
        Me.CodParametro.MaxLength = 20
        Me.CodParametro.Name = "CodParametro"
        Me.CodParametro.Size = New System.Drawing.Size(510, 20)
        Me.CodParametro.TabIndex = 3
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
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 166)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'RegPontoLeitura
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(664, 198)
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
        Me.Name = "RegPontoLeitura"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ponto Leitura"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents LBAlarmeMaximo As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents AlarmeMaximo As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Parametro As System.Windows.Forms.Button
    Friend WithEvents CodParametro As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBAlarmeMinimo As System.Windows.Forms.Label
    Friend WithEvents AlarmeMinimo As System.Windows.Forms.TextBox
    Friend WithEvents LBMaximo As System.Windows.Forms.Label
    Friend WithEvents Maximo As System.Windows.Forms.TextBox
    Friend WithEvents LBMinimo As System.Windows.Forms.Label
    Friend WithEvents Minimo As System.Windows.Forms.TextBox
End Class
