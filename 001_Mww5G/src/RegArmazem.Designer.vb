<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegArmazem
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
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Moeda = New System.Windows.Forms.Button()
        Me.CodMoeda = New System.Windows.Forms.TextBox()
        Me.DscArmazem = New System.Windows.Forms.TextBox()
        Me.LBDscArmazem = New System.Windows.Forms.Label()
        Me.CodArmazem = New System.Windows.Forms.TextBox()
        Me.LBCodArmazem = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.CBInactivo = New System.Windows.Forms.CheckBox()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CBInactivo)
        Me.GB1.Controls.Add(Me.Moeda)
        Me.GB1.Controls.Add(Me.CodMoeda)
        Me.GB1.Controls.Add(Me.DscArmazem)
        Me.GB1.Controls.Add(Me.LBDscArmazem)
        Me.GB1.Controls.Add(Me.CodArmazem)
        Me.GB1.Controls.Add(Me.LBCodArmazem)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(462, 128)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Moeda
        '
        Me.Moeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Moeda.ForeColor = System.Drawing.Color.Brown
        Me.Moeda.Location = New System.Drawing.Point(17, 65)
        Me.Moeda.Name = "Moeda"
        Me.Moeda.Size = New System.Drawing.Size(90, 23)
        Me.Moeda.TabIndex = 4
        Me.Moeda.Text = "Moeda"
        Me.Moeda.UseVisualStyleBackColor = True
        '
        'CodMoeda
        '
        Me.CodMoeda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodMoeda.Location = New System.Drawing.Point(120, 67)
        Me.CodMoeda.MaxLength = 3
        Me.CodMoeda.Name = "CodMoeda"
        Me.CodMoeda.Size = New System.Drawing.Size(330, 20)
        Me.CodMoeda.TabIndex = 5
        '
        'DscArmazem
        '
        Me.DscArmazem.Location = New System.Drawing.Point(120, 32)
        Me.DscArmazem.MaxLength = 30
        Me.DscArmazem.Name = "DscArmazem"
        Me.DscArmazem.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DscArmazem.Size = New System.Drawing.Size(330, 20)
        Me.DscArmazem.TabIndex = 3
        '
        'LBDscArmazem
        '
        Me.LBDscArmazem.AutoSize = True
        Me.LBDscArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscArmazem.ForeColor = System.Drawing.Color.Brown
        Me.LBDscArmazem.Location = New System.Drawing.Point(117, 16)
        Me.LBDscArmazem.Name = "LBDscArmazem"
        Me.LBDscArmazem.Size = New System.Drawing.Size(68, 13)
        Me.LBDscArmazem.TabIndex = 2
        Me.LBDscArmazem.Text = "Descrição:"
        Me.LBDscArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodArmazem
        '
        Me.CodArmazem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArmazem.Location = New System.Drawing.Point(18, 32)
        Me.CodArmazem.MaxLength = 4
        Me.CodArmazem.Name = "CodArmazem"
        Me.CodArmazem.Size = New System.Drawing.Size(90, 20)
        Me.CodArmazem.TabIndex = 1
        '
        'LBCodArmazem
        '
        Me.LBCodArmazem.AutoSize = True
        Me.LBCodArmazem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodArmazem.ForeColor = System.Drawing.Color.Brown
        Me.LBCodArmazem.Location = New System.Drawing.Point(15, 16)
        Me.LBCodArmazem.Name = "LBCodArmazem"
        Me.LBCodArmazem.Size = New System.Drawing.Size(50, 13)
        Me.LBCodArmazem.TabIndex = 0
        Me.LBCodArmazem.Text = "Código:"
        Me.LBCodArmazem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(235, 144)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(316, 144)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(397, 144)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'CBInactivo
        '
        Me.CBInactivo.AutoSize = True
        Me.CBInactivo.Location = New System.Drawing.Point(120, 97)
        Me.CBInactivo.Name = "CBInactivo"
        Me.CBInactivo.Size = New System.Drawing.Size(64, 17)
        Me.CBInactivo.TabIndex = 6
        Me.CBInactivo.Text = "Inactivo"
        Me.CBInactivo.UseVisualStyleBackColor = True
        '
        'RegArmazem
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(484, 177)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegArmazem"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RegArmazem"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DscArmazem As System.Windows.Forms.TextBox
    Friend WithEvents LBDscArmazem As System.Windows.Forms.Label
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents LBCodArmazem As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Moeda As System.Windows.Forms.Button
    Friend WithEvents CodMoeda As System.Windows.Forms.TextBox
    Friend WithEvents CBInactivo As System.Windows.Forms.CheckBox
End Class
