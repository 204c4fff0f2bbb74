<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegTipoProjecto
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
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.OPOTAgrupar = New System.Windows.Forms.RadioButton
        Me.OPOTGerir = New System.Windows.Forms.RadioButton
        Me.OPOTCriar = New System.Windows.Forms.RadioButton
        Me.TipoTrabalho = New System.Windows.Forms.Button
        Me.CodTipoTrabalho = New System.Windows.Forms.TextBox
        Me.DscTipoProjecto = New System.Windows.Forms.TextBox
        Me.LBDscTipoProjecto = New System.Windows.Forms.Label
        Me.CodTipoProjecto = New System.Windows.Forms.TextBox
        Me.LBCodTipoProjecto = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.Aplicar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.OPOTAgrupar)
        Me.GB1.Controls.Add(Me.OPOTGerir)
        Me.GB1.Controls.Add(Me.OPOTCriar)
        Me.GB1.Controls.Add(Me.TipoTrabalho)
        Me.GB1.Controls.Add(Me.CodTipoTrabalho)
        Me.GB1.Controls.Add(Me.DscTipoProjecto)
        Me.GB1.Controls.Add(Me.LBDscTipoProjecto)
        Me.GB1.Controls.Add(Me.CodTipoProjecto)
        Me.GB1.Controls.Add(Me.LBCodTipoProjecto)
        Me.GB1.Location = New System.Drawing.Point(12, 12)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(410, 180)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'OPOTAgrupar
        '
        Me.OPOTAgrupar.AutoSize = True
        Me.OPOTAgrupar.Location = New System.Drawing.Point(118, 150)
        Me.OPOTAgrupar.Name = "OPOTAgrupar"
        Me.OPOTAgrupar.Size = New System.Drawing.Size(144, 17)
        Me.OPOTAgrupar.TabIndex = 8
        Me.OPOTAgrupar.TabStop = True
        Me.OPOTAgrupar.Text = "Agrupar Ordens Trabalho"
        Me.OPOTAgrupar.UseVisualStyleBackColor = True
        '
        'OPOTGerir
        '
        Me.OPOTGerir.AutoSize = True
        Me.OPOTGerir.Location = New System.Drawing.Point(118, 125)
        Me.OPOTGerir.Name = "OPOTGerir"
        Me.OPOTGerir.Size = New System.Drawing.Size(129, 17)
        Me.OPOTGerir.TabIndex = 7
        Me.OPOTGerir.TabStop = True
        Me.OPOTGerir.Text = "Gerir Ordens Trabalho"
        Me.OPOTGerir.UseVisualStyleBackColor = True
        '
        'OPOTCriar
        '
        Me.OPOTCriar.AutoSize = True
        Me.OPOTCriar.Location = New System.Drawing.Point(118, 100)
        Me.OPOTCriar.Name = "OPOTCriar"
        Me.OPOTCriar.Size = New System.Drawing.Size(162, 17)
        Me.OPOTCriar.TabIndex = 6
        Me.OPOTCriar.TabStop = True
        Me.OPOTCriar.Text = "Criar Novas Ordens Trabalho"
        Me.OPOTCriar.UseVisualStyleBackColor = True
        '
        'TipoTrabalho
        '
        Me.TipoTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipoTrabalho.ForeColor = System.Drawing.Color.Brown
        Me.TipoTrabalho.Location = New System.Drawing.Point(18, 65)
        Me.TipoTrabalho.Name = "TipoTrabalho"
        Me.TipoTrabalho.Size = New System.Drawing.Size(90, 23)
        Me.TipoTrabalho.TabIndex = 4
        Me.TipoTrabalho.Text = "Tipo Trab."
        Me.TipoTrabalho.UseVisualStyleBackColor = True
        '
        'CodTipoTrabalho
        '
        Me.CodTipoTrabalho.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoTrabalho.Location = New System.Drawing.Point(118, 67)
        Me.CodTipoTrabalho.MaxLength = 3
        Me.CodTipoTrabalho.Name = "CodTipoTrabalho"
        Me.CodTipoTrabalho.Size = New System.Drawing.Size(280, 20)
        Me.CodTipoTrabalho.TabIndex = 5
        '
        'DscTipoProjecto
        '
        Me.DscTipoProjecto.Location = New System.Drawing.Point(118, 32)
        Me.DscTipoProjecto.MaxLength = 50
        Me.DscTipoProjecto.Name = "DscTipoProjecto"
        Me.DscTipoProjecto.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DscTipoProjecto.Size = New System.Drawing.Size(280, 20)
        Me.DscTipoProjecto.TabIndex = 3
        '
        'LBDscTipoProjecto
        '
        Me.LBDscTipoProjecto.AutoSize = True
        Me.LBDscTipoProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscTipoProjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscTipoProjecto.Location = New System.Drawing.Point(115, 16)
        Me.LBDscTipoProjecto.Name = "LBDscTipoProjecto"
        Me.LBDscTipoProjecto.Size = New System.Drawing.Size(68, 13)
        Me.LBDscTipoProjecto.TabIndex = 2
        Me.LBDscTipoProjecto.Text = "Descrição:"
        Me.LBDscTipoProjecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodTipoProjecto
        '
        Me.CodTipoProjecto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodTipoProjecto.Location = New System.Drawing.Point(18, 32)
        Me.CodTipoProjecto.MaxLength = 5
        Me.CodTipoProjecto.Name = "CodTipoProjecto"
        Me.CodTipoProjecto.Size = New System.Drawing.Size(90, 20)
        Me.CodTipoProjecto.TabIndex = 1
        '
        'LBCodTipoProjecto
        '
        Me.LBCodTipoProjecto.AutoSize = True
        Me.LBCodTipoProjecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodTipoProjecto.ForeColor = System.Drawing.Color.Brown
        Me.LBCodTipoProjecto.Location = New System.Drawing.Point(15, 16)
        Me.LBCodTipoProjecto.Name = "LBCodTipoProjecto"
        Me.LBCodTipoProjecto.Size = New System.Drawing.Size(50, 13)
        Me.LBCodTipoProjecto.TabIndex = 0
        Me.LBCodTipoProjecto.Text = "Código:"
        Me.LBCodTipoProjecto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(185, 200)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(266, 200)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(347, 200)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'RegTipoProjecto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(434, 231)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegTipoProjecto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tipo Projecto"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents DscTipoProjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBDscTipoProjecto As System.Windows.Forms.Label
    Friend WithEvents CodTipoProjecto As System.Windows.Forms.TextBox
    Friend WithEvents LBCodTipoProjecto As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents TipoTrabalho As System.Windows.Forms.Button
    Public WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents OPOTGerir As System.Windows.Forms.RadioButton
    Friend WithEvents OPOTCriar As System.Windows.Forms.RadioButton
    Friend WithEvents OPOTAgrupar As System.Windows.Forms.RadioButton
End Class
