<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegOTMulti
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
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.LBOTSel = New System.Windows.Forms.Label()
        Me.GBInterventor = New System.Windows.Forms.GroupBox()
        Me.CBTipoInterventor = New System.Windows.Forms.CheckBox()
        Me.LimparResponsavel = New System.Windows.Forms.Label()
        Me.LimparEspecialidade = New System.Windows.Forms.Label()
        Me.Responsavel = New System.Windows.Forms.Button()
        Me.CodResponsavel = New System.Windows.Forms.TextBox()
        Me.Especialidade = New System.Windows.Forms.Button()
        Me.CodEspecialidade = New System.Windows.Forms.TextBox()
        Me.GBInterventor.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(437, 138)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 3
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(356, 138)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 2
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'LBOTSel
        '
        Me.LBOTSel.AutoSize = True
        Me.LBOTSel.Location = New System.Drawing.Point(16, 142)
        Me.LBOTSel.Name = "LBOTSel"
        Me.LBOTSel.Size = New System.Drawing.Size(0, 13)
        Me.LBOTSel.TabIndex = 1
        '
        'GBInterventor
        '
        Me.GBInterventor.Controls.Add(Me.CBTipoInterventor)
        Me.GBInterventor.Controls.Add(Me.LimparResponsavel)
        Me.GBInterventor.Controls.Add(Me.LimparEspecialidade)
        Me.GBInterventor.Controls.Add(Me.Responsavel)
        Me.GBInterventor.Controls.Add(Me.CodResponsavel)
        Me.GBInterventor.Controls.Add(Me.Especialidade)
        Me.GBInterventor.Controls.Add(Me.CodEspecialidade)
        Me.GBInterventor.Location = New System.Drawing.Point(16, 16)
        Me.GBInterventor.Name = "GBInterventor"
        Me.GBInterventor.Size = New System.Drawing.Size(500, 116)
        Me.GBInterventor.TabIndex = 0
        Me.GBInterventor.TabStop = False
        Me.GBInterventor.Text = "Interventor"
        '
        'CBTipoInterventor
        '
        Me.CBTipoInterventor.AutoSize = True
        Me.CBTipoInterventor.Location = New System.Drawing.Point(108, 22)
        Me.CBTipoInterventor.Name = "CBTipoInterventor"
        Me.CBTipoInterventor.Size = New System.Drawing.Size(15, 14)
        Me.CBTipoInterventor.TabIndex = 0
        Me.CBTipoInterventor.UseVisualStyleBackColor = True
        '
        'LimparResponsavel
        '
        Me.LimparResponsavel.AutoSize = True
        Me.LimparResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparResponsavel.Location = New System.Drawing.Point(464, 80)
        Me.LimparResponsavel.Name = "LimparResponsavel"
        Me.LimparResponsavel.Size = New System.Drawing.Size(15, 13)
        Me.LimparResponsavel.TabIndex = 6
        Me.LimparResponsavel.Text = "X"
        '
        'LimparEspecialidade
        '
        Me.LimparEspecialidade.AutoSize = True
        Me.LimparEspecialidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimparEspecialidade.Location = New System.Drawing.Point(464, 45)
        Me.LimparEspecialidade.Name = "LimparEspecialidade"
        Me.LimparEspecialidade.Size = New System.Drawing.Size(15, 13)
        Me.LimparEspecialidade.TabIndex = 3
        Me.LimparEspecialidade.Text = "X"
        '
        'Responsavel
        '
        Me.Responsavel.Location = New System.Drawing.Point(12, 75)
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(90, 23)
        Me.Responsavel.TabIndex = 4
        Me.Responsavel.Text = "Responsável"
        Me.Responsavel.UseVisualStyleBackColor = True
        '
        'CodResponsavel
        '
        Me.CodResponsavel.BackColor = System.Drawing.Color.LightGray
        Me.CodResponsavel.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodResponsavel.Location = New System.Drawing.Point(108, 77)
        Me.CodResponsavel.MaxLength = 15
        Me.CodResponsavel.Name = "CodResponsavel"
        Me.CodResponsavel.Size = New System.Drawing.Size(350, 20)
        Me.CodResponsavel.TabIndex = 5
        '
        'Especialidade
        '
        Me.Especialidade.Location = New System.Drawing.Point(12, 40)
        Me.Especialidade.Name = "Especialidade"
        Me.Especialidade.Size = New System.Drawing.Size(90, 23)
        Me.Especialidade.TabIndex = 1
        Me.Especialidade.Text = "Função"
        Me.Especialidade.UseVisualStyleBackColor = True
        '
        'CodEspecialidade
        '
        Me.CodEspecialidade.BackColor = System.Drawing.Color.LightGray
        Me.CodEspecialidade.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodEspecialidade.Location = New System.Drawing.Point(108, 42)
        Me.CodEspecialidade.MaxLength = 20
        Me.CodEspecialidade.Name = "CodEspecialidade"
        Me.CodEspecialidade.Size = New System.Drawing.Size(350, 20)
        Me.CodEspecialidade.TabIndex = 2
        '
        'RegOTMulti
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(530, 171)
        Me.Controls.Add(Me.GBInterventor)
        Me.Controls.Add(Me.LBOTSel)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegOTMulti"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Múltipla Edição OTs"
        Me.GBInterventor.ResumeLayout(False)
        Me.GBInterventor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LBOTSel As System.Windows.Forms.Label
    Friend WithEvents GBInterventor As System.Windows.Forms.GroupBox
    Friend WithEvents Responsavel As System.Windows.Forms.Button
    Public WithEvents CodResponsavel As System.Windows.Forms.TextBox
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Public WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents LimparResponsavel As System.Windows.Forms.Label
    Friend WithEvents LimparEspecialidade As System.Windows.Forms.Label
    Friend WithEvents CBTipoInterventor As System.Windows.Forms.CheckBox
End Class
