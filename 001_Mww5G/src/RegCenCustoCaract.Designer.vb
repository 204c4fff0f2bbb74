<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegCenCustoCaract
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegCenCustoCaract))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CBImprimir = New System.Windows.Forms.CheckBox()
        Me.NumCaracteristica = New System.Windows.Forms.Label()
        Me.LBDscCaracteristica = New System.Windows.Forms.Label()
        Me.DscCarateristica = New System.Windows.Forms.TextBox()
        Me.LBNumCaracteristica = New System.Windows.Forms.Label()
        Me.Caracteristica = New System.Windows.Forms.Button()
        Me.CodCaracteristica = New System.Windows.Forms.TextBox()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CBImprimir)
        Me.GB1.Controls.Add(Me.NumCaracteristica)
        Me.GB1.Controls.Add(Me.LBDscCaracteristica)
        Me.GB1.Controls.Add(Me.DscCarateristica)
        Me.GB1.Controls.Add(Me.LBNumCaracteristica)
        Me.GB1.Controls.Add(Me.Caracteristica)
        Me.GB1.Controls.Add(Me.CodCaracteristica)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(512, 224)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBImprimir
        '
        Me.CBImprimir.AutoSize = True
        Me.CBImprimir.Location = New System.Drawing.Point(134, 198)
        Me.CBImprimir.Name = "CBImprimir"
        Me.CBImprimir.Size = New System.Drawing.Size(102, 17)
        Me.CBImprimir.TabIndex = 6
        Me.CBImprimir.Text = "Imprimir com OT"
        Me.CBImprimir.UseVisualStyleBackColor = True
        '
        'NumCaracteristica
        '
        Me.NumCaracteristica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumCaracteristica.Location = New System.Drawing.Point(18, 72)
        Me.NumCaracteristica.Name = "NumCaracteristica"
        Me.NumCaracteristica.Size = New System.Drawing.Size(110, 20)
        Me.NumCaracteristica.TabIndex = 3
        Me.NumCaracteristica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBDscCaracteristica
        '
        Me.LBDscCaracteristica.AutoSize = True
        Me.LBDscCaracteristica.Location = New System.Drawing.Point(131, 56)
        Me.LBDscCaracteristica.Name = "LBDscCaracteristica"
        Me.LBDscCaracteristica.Size = New System.Drawing.Size(58, 13)
        Me.LBDscCaracteristica.TabIndex = 4
        Me.LBDscCaracteristica.Text = "Descrição:"
        '
        'DscCarateristica
        '
        Me.DscCarateristica.AcceptsReturn = True
        Me.DscCarateristica.Location = New System.Drawing.Point(134, 72)
        Me.DscCarateristica.MaxLength = 255
        Me.DscCarateristica.Multiline = True
        Me.DscCarateristica.Name = "DscCarateristica"
        Me.DscCarateristica.Size = New System.Drawing.Size(363, 120)
        Me.DscCarateristica.TabIndex = 5
        '
        'LBNumCaracteristica
        '
        Me.LBNumCaracteristica.AutoSize = True
        Me.LBNumCaracteristica.Location = New System.Drawing.Point(15, 56)
        Me.LBNumCaracteristica.Name = "LBNumCaracteristica"
        Me.LBNumCaracteristica.Size = New System.Drawing.Size(47, 13)
        Me.LBNumCaracteristica.TabIndex = 2
        Me.LBNumCaracteristica.Text = "Número:"
        '
        'Caracteristica
        '
        Me.Caracteristica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Caracteristica.ForeColor = System.Drawing.Color.Brown
        Me.Caracteristica.Location = New System.Drawing.Point(18, 30)
        Me.Caracteristica.Name = "Caracteristica"
        Me.Caracteristica.Size = New System.Drawing.Size(110, 23)
        Me.Caracteristica.TabIndex = 0
        Me.Caracteristica.Text = "Característica"
        Me.Caracteristica.UseVisualStyleBackColor = True
        '
        'CodCaracteristica
        '
        Me.CodCaracteristica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCaracteristica.Location = New System.Drawing.Point(134, 32)
        Me.CodCaracteristica.MaxLength = 5
        Me.CodCaracteristica.Name = "CodCaracteristica"
        Me.CodCaracteristica.Size = New System.Drawing.Size(363, 20)
        Me.CodCaracteristica.TabIndex = 1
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
        Me.Aplicar.Location = New System.Drawing.Point(447, 240)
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
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 240)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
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
        Me.OK.Location = New System.Drawing.Point(285, 240)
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
        Me.Cancelar.Location = New System.Drawing.Point(366, 240)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RegCenCustoCaract
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(532, 272)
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
        Me.Name = "RegCenCustoCaract"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Característica - Centro Custo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As GroupBox
    Friend WithEvents Caracteristica As Button
    Friend WithEvents CodCaracteristica As TextBox
    Friend WithEvents LBDscCaracteristica As Label
    Friend WithEvents DscCarateristica As TextBox
    Friend WithEvents LBNumCaracteristica As Label
    Friend WithEvents Registo As Label
    Friend WithEvents Aplicar As Button
    Friend WithEvents MoveLast As Button
    Friend WithEvents MoveFirst As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents OK As Button
    Friend WithEvents MoveNext As Button
    Friend WithEvents Cancelar As Button
    Friend WithEvents NumCaracteristica As Label
    Friend WithEvents CBImprimir As CheckBox
End Class
