<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RenovarPosto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RenovarPosto))
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.PnlPalavraPasse = New System.Windows.Forms.Panel
        Me.PBPalavraPasse = New System.Windows.Forms.PictureBox
        Me.PalavraPasse = New System.Windows.Forms.TextBox
        Me.PnlUtilizador = New System.Windows.Forms.Panel
        Me.PBUtilizador = New System.Windows.Forms.PictureBox
        Me.Utilizador = New System.Windows.Forms.TextBox
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.PnlPalavraPasse.SuspendLayout()
        CType(Me.PBPalavraPasse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlUtilizador.SuspendLayout()
        CType(Me.PBUtilizador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.PnlPalavraPasse)
        Me.GB1.Controls.Add(Me.PnlUtilizador)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(344, 160)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'PnlPalavraPasse
        '
        Me.PnlPalavraPasse.BackColor = System.Drawing.Color.White
        Me.PnlPalavraPasse.Controls.Add(Me.PBPalavraPasse)
        Me.PnlPalavraPasse.Controls.Add(Me.PalavraPasse)
        Me.PnlPalavraPasse.Location = New System.Drawing.Point(32, 90)
        Me.PnlPalavraPasse.Name = "PnlPalavraPasse"
        Me.PnlPalavraPasse.Size = New System.Drawing.Size(280, 40)
        Me.PnlPalavraPasse.TabIndex = 1
        '
        'PBPalavraPasse
        '
        Me.PBPalavraPasse.Image = CType(resources.GetObject("PBPalavraPasse.Image"), System.Drawing.Image)
        Me.PBPalavraPasse.Location = New System.Drawing.Point(10, 4)
        Me.PBPalavraPasse.Name = "PBPalavraPasse"
        Me.PBPalavraPasse.Size = New System.Drawing.Size(32, 32)
        Me.PBPalavraPasse.TabIndex = 8
        Me.PBPalavraPasse.TabStop = False
        '
        'PalavraPasse
        '
        Me.PalavraPasse.BackColor = System.Drawing.Color.White
        Me.PalavraPasse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PalavraPasse.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.PalavraPasse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PalavraPasse.Location = New System.Drawing.Point(66, 11)
        Me.PalavraPasse.MaxLength = 30
        Me.PalavraPasse.Name = "PalavraPasse"
        Me.PalavraPasse.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.PalavraPasse.ShortcutsEnabled = False
        Me.PalavraPasse.Size = New System.Drawing.Size(200, 17)
        Me.PalavraPasse.TabIndex = 0
        '
        'PnlUtilizador
        '
        Me.PnlUtilizador.BackColor = System.Drawing.Color.White
        Me.PnlUtilizador.Controls.Add(Me.PBUtilizador)
        Me.PnlUtilizador.Controls.Add(Me.Utilizador)
        Me.PnlUtilizador.Location = New System.Drawing.Point(32, 30)
        Me.PnlUtilizador.Name = "PnlUtilizador"
        Me.PnlUtilizador.Size = New System.Drawing.Size(280, 40)
        Me.PnlUtilizador.TabIndex = 0
        '
        'PBUtilizador
        '
        Me.PBUtilizador.Image = CType(resources.GetObject("PBUtilizador.Image"), System.Drawing.Image)
        Me.PBUtilizador.Location = New System.Drawing.Point(10, 4)
        Me.PBUtilizador.Name = "PBUtilizador"
        Me.PBUtilizador.Size = New System.Drawing.Size(32, 32)
        Me.PBUtilizador.TabIndex = 0
        Me.PBUtilizador.TabStop = False
        '
        'Utilizador
        '
        Me.Utilizador.BackColor = System.Drawing.Color.White
        Me.Utilizador.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Utilizador.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Utilizador.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Utilizador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Utilizador.Location = New System.Drawing.Point(66, 10)
        Me.Utilizador.MaxLength = 15
        Me.Utilizador.Name = "Utilizador"
        Me.Utilizador.ReadOnly = True
        Me.Utilizador.ShortcutsEnabled = False
        Me.Utilizador.Size = New System.Drawing.Size(200, 20)
        Me.Utilizador.TabIndex = 0
        Me.Utilizador.TabStop = False
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(166, 176)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(90, 30)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancelar.Location = New System.Drawing.Point(262, 176)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(90, 30)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'RenovarPosto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(364, 216)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RenovarPosto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Renovar Posto"
        Me.GB1.ResumeLayout(False)
        Me.PnlPalavraPasse.ResumeLayout(False)
        Me.PnlPalavraPasse.PerformLayout()
        CType(Me.PBPalavraPasse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlUtilizador.ResumeLayout(False)
        Me.PnlUtilizador.PerformLayout()
        CType(Me.PBUtilizador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlPalavraPasse As System.Windows.Forms.Panel
    Friend WithEvents PBPalavraPasse As System.Windows.Forms.PictureBox
    Friend WithEvents PalavraPasse As System.Windows.Forms.TextBox
    Friend WithEvents PnlUtilizador As System.Windows.Forms.Panel
    Friend WithEvents PBUtilizador As System.Windows.Forms.PictureBox
    Public WithEvents Utilizador As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
End Class
