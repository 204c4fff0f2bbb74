<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegLeituras
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegLeituras))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Funcionario = New System.Windows.Forms.Button()
        Me.CodFuncionario = New System.Windows.Forms.TextBox()
        Me.LBRef = New System.Windows.Forms.Label()
        Me.LBObservacoes = New System.Windows.Forms.Label()
        Me.Observacoes = New System.Windows.Forms.TextBox()
        Me.Hora = New WindowsControl.TimeControl()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBParametro = New System.Windows.Forms.Label()
        Me.LBObjecto = New System.Windows.Forms.Label()
        Me.Parametro = New System.Windows.Forms.Label()
        Me.Objecto = New System.Windows.Forms.Label()
        Me.LBRegLeitura = New System.Windows.Forms.Label()
        Me.RegLeitura = New System.Windows.Forms.TextBox()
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
        Me.Registo.Location = New System.Drawing.Point(72, 266)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(497, 266)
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
        Me.OK.Location = New System.Drawing.Point(335, 266)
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
        Me.Cancelar.Location = New System.Drawing.Point(416, 266)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Funcionario)
        Me.GB1.Controls.Add(Me.CodFuncionario)
        Me.GB1.Controls.Add(Me.LBRef)
        Me.GB1.Controls.Add(Me.LBObservacoes)
        Me.GB1.Controls.Add(Me.Observacoes)
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBParametro)
        Me.GB1.Controls.Add(Me.LBObjecto)
        Me.GB1.Controls.Add(Me.Parametro)
        Me.GB1.Controls.Add(Me.Objecto)
        Me.GB1.Controls.Add(Me.LBRegLeitura)
        Me.GB1.Controls.Add(Me.RegLeitura)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(562, 250)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Funcionario
        '
        Me.Funcionario.BackColor = System.Drawing.Color.Transparent
        Me.Funcionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funcionario.ForeColor = System.Drawing.Color.Brown
        Me.Funcionario.Location = New System.Drawing.Point(18, 110)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(90, 23)
        Me.Funcionario.TabIndex = 4
        Me.Funcionario.Text = "Funcionário"
        Me.Funcionario.UseVisualStyleBackColor = True
        '
        'CodFuncionario
        '
        Me.CodFuncionario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodFuncionario.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFuncionario.Location = New System.Drawing.Point(114, 112)
        Me.CodFuncionario.MaxLength = 15
        Me.CodFuncionario.Name = "CodFuncionario"
        Me.CodFuncionario.Size = New System.Drawing.Size(430, 20)
        Me.CodFuncionario.TabIndex = 5
        '
        'LBRef
        '
        Me.LBRef.AutoSize = True
        Me.LBRef.Location = New System.Drawing.Point(363, 156)
        Me.LBRef.Name = "LBRef"
        Me.LBRef.Size = New System.Drawing.Size(0, 13)
        Me.LBRef.TabIndex = 11
        '
        'LBObservacoes
        '
        Me.LBObservacoes.AutoSize = True
        Me.LBObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObservacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBObservacoes.Location = New System.Drawing.Point(111, 176)
        Me.LBObservacoes.Name = "LBObservacoes"
        Me.LBObservacoes.Size = New System.Drawing.Size(73, 13)
        Me.LBObservacoes.TabIndex = 12
        Me.LBObservacoes.Text = "Observações:"
        '
        'Observacoes
        '
        Me.Observacoes.Location = New System.Drawing.Point(114, 192)
        Me.Observacoes.MaxLength = 255
        Me.Observacoes.Multiline = True
        Me.Observacoes.Name = "Observacoes"
        Me.Observacoes.Size = New System.Drawing.Size(430, 40)
        Me.Observacoes.TabIndex = 13
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(204, 152)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 8
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(114, 152)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(85, 20)
        Me.Data.TabIndex = 7
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBData.Location = New System.Drawing.Point(111, 136)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 6
        Me.LBData.Text = "Data e Hora:"
        '
        'LBParametro
        '
        Me.LBParametro.BackColor = System.Drawing.SystemColors.Control
        Me.LBParametro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBParametro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBParametro.Location = New System.Drawing.Point(18, 72)
        Me.LBParametro.Name = "LBParametro"
        Me.LBParametro.Size = New System.Drawing.Size(90, 20)
        Me.LBParametro.TabIndex = 2
        Me.LBParametro.Text = "Parâmetro"
        Me.LBParametro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBObjecto
        '
        Me.LBObjecto.BackColor = System.Drawing.SystemColors.Control
        Me.LBObjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBObjecto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBObjecto.Location = New System.Drawing.Point(18, 32)
        Me.LBObjecto.Name = "LBObjecto"
        Me.LBObjecto.Size = New System.Drawing.Size(90, 20)
        Me.LBObjecto.TabIndex = 0
        Me.LBObjecto.Text = "Objecto"
        Me.LBObjecto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Parametro
        '
        Me.Parametro.BackColor = System.Drawing.Color.White
        Me.Parametro.Location = New System.Drawing.Point(114, 72)
        Me.Parametro.Name = "Parametro"
        Me.Parametro.Size = New System.Drawing.Size(430, 20)
        Me.Parametro.TabIndex = 3
        Me.Parametro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Objecto
        '
        Me.Objecto.BackColor = System.Drawing.Color.White
        Me.Objecto.Location = New System.Drawing.Point(114, 32)
        Me.Objecto.Name = "Objecto"
        Me.Objecto.Size = New System.Drawing.Size(430, 20)
        Me.Objecto.TabIndex = 1
        Me.Objecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBRegLeitura
        '
        Me.LBRegLeitura.AutoSize = True
        Me.LBRegLeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegLeitura.ForeColor = System.Drawing.Color.Brown
        Me.LBRegLeitura.Location = New System.Drawing.Point(253, 136)
        Me.LBRegLeitura.Name = "LBRegLeitura"
        Me.LBRegLeitura.Size = New System.Drawing.Size(54, 13)
        Me.LBRegLeitura.TabIndex = 9
        Me.LBRegLeitura.Text = "Registo:"
        '
        'RegLeitura
        '
        Me.RegLeitura.Location = New System.Drawing.Point(256, 152)
        Me.RegLeitura.MaxLength = 10
        Me.RegLeitura.Name = "RegLeitura"
        Me.RegLeitura.Size = New System.Drawing.Size(100, 20)
        Me.RegLeitura.TabIndex = 10
        Me.RegLeitura.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 266)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 266)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 266)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 266)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'RegLeituras
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(584, 298)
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
        Me.Name = "RegLeituras"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Leitura"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBRegLeitura As System.Windows.Forms.Label
    Friend WithEvents RegLeitura As System.Windows.Forms.TextBox
    Friend WithEvents Parametro As System.Windows.Forms.Label
    Friend WithEvents Objecto As System.Windows.Forms.Label
    Friend WithEvents LBParametro As System.Windows.Forms.Label
    Friend WithEvents LBObjecto As System.Windows.Forms.Label
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBObservacoes As System.Windows.Forms.Label
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents LBRef As System.Windows.Forms.Label
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Friend WithEvents CodFuncionario As System.Windows.Forms.TextBox
End Class
