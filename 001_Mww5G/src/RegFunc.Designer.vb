<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegFunc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegFunc))
        Me.GBRegisto = New System.Windows.Forms.GroupBox
        Me.RegTotal = New System.Windows.Forms.Label
        Me.LBRegParcial = New System.Windows.Forms.Label
        Me.RegParcial = New System.Windows.Forms.TextBox
        Me.CodOperador = New System.Windows.Forms.TextBox
        Me.Operador = New System.Windows.Forms.Button
        Me.Hora = New WindowsControl.TimeControl
        Me.Data = New WindowsControl.DateControl
        Me.LBDiferenca = New System.Windows.Forms.Label
        Me.Diferenca = New System.Windows.Forms.TextBox
        Me.LBRegTotal = New System.Windows.Forms.Label
        Me.LBData = New System.Windows.Forms.Label
        Me.CodObjecto = New System.Windows.Forms.TextBox
        Me.Objecto = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Registo = New System.Windows.Forms.Label
        Me.MoveLast = New System.Windows.Forms.Button
        Me.MovePrevious = New System.Windows.Forms.Button
        Me.MoveNext = New System.Windows.Forms.Button
        Me.MoveFirst = New System.Windows.Forms.Button
        Me.TBRegFunc = New System.Windows.Forms.TabControl
        Me.TBRegisto = New System.Windows.Forms.TabPage
        Me.TBObservacoes = New System.Windows.Forms.TabPage
        Me.GBObservacoes = New System.Windows.Forms.GroupBox
        Me.Observacoes = New System.Windows.Forms.TextBox
        Me.GBRegisto.SuspendLayout()
        Me.TBRegFunc.SuspendLayout()
        Me.TBRegisto.SuspendLayout()
        Me.TBObservacoes.SuspendLayout()
        Me.GBObservacoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBRegisto
        '
        Me.GBRegisto.Controls.Add(Me.RegTotal)
        Me.GBRegisto.Controls.Add(Me.LBRegParcial)
        Me.GBRegisto.Controls.Add(Me.RegParcial)
        Me.GBRegisto.Controls.Add(Me.CodOperador)
        Me.GBRegisto.Controls.Add(Me.Operador)
        Me.GBRegisto.Controls.Add(Me.Hora)
        Me.GBRegisto.Controls.Add(Me.Data)
        Me.GBRegisto.Controls.Add(Me.LBDiferenca)
        Me.GBRegisto.Controls.Add(Me.Diferenca)
        Me.GBRegisto.Controls.Add(Me.LBRegTotal)
        Me.GBRegisto.Controls.Add(Me.LBData)
        Me.GBRegisto.Controls.Add(Me.CodObjecto)
        Me.GBRegisto.Controls.Add(Me.Objecto)
        Me.GBRegisto.Location = New System.Drawing.Point(12, 12)
        Me.GBRegisto.Name = "GBRegisto"
        Me.GBRegisto.Size = New System.Drawing.Size(582, 150)
        Me.GBRegisto.TabIndex = 0
        Me.GBRegisto.TabStop = False
        '
        'RegTotal
        '
        Me.RegTotal.BackColor = System.Drawing.SystemColors.Control
        Me.RegTotal.Location = New System.Drawing.Point(245, 107)
        Me.RegTotal.Name = "RegTotal"
        Me.RegTotal.Size = New System.Drawing.Size(100, 20)
        Me.RegTotal.TabIndex = 8
        Me.RegTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBRegParcial
        '
        Me.LBRegParcial.AutoSize = True
        Me.LBRegParcial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegParcial.ForeColor = System.Drawing.Color.Brown
        Me.LBRegParcial.Location = New System.Drawing.Point(352, 91)
        Me.LBRegParcial.Name = "LBRegParcial"
        Me.LBRegParcial.Size = New System.Drawing.Size(54, 13)
        Me.LBRegParcial.TabIndex = 9
        Me.LBRegParcial.Text = "Registo:"
        '
        'RegParcial
        '
        Me.RegParcial.Location = New System.Drawing.Point(355, 107)
        Me.RegParcial.MaxLength = 12
        Me.RegParcial.Name = "RegParcial"
        Me.RegParcial.Size = New System.Drawing.Size(100, 20)
        Me.RegParcial.TabIndex = 10
        Me.RegParcial.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CodOperador
        '
        Me.CodOperador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOperador.Location = New System.Drawing.Point(104, 67)
        Me.CodOperador.MaxLength = 15
        Me.CodOperador.Name = "CodOperador"
        Me.CodOperador.Size = New System.Drawing.Size(464, 20)
        Me.CodOperador.TabIndex = 3
        '
        'Operador
        '
        Me.Operador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Operador.ForeColor = System.Drawing.Color.Brown
        Me.Operador.Location = New System.Drawing.Point(18, 65)
        Me.Operador.Name = "Operador"
        Me.Operador.Size = New System.Drawing.Size(80, 23)
        Me.Operador.TabIndex = 2
        Me.Operador.Text = "Operador"
        Me.Operador.UseVisualStyleBackColor = True
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(195, 107)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 6
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(104, 107)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 5
        '
        'LBDiferenca
        '
        Me.LBDiferenca.AutoSize = True
        Me.LBDiferenca.Location = New System.Drawing.Point(465, 91)
        Me.LBDiferenca.Name = "LBDiferenca"
        Me.LBDiferenca.Size = New System.Drawing.Size(26, 13)
        Me.LBDiferenca.TabIndex = 11
        Me.LBDiferenca.Text = "Dif.:"
        '
        'Diferenca
        '
        Me.Diferenca.Location = New System.Drawing.Point(468, 107)
        Me.Diferenca.MaxLength = 12
        Me.Diferenca.Name = "Diferenca"
        Me.Diferenca.Size = New System.Drawing.Size(100, 20)
        Me.Diferenca.TabIndex = 12
        Me.Diferenca.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBRegTotal
        '
        Me.LBRegTotal.AutoSize = True
        Me.LBRegTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBRegTotal.Location = New System.Drawing.Point(242, 91)
        Me.LBRegTotal.Name = "LBRegTotal"
        Me.LBRegTotal.Size = New System.Drawing.Size(46, 13)
        Me.LBRegTotal.TabIndex = 7
        Me.LBRegTotal.Text = "Registo:"
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(101, 91)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(38, 13)
        Me.LBData.TabIndex = 4
        Me.LBData.Text = "Data:"
        '
        'CodObjecto
        '
        Me.CodObjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodObjecto.Location = New System.Drawing.Point(104, 32)
        Me.CodObjecto.MaxLength = 30
        Me.CodObjecto.Name = "CodObjecto"
        Me.CodObjecto.Size = New System.Drawing.Size(464, 20)
        Me.CodObjecto.TabIndex = 1
        '
        'Objecto
        '
        Me.Objecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Objecto.ForeColor = System.Drawing.Color.Brown
        Me.Objecto.Location = New System.Drawing.Point(18, 30)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(80, 23)
        Me.Objecto.TabIndex = 0
        Me.Objecto.Text = "Objecto"
        Me.Objecto.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(549, 222)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(468, 222)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(387, 222)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(74, 222)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(201, 222)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(43, 222)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(170, 222)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(12, 222)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'TBRegFunc
        '
        Me.TBRegFunc.Controls.Add(Me.TBRegisto)
        Me.TBRegFunc.Controls.Add(Me.TBObservacoes)
        Me.TBRegFunc.Location = New System.Drawing.Point(8, 12)
        Me.TBRegFunc.Name = "TBRegFunc"
        Me.TBRegFunc.SelectedIndex = 0
        Me.TBRegFunc.Size = New System.Drawing.Size(616, 204)
        Me.TBRegFunc.TabIndex = 0
        '
        'TBRegisto
        '
        Me.TBRegisto.Controls.Add(Me.GBRegisto)
        Me.TBRegisto.Location = New System.Drawing.Point(4, 22)
        Me.TBRegisto.Name = "TBRegisto"
        Me.TBRegisto.Padding = New System.Windows.Forms.Padding(3)
        Me.TBRegisto.Size = New System.Drawing.Size(608, 178)
        Me.TBRegisto.TabIndex = 0
        Me.TBRegisto.Text = "Registo"
        Me.TBRegisto.UseVisualStyleBackColor = True
        '
        'TBObservacoes
        '
        Me.TBObservacoes.Controls.Add(Me.GBObservacoes)
        Me.TBObservacoes.Location = New System.Drawing.Point(4, 22)
        Me.TBObservacoes.Name = "TBObservacoes"
        Me.TBObservacoes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBObservacoes.Size = New System.Drawing.Size(608, 178)
        Me.TBObservacoes.TabIndex = 1
        Me.TBObservacoes.Text = "Observações"
        Me.TBObservacoes.UseVisualStyleBackColor = True
        '
        'GBObservacoes
        '
        Me.GBObservacoes.Controls.Add(Me.Observacoes)
        Me.GBObservacoes.Location = New System.Drawing.Point(12, 12)
        Me.GBObservacoes.Name = "GBObservacoes"
        Me.GBObservacoes.Size = New System.Drawing.Size(582, 150)
        Me.GBObservacoes.TabIndex = 0
        Me.GBObservacoes.TabStop = False
        '
        'Observacoes
        '
        Me.Observacoes.AcceptsReturn = True
        Me.Observacoes.AcceptsTab = True
        Me.Observacoes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Observacoes.Location = New System.Drawing.Point(18, 32)
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Observacoes.Size = New System.Drawing.Size(550, 95)
        Me.Observacoes.TabIndex = 0
        '
        'RegFunc
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(636, 255)
        Me.Controls.Add(Me.TBRegFunc)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MoveFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegFunc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registo Funcionamento"
        Me.GBRegisto.ResumeLayout(False)
        Me.GBRegisto.PerformLayout()
        Me.TBRegFunc.ResumeLayout(False)
        Me.TBRegisto.ResumeLayout(False)
        Me.TBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.ResumeLayout(False)
        Me.GBObservacoes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBRegisto As System.Windows.Forms.GroupBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents LBRegTotal As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Diferenca As System.Windows.Forms.TextBox
    Friend WithEvents LBDiferenca As System.Windows.Forms.Label
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents CodOperador As System.Windows.Forms.TextBox
    Friend WithEvents Operador As System.Windows.Forms.Button
    Friend WithEvents LBRegParcial As System.Windows.Forms.Label
    Friend WithEvents RegParcial As System.Windows.Forms.TextBox
    Friend WithEvents RegTotal As System.Windows.Forms.Label
    Friend WithEvents TBRegFunc As System.Windows.Forms.TabControl
    Friend WithEvents TBRegisto As System.Windows.Forms.TabPage
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBObservacoes As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
End Class
