<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegTempoFunc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegTempoFunc))
        Me.Entidade = New System.Windows.Forms.Button
        Me.CodEntidade = New System.Windows.Forms.TextBox
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.LBUnidade = New System.Windows.Forms.Label
        Me.LBOperação = New System.Windows.Forms.Label
        Me.Objecto = New System.Windows.Forms.Button
        Me.LBOP1 = New System.Windows.Forms.Label
        Me.LBFactor = New System.Windows.Forms.Label
        Me.LBObjecto = New System.Windows.Forms.Label
        Me.Factor = New System.Windows.Forms.TextBox
        Me.CodObjeto = New System.Windows.Forms.TextBox
        Me.OP2 = New System.Windows.Forms.RadioButton
        Me.OP1 = New System.Windows.Forms.RadioButton
        Me.LBData = New System.Windows.Forms.Label
        Me.Data = New WindowsControl.DateControl
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.Aplicar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Entidade
        '
        Me.Entidade.BackColor = System.Drawing.SystemColors.Control
        Me.Entidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Entidade.ForeColor = System.Drawing.Color.Brown
        Me.Entidade.Location = New System.Drawing.Point(12, 30)
        Me.Entidade.Name = "Entidade"
        Me.Entidade.Size = New System.Drawing.Size(90, 23)
        Me.Entidade.TabIndex = 0
        Me.Entidade.Text = "Objecto"
        Me.Entidade.UseVisualStyleBackColor = True
        '
        'CodEntidade
        '
        Me.CodEntidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEntidade.Location = New System.Drawing.Point(108, 32)
        Me.CodEntidade.MaxLength = 30
        Me.CodEntidade.Name = "CodEntidade"
        Me.CodEntidade.Size = New System.Drawing.Size(360, 20)
        Me.CodEntidade.TabIndex = 1
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBUnidade)
        Me.GB1.Controls.Add(Me.LBOperação)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.LBOP1)
        Me.GB1.Controls.Add(Me.LBFactor)
        Me.GB1.Controls.Add(Me.LBObjecto)
        Me.GB1.Controls.Add(Me.Factor)
        Me.GB1.Controls.Add(Me.CodObjeto)
        Me.GB1.Controls.Add(Me.OP2)
        Me.GB1.Controls.Add(Me.OP1)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.Entidade)
        Me.GB1.Controls.Add(Me.CodEntidade)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(570, 150)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBUnidade
        '
        Me.LBUnidade.AutoSize = True
        Me.LBUnidade.Location = New System.Drawing.Point(504, 115)
        Me.LBUnidade.Name = "LBUnidade"
        Me.LBUnidade.Size = New System.Drawing.Size(42, 13)
        Me.LBUnidade.TabIndex = 13
        Me.LBUnidade.Text = "H / KM"
        '
        'LBOperação
        '
        Me.LBOperação.AutoSize = True
        Me.LBOperação.Location = New System.Drawing.Point(398, 115)
        Me.LBOperação.Name = "LBOperação"
        Me.LBOperação.Size = New System.Drawing.Size(14, 13)
        Me.LBOperação.TabIndex = 10
        Me.LBOperação.Text = "X"
        '
        'Objecto
        '
        Me.Objecto.Location = New System.Drawing.Point(364, 110)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(30, 23)
        Me.Objecto.TabIndex = 9
        Me.Objecto.Text = "..."
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'LBOP1
        '
        Me.LBOP1.AutoSize = True
        Me.LBOP1.Location = New System.Drawing.Point(108, 72)
        Me.LBOP1.Name = "LBOP1"
        Me.LBOP1.Size = New System.Drawing.Size(58, 13)
        Me.LBOP1.TabIndex = 5
        Me.LBOP1.Text = "TRQ - TIM"
        '
        'LBFactor
        '
        Me.LBFactor.AutoSize = True
        Me.LBFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFactor.ForeColor = System.Drawing.Color.Brown
        Me.LBFactor.Location = New System.Drawing.Point(415, 96)
        Me.LBFactor.Name = "LBFactor"
        Me.LBFactor.Size = New System.Drawing.Size(47, 13)
        Me.LBFactor.TabIndex = 11
        Me.LBFactor.Text = "Factor:"
        '
        'LBObjecto
        '
        Me.LBObjecto.AutoSize = True
        Me.LBObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBObjecto.Location = New System.Drawing.Point(105, 96)
        Me.LBObjecto.Name = "LBObjecto"
        Me.LBObjecto.Size = New System.Drawing.Size(75, 13)
        Me.LBObjecto.TabIndex = 7
        Me.LBObjecto.Text = "RF Objecto:"
        '
        'Factor
        '
        Me.Factor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Factor.Location = New System.Drawing.Point(418, 112)
        Me.Factor.MaxLength = 10
        Me.Factor.Name = "Factor"
        Me.Factor.Size = New System.Drawing.Size(80, 20)
        Me.Factor.TabIndex = 12
        Me.Factor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CodObjeto
        '
        Me.CodObjeto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjeto.Location = New System.Drawing.Point(108, 112)
        Me.CodObjeto.MaxLength = 20
        Me.CodObjeto.Name = "CodObjeto"
        Me.CodObjeto.Size = New System.Drawing.Size(250, 20)
        Me.CodObjeto.TabIndex = 8
        '
        'OP2
        '
        Me.OP2.AutoSize = True
        Me.OP2.Location = New System.Drawing.Point(50, 110)
        Me.OP2.Name = "OP2"
        Me.OP2.Size = New System.Drawing.Size(47, 17)
        Me.OP2.TabIndex = 6
        Me.OP2.TabStop = True
        Me.OP2.Text = "TF ="
        Me.OP2.UseVisualStyleBackColor = True
        '
        'OP1
        '
        Me.OP1.AutoSize = True
        Me.OP1.Location = New System.Drawing.Point(50, 70)
        Me.OP1.Name = "OP1"
        Me.OP1.Size = New System.Drawing.Size(47, 17)
        Me.OP1.TabIndex = 4
        Me.OP1.TabStop = True
        Me.OP1.Text = "TF ="
        Me.OP1.UseVisualStyleBackColor = True
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(470, 16)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 2
        Me.LBData.Text = "Data:"
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(473, 32)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 3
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
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 166)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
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
        Me.Aplicar.Location = New System.Drawing.Point(505, 166)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(343, 166)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(424, 166)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegTempoFunc
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(592, 198)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegTempoFunc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RegTempoFunc"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Entidade As System.Windows.Forms.Button
    Friend WithEvents CodEntidade As System.Windows.Forms.TextBox
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBOP1 As System.Windows.Forms.Label
    Friend WithEvents LBFactor As System.Windows.Forms.Label
    Friend WithEvents LBObjecto As System.Windows.Forms.Label
    Friend WithEvents Factor As System.Windows.Forms.TextBox
    Friend WithEvents CodObjeto As System.Windows.Forms.TextBox
    Friend WithEvents OP2 As System.Windows.Forms.RadioButton
    Friend WithEvents OP1 As System.Windows.Forms.RadioButton
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents LBUnidade As System.Windows.Forms.Label
    Friend WithEvents LBOperação As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
End Class
