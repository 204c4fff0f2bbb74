<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegOTFerramenta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegOTFerramenta))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.Operador = New System.Windows.Forms.Button
        Me.CodOperador = New System.Windows.Forms.TextBox
        Me.Hora = New WindowsControl.TimeControl
        Me.LBData = New System.Windows.Forms.Label
        Me.Data = New WindowsControl.DateControl
        Me.Ferramenta = New System.Windows.Forms.Button
        Me.CodFerramenta = New System.Windows.Forms.TextBox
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
        Me.GB1.Controls.Add(Me.Operador)
        Me.GB1.Controls.Add(Me.CodOperador)
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.Ferramenta)
        Me.GB1.Controls.Add(Me.CodFerramenta)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(612, 108)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Operador
        '
        Me.Operador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Operador.ForeColor = System.Drawing.Color.Brown
        Me.Operador.Location = New System.Drawing.Point(18, 30)
        Me.Operador.Name = "Operador"
        Me.Operador.Size = New System.Drawing.Size(90, 23)
        Me.Operador.TabIndex = 0
        Me.Operador.Text = "Operador"
        Me.Operador.UseVisualStyleBackColor = True
        '
        'CodOperador
        '
        Me.CodOperador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOperador.Location = New System.Drawing.Point(114, 32)
        Me.CodOperador.MaxLength = 15
        Me.CodOperador.Name = "CodOperador"
        Me.CodOperador.Size = New System.Drawing.Size(480, 20)
        Me.CodOperador.TabIndex = 1
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(558, 72)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 6
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(464, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 4
        Me.LBData.Text = "Data e Hora:"
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(467, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 5
        '
        'Ferramenta
        '
        Me.Ferramenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ferramenta.ForeColor = System.Drawing.Color.Brown
        Me.Ferramenta.Location = New System.Drawing.Point(18, 70)
        Me.Ferramenta.Name = "Ferramenta"
        Me.Ferramenta.Size = New System.Drawing.Size(90, 23)
        Me.Ferramenta.TabIndex = 2
        Me.Ferramenta.Text = "Ferramenta"
        Me.Ferramenta.UseVisualStyleBackColor = True
        '
        'CodFerramenta
        '
        Me.CodFerramenta.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFerramenta.Location = New System.Drawing.Point(114, 72)
        Me.CodFerramenta.MaxLength = 30
        Me.CodFerramenta.Name = "CodFerramenta"
        Me.CodFerramenta.Size = New System.Drawing.Size(340, 20)
        Me.CodFerramenta.TabIndex = 3
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 124)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(547, 124)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 124)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 124)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(385, 124)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 124)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(466, 124)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 124)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'RegOTFerramenta
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(632, 157)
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
        Me.Name = "RegOTFerramenta"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ferramenta"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Ferramenta As System.Windows.Forms.Button
    Friend WithEvents CodFerramenta As System.Windows.Forms.TextBox
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents Operador As System.Windows.Forms.Button
    Friend WithEvents CodOperador As System.Windows.Forms.TextBox
End Class
