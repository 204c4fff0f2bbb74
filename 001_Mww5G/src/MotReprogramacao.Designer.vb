<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MotReprogramacao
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
        Me.GBReprogramacao = New System.Windows.Forms.GroupBox()
        Me.HoraNova = New System.Windows.Forms.Label()
        Me.HoraPrev = New System.Windows.Forms.Label()
        Me.LBDesvio = New System.Windows.Forms.Label()
        Me.Desvio = New System.Windows.Forms.Label()
        Me.LBDataNova = New System.Windows.Forms.Label()
        Me.DataNova = New System.Windows.Forms.Label()
        Me.LBDataPrev = New System.Windows.Forms.Label()
        Me.DataPrev = New System.Windows.Forms.Label()
        Me.MotRepro = New System.Windows.Forms.Button()
        Me.CodMotRepro = New System.Windows.Forms.TextBox()
        Me.LBCodOT = New System.Windows.Forms.Label()
        Me.LBDscOT = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GBReprogramacao.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBReprogramacao
        '
        Me.GBReprogramacao.Controls.Add(Me.HoraNova)
        Me.GBReprogramacao.Controls.Add(Me.HoraPrev)
        Me.GBReprogramacao.Controls.Add(Me.LBDesvio)
        Me.GBReprogramacao.Controls.Add(Me.Desvio)
        Me.GBReprogramacao.Controls.Add(Me.LBDataNova)
        Me.GBReprogramacao.Controls.Add(Me.DataNova)
        Me.GBReprogramacao.Controls.Add(Me.LBDataPrev)
        Me.GBReprogramacao.Controls.Add(Me.DataPrev)
        Me.GBReprogramacao.Controls.Add(Me.MotRepro)
        Me.GBReprogramacao.Controls.Add(Me.CodMotRepro)
        Me.GBReprogramacao.Location = New System.Drawing.Point(12, 67)
        Me.GBReprogramacao.Name = "GBReprogramacao"
        Me.GBReprogramacao.Size = New System.Drawing.Size(520, 110)
        Me.GBReprogramacao.TabIndex = 2
        Me.GBReprogramacao.TabStop = False
        Me.GBReprogramacao.Text = "Motivo Reprogramação"
        '
        'HoraNova
        '
        Me.HoraNova.BackColor = System.Drawing.Color.White
        Me.HoraNova.Location = New System.Drawing.Point(324, 40)
        Me.HoraNova.Name = "HoraNova"
        Me.HoraNova.Size = New System.Drawing.Size(36, 20)
        Me.HoraNova.TabIndex = 5
        Me.HoraNova.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HoraPrev
        '
        Me.HoraPrev.BackColor = System.Drawing.Color.White
        Me.HoraPrev.Location = New System.Drawing.Point(190, 40)
        Me.HoraPrev.Name = "HoraPrev"
        Me.HoraPrev.Size = New System.Drawing.Size(36, 20)
        Me.HoraPrev.TabIndex = 2
        Me.HoraPrev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDesvio
        '
        Me.LBDesvio.AutoSize = True
        Me.LBDesvio.Location = New System.Drawing.Point(425, 24)
        Me.LBDesvio.Name = "LBDesvio"
        Me.LBDesvio.Size = New System.Drawing.Size(60, 13)
        Me.LBDesvio.TabIndex = 6
        Me.LBDesvio.Text = "Desvio (D):"
        '
        'Desvio
        '
        Me.Desvio.BackColor = System.Drawing.Color.White
        Me.Desvio.Location = New System.Drawing.Point(428, 40)
        Me.Desvio.Name = "Desvio"
        Me.Desvio.Size = New System.Drawing.Size(80, 20)
        Me.Desvio.TabIndex = 7
        Me.Desvio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBDataNova
        '
        Me.LBDataNova.AutoSize = True
        Me.LBDataNova.Location = New System.Drawing.Point(239, 24)
        Me.LBDataNova.Name = "LBDataNova"
        Me.LBDataNova.Size = New System.Drawing.Size(62, 13)
        Me.LBDataNova.TabIndex = 3
        Me.LBDataNova.Text = "Nova Data:"
        '
        'DataNova
        '
        Me.DataNova.BackColor = System.Drawing.Color.White
        Me.DataNova.Location = New System.Drawing.Point(242, 40)
        Me.DataNova.Name = "DataNova"
        Me.DataNova.Size = New System.Drawing.Size(75, 20)
        Me.DataNova.TabIndex = 4
        Me.DataNova.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDataPrev
        '
        Me.LBDataPrev.AutoSize = True
        Me.LBDataPrev.Location = New System.Drawing.Point(105, 24)
        Me.LBDataPrev.Name = "LBDataPrev"
        Me.LBDataPrev.Size = New System.Drawing.Size(74, 13)
        Me.LBDataPrev.TabIndex = 0
        Me.LBDataPrev.Text = "Data Prevista:"
        '
        'DataPrev
        '
        Me.DataPrev.BackColor = System.Drawing.Color.White
        Me.DataPrev.Location = New System.Drawing.Point(108, 40)
        Me.DataPrev.Name = "DataPrev"
        Me.DataPrev.Size = New System.Drawing.Size(75, 20)
        Me.DataPrev.TabIndex = 1
        Me.DataPrev.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MotRepro
        '
        Me.MotRepro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MotRepro.ForeColor = System.Drawing.Color.Maroon
        Me.MotRepro.Location = New System.Drawing.Point(12, 70)
        Me.MotRepro.Name = "MotRepro"
        Me.MotRepro.Size = New System.Drawing.Size(90, 23)
        Me.MotRepro.TabIndex = 8
        Me.MotRepro.Text = "Motivo"
        Me.MotRepro.UseVisualStyleBackColor = True
        '
        'CodMotRepro
        '
        Me.CodMotRepro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodMotRepro.Location = New System.Drawing.Point(108, 72)
        Me.CodMotRepro.MaxLength = 5
        Me.CodMotRepro.Name = "CodMotRepro"
        Me.CodMotRepro.Size = New System.Drawing.Size(400, 20)
        Me.CodMotRepro.TabIndex = 9
        '
        'LBCodOT
        '
        Me.LBCodOT.BackColor = System.Drawing.SystemColors.Control
        Me.LBCodOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodOT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBCodOT.Location = New System.Drawing.Point(12, 32)
        Me.LBCodOT.Name = "LBCodOT"
        Me.LBCodOT.Size = New System.Drawing.Size(100, 20)
        Me.LBCodOT.TabIndex = 0
        Me.LBCodOT.Text = "OT"
        Me.LBCodOT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBDscOT
        '
        Me.LBDscOT.BackColor = System.Drawing.Color.White
        Me.LBDscOT.Location = New System.Drawing.Point(118, 32)
        Me.LBDscOT.Name = "LBDscOT"
        Me.LBDscOT.Size = New System.Drawing.Size(414, 20)
        Me.LBDscOT.TabIndex = 1
        Me.LBDscOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancelar.Location = New System.Drawing.Point(457, 183)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 4
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK.Location = New System.Drawing.Point(376, 183)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MotReprogramacao
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(544, 214)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.LBCodOT)
        Me.Controls.Add(Me.LBDscOT)
        Me.Controls.Add(Me.GBReprogramacao)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MotReprogramacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MotReprogramacao"
        Me.GBReprogramacao.ResumeLayout(False)
        Me.GBReprogramacao.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBReprogramacao As System.Windows.Forms.GroupBox
    Friend WithEvents MotRepro As System.Windows.Forms.Button
    Public WithEvents CodMotRepro As System.Windows.Forms.TextBox
    Friend WithEvents LBCodOT As System.Windows.Forms.Label
    Friend WithEvents LBDscOT As System.Windows.Forms.Label
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LBDesvio As System.Windows.Forms.Label
    Friend WithEvents Desvio As System.Windows.Forms.Label
    Friend WithEvents LBDataNova As System.Windows.Forms.Label
    Friend WithEvents DataNova As System.Windows.Forms.Label
    Friend WithEvents LBDataPrev As System.Windows.Forms.Label
    Friend WithEvents DataPrev As System.Windows.Forms.Label
    Friend WithEvents HoraNova As System.Windows.Forms.Label
    Friend WithEvents HoraPrev As System.Windows.Forms.Label
End Class
