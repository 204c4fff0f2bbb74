<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegMoeda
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
        Me.LBVlrMoeda = New System.Windows.Forms.Label()
        Me.VlrMoeda = New System.Windows.Forms.TextBox()
        Me.DscMoeda = New System.Windows.Forms.TextBox()
        Me.LBDscMoeda = New System.Windows.Forms.Label()
        Me.CodMoeda = New System.Windows.Forms.TextBox()
        Me.LBCodMoeda = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBVlrMoeda)
        Me.GB1.Controls.Add(Me.VlrMoeda)
        Me.GB1.Controls.Add(Me.DscMoeda)
        Me.GB1.Controls.Add(Me.LBDscMoeda)
        Me.GB1.Controls.Add(Me.CodMoeda)
        Me.GB1.Controls.Add(Me.LBCodMoeda)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(482, 72)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBVlrMoeda
        '
        Me.LBVlrMoeda.AutoSize = True
        Me.LBVlrMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVlrMoeda.ForeColor = System.Drawing.Color.Brown
        Me.LBVlrMoeda.Location = New System.Drawing.Point(355, 16)
        Me.LBVlrMoeda.Name = "LBVlrMoeda"
        Me.LBVlrMoeda.Size = New System.Drawing.Size(52, 13)
        Me.LBVlrMoeda.TabIndex = 4
        Me.LBVlrMoeda.Text = "Câmbio:"
        Me.LBVlrMoeda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VlrMoeda
        '
        Me.VlrMoeda.Location = New System.Drawing.Point(358, 32)
        Me.VlrMoeda.MaxLength = 9
        Me.VlrMoeda.Name = "VlrMoeda"
        Me.VlrMoeda.Size = New System.Drawing.Size(110, 20)
        Me.VlrMoeda.TabIndex = 5
        Me.VlrMoeda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DscMoeda
        '
        Me.DscMoeda.Location = New System.Drawing.Point(98, 32)
        Me.DscMoeda.MaxLength = 30
        Me.DscMoeda.Name = "DscMoeda"
        Me.DscMoeda.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DscMoeda.Size = New System.Drawing.Size(250, 20)
        Me.DscMoeda.TabIndex = 3
        '
        'LBDscMoeda
        '
        Me.LBDscMoeda.AutoSize = True
        Me.LBDscMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscMoeda.ForeColor = System.Drawing.Color.Brown
        Me.LBDscMoeda.Location = New System.Drawing.Point(95, 16)
        Me.LBDscMoeda.Name = "LBDscMoeda"
        Me.LBDscMoeda.Size = New System.Drawing.Size(68, 13)
        Me.LBDscMoeda.TabIndex = 2
        Me.LBDscMoeda.Text = "Descrição:"
        Me.LBDscMoeda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodMoeda
        '
        Me.CodMoeda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodMoeda.Location = New System.Drawing.Point(18, 32)
        Me.CodMoeda.MaxLength = 3
        Me.CodMoeda.Name = "CodMoeda"
        Me.CodMoeda.Size = New System.Drawing.Size(70, 20)
        Me.CodMoeda.TabIndex = 1
        '
        'LBCodMoeda
        '
        Me.LBCodMoeda.AutoSize = True
        Me.LBCodMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodMoeda.ForeColor = System.Drawing.Color.Brown
        Me.LBCodMoeda.Location = New System.Drawing.Point(15, 16)
        Me.LBCodMoeda.Name = "LBCodMoeda"
        Me.LBCodMoeda.Size = New System.Drawing.Size(50, 13)
        Me.LBCodMoeda.TabIndex = 0
        Me.LBCodMoeda.Text = "Código:"
        Me.LBCodMoeda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(255, 88)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(336, 88)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(417, 88)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'RegMoeda
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(504, 120)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegMoeda"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Moeda"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DscMoeda As System.Windows.Forms.TextBox
    Friend WithEvents LBDscMoeda As System.Windows.Forms.Label
    Friend WithEvents CodMoeda As System.Windows.Forms.TextBox
    Friend WithEvents LBCodMoeda As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents LBVlrMoeda As System.Windows.Forms.Label
    Friend WithEvents VlrMoeda As System.Windows.Forms.TextBox
End Class
