<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegLocalEnt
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
        Me.DscLocal = New System.Windows.Forms.TextBox()
        Me.LBDscLocal = New System.Windows.Forms.Label()
        Me.CodLocal = New System.Windows.Forms.TextBox()
        Me.LBCodLocal = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.DscLocal)
        Me.GB1.Controls.Add(Me.LBDscLocal)
        Me.GB1.Controls.Add(Me.CodLocal)
        Me.GB1.Controls.Add(Me.LBCodLocal)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(362, 152)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'DscLocal
        '
        Me.DscLocal.AcceptsReturn = True
        Me.DscLocal.AcceptsTab = True
        Me.DscLocal.Location = New System.Drawing.Point(98, 32)
        Me.DscLocal.MaxLength = 600
        Me.DscLocal.Multiline = True
        Me.DscLocal.Name = "DscLocal"
        Me.DscLocal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DscLocal.Size = New System.Drawing.Size(250, 100)
        Me.DscLocal.TabIndex = 3
        '
        'LBDscLocal
        '
        Me.LBDscLocal.AutoSize = True
        Me.LBDscLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscLocal.ForeColor = System.Drawing.Color.Brown
        Me.LBDscLocal.Location = New System.Drawing.Point(95, 16)
        Me.LBDscLocal.Name = "LBDscLocal"
        Me.LBDscLocal.Size = New System.Drawing.Size(68, 13)
        Me.LBDscLocal.TabIndex = 2
        Me.LBDscLocal.Text = "Descrição:"
        Me.LBDscLocal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodLocal
        '
        Me.CodLocal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLocal.Location = New System.Drawing.Point(18, 32)
        Me.CodLocal.MaxLength = 6
        Me.CodLocal.Name = "CodLocal"
        Me.CodLocal.Size = New System.Drawing.Size(70, 20)
        Me.CodLocal.TabIndex = 1
        '
        'LBCodLocal
        '
        Me.LBCodLocal.AutoSize = True
        Me.LBCodLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodLocal.ForeColor = System.Drawing.Color.Brown
        Me.LBCodLocal.Location = New System.Drawing.Point(15, 16)
        Me.LBCodLocal.Name = "LBCodLocal"
        Me.LBCodLocal.Size = New System.Drawing.Size(50, 13)
        Me.LBCodLocal.TabIndex = 0
        Me.LBCodLocal.Text = "Código:"
        Me.LBCodLocal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(135, 168)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(216, 168)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(297, 168)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'RegLocalEnt
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(384, 200)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegLocalEnt"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Local Entrega"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DscLocal As System.Windows.Forms.TextBox
    Friend WithEvents LBDscLocal As System.Windows.Forms.Label
    Friend WithEvents CodLocal As System.Windows.Forms.TextBox
    Friend WithEvents LBCodLocal As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
End Class
