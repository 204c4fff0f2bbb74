<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AltPalavraPasse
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AltPalavraPasse))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.PnlPalavraPasseConfNova = New System.Windows.Forms.Panel()
        Me.PBPalavraPasseConfNova = New System.Windows.Forms.PictureBox()
        Me.PalavraPasseConfNova = New System.Windows.Forms.TextBox()
        Me.PnlPalavraPasseNova = New System.Windows.Forms.Panel()
        Me.PBPalavraPasseNova = New System.Windows.Forms.PictureBox()
        Me.PalavraPasseNova = New System.Windows.Forms.TextBox()
        Me.PnlPalavraPasseAntiga = New System.Windows.Forms.Panel()
        Me.PBPalavraPasseAntiga = New System.Windows.Forms.PictureBox()
        Me.PalavraPasseAntiga = New System.Windows.Forms.TextBox()
        Me.PnlUtilizador = New System.Windows.Forms.Panel()
        Me.PBUtilizador = New System.Windows.Forms.PictureBox()
        Me.Utilizador = New System.Windows.Forms.TextBox()
        Me.LBComplexidade = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.PnlPalavraPasseConfNova.SuspendLayout()
        CType(Me.PBPalavraPasseConfNova, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlPalavraPasseNova.SuspendLayout()
        CType(Me.PBPalavraPasseNova, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlPalavraPasseAntiga.SuspendLayout()
        CType(Me.PBPalavraPasseAntiga, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlUtilizador.SuspendLayout()
        CType(Me.PBUtilizador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.PnlPalavraPasseConfNova)
        Me.GB1.Controls.Add(Me.PnlPalavraPasseNova)
        Me.GB1.Controls.Add(Me.PnlPalavraPasseAntiga)
        Me.GB1.Controls.Add(Me.PnlUtilizador)
        Me.GB1.Controls.Add(Me.LBComplexidade)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(344, 350)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'PnlPalavraPasseConfNova
        '
        Me.PnlPalavraPasseConfNova.BackColor = System.Drawing.Color.White
        Me.PnlPalavraPasseConfNova.Controls.Add(Me.PBPalavraPasseConfNova)
        Me.PnlPalavraPasseConfNova.Controls.Add(Me.PalavraPasseConfNova)
        Me.PnlPalavraPasseConfNova.Location = New System.Drawing.Point(32, 210)
        Me.PnlPalavraPasseConfNova.Name = "PnlPalavraPasseConfNova"
        Me.PnlPalavraPasseConfNova.Size = New System.Drawing.Size(280, 40)
        Me.PnlPalavraPasseConfNova.TabIndex = 3
        '
        'PBPalavraPasseConfNova
        '
        Me.PBPalavraPasseConfNova.Image = CType(resources.GetObject("PBPalavraPasseConfNova.Image"), System.Drawing.Image)
        Me.PBPalavraPasseConfNova.Location = New System.Drawing.Point(10, 4)
        Me.PBPalavraPasseConfNova.Name = "PBPalavraPasseConfNova"
        Me.PBPalavraPasseConfNova.Size = New System.Drawing.Size(32, 32)
        Me.PBPalavraPasseConfNova.TabIndex = 8
        Me.PBPalavraPasseConfNova.TabStop = False
        '
        'PalavraPasseConfNova
        '
        Me.PalavraPasseConfNova.BackColor = System.Drawing.Color.White
        Me.PalavraPasseConfNova.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PalavraPasseConfNova.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.PalavraPasseConfNova.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PalavraPasseConfNova.Location = New System.Drawing.Point(66, 11)
        Me.PalavraPasseConfNova.MaxLength = 30
        Me.PalavraPasseConfNova.Name = "PalavraPasseConfNova"
        Me.PalavraPasseConfNova.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.PalavraPasseConfNova.ShortcutsEnabled = False
        Me.PalavraPasseConfNova.Size = New System.Drawing.Size(200, 17)
        Me.PalavraPasseConfNova.TabIndex = 0
        '
        'PnlPalavraPasseNova
        '
        Me.PnlPalavraPasseNova.BackColor = System.Drawing.Color.White
        Me.PnlPalavraPasseNova.Controls.Add(Me.PBPalavraPasseNova)
        Me.PnlPalavraPasseNova.Controls.Add(Me.PalavraPasseNova)
        Me.PnlPalavraPasseNova.Location = New System.Drawing.Point(32, 150)
        Me.PnlPalavraPasseNova.Name = "PnlPalavraPasseNova"
        Me.PnlPalavraPasseNova.Size = New System.Drawing.Size(280, 40)
        Me.PnlPalavraPasseNova.TabIndex = 2
        '
        'PBPalavraPasseNova
        '
        Me.PBPalavraPasseNova.Image = CType(resources.GetObject("PBPalavraPasseNova.Image"), System.Drawing.Image)
        Me.PBPalavraPasseNova.Location = New System.Drawing.Point(10, 4)
        Me.PBPalavraPasseNova.Name = "PBPalavraPasseNova"
        Me.PBPalavraPasseNova.Size = New System.Drawing.Size(32, 32)
        Me.PBPalavraPasseNova.TabIndex = 8
        Me.PBPalavraPasseNova.TabStop = False
        '
        'PalavraPasseNova
        '
        Me.PalavraPasseNova.BackColor = System.Drawing.Color.White
        Me.PalavraPasseNova.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PalavraPasseNova.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.PalavraPasseNova.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PalavraPasseNova.Location = New System.Drawing.Point(66, 11)
        Me.PalavraPasseNova.MaxLength = 30
        Me.PalavraPasseNova.Name = "PalavraPasseNova"
        Me.PalavraPasseNova.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.PalavraPasseNova.ShortcutsEnabled = False
        Me.PalavraPasseNova.Size = New System.Drawing.Size(200, 17)
        Me.PalavraPasseNova.TabIndex = 0
        '
        'PnlPalavraPasseAntiga
        '
        Me.PnlPalavraPasseAntiga.BackColor = System.Drawing.Color.White
        Me.PnlPalavraPasseAntiga.Controls.Add(Me.PBPalavraPasseAntiga)
        Me.PnlPalavraPasseAntiga.Controls.Add(Me.PalavraPasseAntiga)
        Me.PnlPalavraPasseAntiga.Location = New System.Drawing.Point(32, 90)
        Me.PnlPalavraPasseAntiga.Name = "PnlPalavraPasseAntiga"
        Me.PnlPalavraPasseAntiga.Size = New System.Drawing.Size(280, 40)
        Me.PnlPalavraPasseAntiga.TabIndex = 1
        '
        'PBPalavraPasseAntiga
        '
        Me.PBPalavraPasseAntiga.Image = CType(resources.GetObject("PBPalavraPasseAntiga.Image"), System.Drawing.Image)
        Me.PBPalavraPasseAntiga.Location = New System.Drawing.Point(10, 4)
        Me.PBPalavraPasseAntiga.Name = "PBPalavraPasseAntiga"
        Me.PBPalavraPasseAntiga.Size = New System.Drawing.Size(32, 32)
        Me.PBPalavraPasseAntiga.TabIndex = 8
        Me.PBPalavraPasseAntiga.TabStop = False
        '
        'PalavraPasseAntiga
        '
        Me.PalavraPasseAntiga.BackColor = System.Drawing.Color.White
        Me.PalavraPasseAntiga.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PalavraPasseAntiga.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.PalavraPasseAntiga.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PalavraPasseAntiga.Location = New System.Drawing.Point(66, 11)
        Me.PalavraPasseAntiga.MaxLength = 30
        Me.PalavraPasseAntiga.Name = "PalavraPasseAntiga"
        Me.PalavraPasseAntiga.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.PalavraPasseAntiga.ShortcutsEnabled = False
        Me.PalavraPasseAntiga.Size = New System.Drawing.Size(200, 17)
        Me.PalavraPasseAntiga.TabIndex = 0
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
        'LBComplexidade
        '
        Me.LBComplexidade.AutoSize = True
        Me.LBComplexidade.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBComplexidade.Location = New System.Drawing.Point(29, 316)
        Me.LBComplexidade.Name = "LBComplexidade"
        Me.LBComplexidade.Size = New System.Drawing.Size(95, 17)
        Me.LBComplexidade.TabIndex = 4
        Me.LBComplexidade.Text = "Complexidade:"
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancelar.Location = New System.Drawing.Point(264, 366)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(90, 30)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(168, 366)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(90, 30)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'AltPalavraPasse
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(364, 405)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AltPalavraPasse"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alterar Palavra-Passe"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.PnlPalavraPasseConfNova.ResumeLayout(False)
        Me.PnlPalavraPasseConfNova.PerformLayout()
        CType(Me.PBPalavraPasseConfNova, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlPalavraPasseNova.ResumeLayout(False)
        Me.PnlPalavraPasseNova.PerformLayout()
        CType(Me.PBPalavraPasseNova, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlPalavraPasseAntiga.ResumeLayout(False)
        Me.PnlPalavraPasseAntiga.PerformLayout()
        CType(Me.PBPalavraPasseAntiga, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlUtilizador.ResumeLayout(False)
        Me.PnlUtilizador.PerformLayout()
        CType(Me.PBUtilizador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBComplexidade As System.Windows.Forms.Label
    Friend WithEvents PnlUtilizador As System.Windows.Forms.Panel
    Friend WithEvents PBUtilizador As System.Windows.Forms.PictureBox
    Friend WithEvents PnlPalavraPasseConfNova As System.Windows.Forms.Panel
    Friend WithEvents PBPalavraPasseConfNova As System.Windows.Forms.PictureBox
    Friend WithEvents PalavraPasseConfNova As System.Windows.Forms.TextBox
    Friend WithEvents PnlPalavraPasseNova As System.Windows.Forms.Panel
    Friend WithEvents PBPalavraPasseNova As System.Windows.Forms.PictureBox
    Friend WithEvents PalavraPasseNova As System.Windows.Forms.TextBox
    Friend WithEvents PnlPalavraPasseAntiga As System.Windows.Forms.Panel
    Friend WithEvents PBPalavraPasseAntiga As System.Windows.Forms.PictureBox
    Friend WithEvents PalavraPasseAntiga As System.Windows.Forms.TextBox
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Public WithEvents Utilizador As System.Windows.Forms.TextBox
End Class
