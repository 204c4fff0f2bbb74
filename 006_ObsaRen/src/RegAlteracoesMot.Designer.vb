<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegAlteracoesMot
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
    Me.GB1 = New System.Windows.Forms.GroupBox
    Me.Motivo = New System.Windows.Forms.TextBox
    Me.Cancelar = New System.Windows.Forms.Button
    Me.OK = New System.Windows.Forms.Button
    Me.GB1.SuspendLayout()
    Me.SuspendLayout()
    '
    'GB1
    '
    Me.GB1.Controls.Add(Me.Motivo)
    Me.GB1.Location = New System.Drawing.Point(10, 10)
    Me.GB1.Name = "GB1"
    Me.GB1.Size = New System.Drawing.Size(662, 232)
    Me.GB1.TabIndex = 0
    Me.GB1.TabStop = False
    '
    'Motivo
    '
    Me.Motivo.AcceptsReturn = True
    Me.Motivo.AcceptsTab = True
    Me.Motivo.BackColor = System.Drawing.Color.White
    Me.Motivo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Motivo.Location = New System.Drawing.Point(18, 32)
    Me.Motivo.MaxLength = 65535
    Me.Motivo.Multiline = True
    Me.Motivo.Name = "Motivo"
    Me.Motivo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.Motivo.Size = New System.Drawing.Size(628, 180)
    Me.Motivo.TabIndex = 0
    '
    'Cancelar
    '
    Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancelar.Location = New System.Drawing.Point(597, 248)
    Me.Cancelar.Name = "Cancelar"
    Me.Cancelar.Size = New System.Drawing.Size(75, 23)
    Me.Cancelar.TabIndex = 2
    Me.Cancelar.Text = "Cancelar"
    Me.Cancelar.UseVisualStyleBackColor = True
    '
    'OK
    '
    Me.OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.OK.Location = New System.Drawing.Point(516, 248)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 1
    Me.OK.Text = "OK"
    Me.OK.UseVisualStyleBackColor = True
    '
    'RegAlteracoesMot
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Cancelar
    Me.ClientSize = New System.Drawing.Size(684, 281)
    Me.Controls.Add(Me.OK)
    Me.Controls.Add(Me.Cancelar)
    Me.Controls.Add(Me.GB1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RegAlteracoesMot"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Motivo Alteração"
    Me.GB1.ResumeLayout(False)
    Me.GB1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GB1 As System.Windows.Forms.GroupBox
  Friend WithEvents Motivo As System.Windows.Forms.TextBox
  Friend WithEvents Cancelar As System.Windows.Forms.Button
  Friend WithEvents OK As System.Windows.Forms.Button
End Class
