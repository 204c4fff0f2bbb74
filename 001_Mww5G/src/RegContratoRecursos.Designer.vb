<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegContratoRecursos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegContratoRecursos))
        Me.Registo = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.NroHoras = New System.Windows.Forms.TextBox()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBNroHoras = New System.Windows.Forms.Label()
        Me.OT = New System.Windows.Forms.Label()
        Me.LBOT = New System.Windows.Forms.Label()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.LBNroDias = New System.Windows.Forms.Label()
        Me.NroDias = New System.Windows.Forms.TextBox()
        Me.LBNroEventos = New System.Windows.Forms.Label()
        Me.NroEventos = New System.Windows.Forms.TextBox()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 126)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(398, 126)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'NroHoras
        '
        Me.NroHoras.Location = New System.Drawing.Point(114, 72)
        Me.NroHoras.MaxLength = 10
        Me.NroHoras.Name = "NroHoras"
        Me.NroHoras.Size = New System.Drawing.Size(70, 20)
        Me.NroHoras.TabIndex = 3
        Me.NroHoras.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(477, 126)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBNroEventos)
        Me.GB1.Controls.Add(Me.NroEventos)
        Me.GB1.Controls.Add(Me.LBNroDias)
        Me.GB1.Controls.Add(Me.NroDias)
        Me.GB1.Controls.Add(Me.LBNroHoras)
        Me.GB1.Controls.Add(Me.OT)
        Me.GB1.Controls.Add(Me.LBOT)
        Me.GB1.Controls.Add(Me.NroHoras)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(542, 110)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBNroHoras
        '
        Me.LBNroHoras.AutoSize = True
        Me.LBNroHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNroHoras.ForeColor = System.Drawing.Color.Brown
        Me.LBNroHoras.Location = New System.Drawing.Point(111, 56)
        Me.LBNroHoras.Name = "LBNroHoras"
        Me.LBNroHoras.Size = New System.Drawing.Size(66, 13)
        Me.LBNroHoras.TabIndex = 2
        Me.LBNroHoras.Text = "N.º Horas:"
        '
        'OT
        '
        Me.OT.BackColor = System.Drawing.Color.White
        Me.OT.Location = New System.Drawing.Point(114, 32)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(400, 20)
        Me.OT.TabIndex = 1
        Me.OT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBOT
        '
        Me.LBOT.BackColor = System.Drawing.SystemColors.Control
        Me.LBOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBOT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBOT.Location = New System.Drawing.Point(18, 32)
        Me.LBOT.Name = "LBOT"
        Me.LBOT.Size = New System.Drawing.Size(90, 20)
        Me.LBOT.TabIndex = 0
        Me.LBOT.Text = "OT"
        Me.LBOT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 126)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 126)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 126)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'LBNroDias
        '
        Me.LBNroDias.AutoSize = True
        Me.LBNroDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNroDias.ForeColor = System.Drawing.Color.Brown
        Me.LBNroDias.Location = New System.Drawing.Point(231, 56)
        Me.LBNroDias.Name = "LBNroDias"
        Me.LBNroDias.Size = New System.Drawing.Size(58, 13)
        Me.LBNroDias.TabIndex = 4
        Me.LBNroDias.Text = "N.º Dias:"
        '
        'NroDias
        '
        Me.NroDias.Location = New System.Drawing.Point(234, 72)
        Me.NroDias.MaxLength = 10
        Me.NroDias.Name = "NroDias"
        Me.NroDias.Size = New System.Drawing.Size(70, 20)
        Me.NroDias.TabIndex = 5
        Me.NroDias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBNroEventos
        '
        Me.LBNroEventos.AutoSize = True
        Me.LBNroEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBNroEventos.ForeColor = System.Drawing.Color.Brown
        Me.LBNroEventos.Location = New System.Drawing.Point(351, 56)
        Me.LBNroEventos.Name = "LBNroEventos"
        Me.LBNroEventos.Size = New System.Drawing.Size(79, 13)
        Me.LBNroEventos.TabIndex = 6
        Me.LBNroEventos.Text = "N.º Eventos:"
        '
        'NroEventos
        '
        Me.NroEventos.Location = New System.Drawing.Point(354, 72)
        Me.NroEventos.MaxLength = 10
        Me.NroEventos.Name = "NroEventos"
        Me.NroEventos.Size = New System.Drawing.Size(70, 20)
        Me.NroEventos.TabIndex = 7
        Me.NroEventos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 126)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegContratoRecursos
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(564, 158)
        Me.Controls.Add(Me.Registo)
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
        Me.Name = "RegContratoRecursos"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recursos Contrato"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents NroHoras As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBOT As System.Windows.Forms.Label
    Friend WithEvents OT As System.Windows.Forms.Label
    Friend WithEvents LBNroHoras As System.Windows.Forms.Label
    Friend WithEvents LBNroEventos As System.Windows.Forms.Label
    Friend WithEvents NroEventos As System.Windows.Forms.TextBox
    Friend WithEvents LBNroDias As System.Windows.Forms.Label
    Friend WithEvents NroDias As System.Windows.Forms.TextBox
End Class
