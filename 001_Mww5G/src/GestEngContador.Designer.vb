<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GestEngContador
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GestEngContador))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBTipoEnergia = New System.Windows.Forms.Label()
        Me.TipoEnergia = New System.Windows.Forms.ComboBox()
        Me.LBUndKgep = New System.Windows.Forms.Label()
        Me.LBUndCustoUnitário = New System.Windows.Forms.Label()
        Me.LBCustoUnitário = New System.Windows.Forms.Label()
        Me.CustoUnitário = New System.Windows.Forms.TextBox()
        Me.LBKgep = New System.Windows.Forms.Label()
        Me.Kgep = New System.Windows.Forms.TextBox()
        Me.Objecto = New System.Windows.Forms.Button()
        Me.CodObjecto = New System.Windows.Forms.TextBox()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBTipoEnergia)
        Me.GB1.Controls.Add(Me.TipoEnergia)
        Me.GB1.Controls.Add(Me.LBUndKgep)
        Me.GB1.Controls.Add(Me.LBUndCustoUnitário)
        Me.GB1.Controls.Add(Me.LBCustoUnitário)
        Me.GB1.Controls.Add(Me.CustoUnitário)
        Me.GB1.Controls.Add(Me.LBKgep)
        Me.GB1.Controls.Add(Me.Kgep)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.CodObjecto)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(570, 112)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBTipoEnergia
        '
        Me.LBTipoEnergia.AutoSize = True
        Me.LBTipoEnergia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTipoEnergia.ForeColor = System.Drawing.Color.Brown
        Me.LBTipoEnergia.Location = New System.Drawing.Point(111, 56)
        Me.LBTipoEnergia.Name = "LBTipoEnergia"
        Me.LBTipoEnergia.Size = New System.Drawing.Size(83, 13)
        Me.LBTipoEnergia.TabIndex = 2
        Me.LBTipoEnergia.Text = "Tipo Energia:"
        '
        'TipoEnergia
        '
        Me.TipoEnergia.FormattingEnabled = True
        Me.TipoEnergia.Location = New System.Drawing.Point(114, 72)
        Me.TipoEnergia.Name = "TipoEnergia"
        Me.TipoEnergia.Size = New System.Drawing.Size(120, 21)
        Me.TipoEnergia.TabIndex = 3
        '
        'LBUndKgep
        '
        Me.LBUndKgep.AutoSize = True
        Me.LBUndKgep.Location = New System.Drawing.Point(350, 75)
        Me.LBUndKgep.Name = "LBUndKgep"
        Me.LBUndKgep.Size = New System.Drawing.Size(32, 13)
        Me.LBUndKgep.TabIndex = 6
        Me.LBUndKgep.Text = "Kgep"
        '
        'LBUndCustoUnitário
        '
        Me.LBUndCustoUnitário.AutoSize = True
        Me.LBUndCustoUnitário.Location = New System.Drawing.Point(520, 75)
        Me.LBUndCustoUnitário.Name = "LBUndCustoUnitário"
        Me.LBUndCustoUnitário.Size = New System.Drawing.Size(33, 13)
        Me.LBUndCustoUnitário.TabIndex = 9
        Me.LBUndCustoUnitário.Text = "KWH"
        '
        'LBCustoUnitário
        '
        Me.LBCustoUnitário.AutoSize = True
        Me.LBCustoUnitário.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoUnitário.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoUnitário.Location = New System.Drawing.Point(415, 56)
        Me.LBCustoUnitário.Name = "LBCustoUnitário"
        Me.LBCustoUnitário.Size = New System.Drawing.Size(91, 13)
        Me.LBCustoUnitário.TabIndex = 7
        Me.LBCustoUnitário.Text = "Custo Unitário:"
        '
        'CustoUnitário
        '
        Me.CustoUnitário.Location = New System.Drawing.Point(418, 72)
        Me.CustoUnitário.MaxLength = 8
        Me.CustoUnitário.Name = "CustoUnitário"
        Me.CustoUnitário.Size = New System.Drawing.Size(100, 20)
        Me.CustoUnitário.TabIndex = 8
        Me.CustoUnitário.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBKgep
        '
        Me.LBKgep.AutoSize = True
        Me.LBKgep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBKgep.ForeColor = System.Drawing.Color.Brown
        Me.LBKgep.Location = New System.Drawing.Point(245, 56)
        Me.LBKgep.Name = "LBKgep"
        Me.LBKgep.Size = New System.Drawing.Size(111, 13)
        Me.LBKgep.TabIndex = 4
        Me.LBKgep.Text = "Factor Conversão:"
        '
        'Kgep
        '
        Me.Kgep.Location = New System.Drawing.Point(248, 72)
        Me.Kgep.MaxLength = 8
        Me.Kgep.Name = "Kgep"
        Me.Kgep.Size = New System.Drawing.Size(100, 20)
        Me.Kgep.TabIndex = 5
        Me.Kgep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.CodObjecto.Size = New System.Drawing.Size(440, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 128)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 128)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 128)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(505, 128)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 128)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(343, 128)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 128)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cancelar
        '
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(424, 128)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GestEngContador
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(592, 160)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GestEngContador"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Objecto"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBKgep As System.Windows.Forms.Label
    Friend WithEvents Kgep As System.Windows.Forms.TextBox
    Friend WithEvents LBUndKgep As System.Windows.Forms.Label
    Friend WithEvents LBUndCustoUnitário As System.Windows.Forms.Label
    Friend WithEvents LBCustoUnitário As System.Windows.Forms.Label
    Friend WithEvents CustoUnitário As System.Windows.Forms.TextBox
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LBTipoEnergia As System.Windows.Forms.Label
    Friend WithEvents TipoEnergia As System.Windows.Forms.ComboBox
End Class
