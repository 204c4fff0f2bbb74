<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefPalavraPasse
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DefPalavraPasse))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.LBComplexidade = New System.Windows.Forms.Label()
        Me.PnlPalavraPasseConfNova = New System.Windows.Forms.Panel()
        Me.PBPalavraPasseConfNova = New System.Windows.Forms.PictureBox()
        Me.PalavraPasseConfNova = New System.Windows.Forms.TextBox()
        Me.PnlPalavraPasseNova = New System.Windows.Forms.Panel()
        Me.PBPalavraPasseNova = New System.Windows.Forms.PictureBox()
        Me.PalavraPasseNova = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.PnlPalavraPasseConfNova.SuspendLayout()
        CType(Me.PBPalavraPasseConfNova, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlPalavraPasseNova.SuspendLayout()
        CType(Me.PBPalavraPasseNova, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.LBComplexidade)
        Me.GB1.Controls.Add(Me.PnlPalavraPasseConfNova)
        Me.GB1.Controls.Add(Me.PnlPalavraPasseNova)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(344, 230)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'LBComplexidade
        '
        Me.LBComplexidade.AutoSize = True
        Me.LBComplexidade.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBComplexidade.Location = New System.Drawing.Point(29, 196)
        Me.LBComplexidade.Name = "LBComplexidade"
        Me.LBComplexidade.Size = New System.Drawing.Size(95, 17)
        Me.LBComplexidade.TabIndex = 2
        Me.LBComplexidade.Text = "Complexidade:"
        '
        'PnlPalavraPasseConfNova
        '
        Me.PnlPalavraPasseConfNova.BackColor = System.Drawing.Color.White
        Me.PnlPalavraPasseConfNova.Controls.Add(Me.PBPalavraPasseConfNova)
        Me.PnlPalavraPasseConfNova.Controls.Add(Me.PalavraPasseConfNova)
        Me.PnlPalavraPasseConfNova.Location = New System.Drawing.Point(32, 90)
        Me.PnlPalavraPasseConfNova.Name = "PnlPalavraPasseConfNova"
        Me.PnlPalavraPasseConfNova.Size = New System.Drawing.Size(280, 40)
        Me.PnlPalavraPasseConfNova.TabIndex = 1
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
        Me.PnlPalavraPasseNova.Location = New System.Drawing.Point(32, 30)
        Me.PnlPalavraPasseNova.Name = "PnlPalavraPasseNova"
        Me.PnlPalavraPasseNova.Size = New System.Drawing.Size(280, 40)
        Me.PnlPalavraPasseNova.TabIndex = 0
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
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(166, 246)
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
        Me.Cancelar.Location = New System.Drawing.Point(262, 246)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(90, 30)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'DefPalavraPasse
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(364, 285)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DefPalavraPasse"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definir Palavra-Passe"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.PnlPalavraPasseConfNova.ResumeLayout(False)
        Me.PnlPalavraPasseConfNova.PerformLayout()
        CType(Me.PBPalavraPasseConfNova, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlPalavraPasseNova.ResumeLayout(False)
        Me.PnlPalavraPasseNova.PerformLayout()
        CType(Me.PBPalavraPasseNova, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlPalavraPasseConfNova As System.Windows.Forms.Panel
    Friend WithEvents PBPalavraPasseConfNova As System.Windows.Forms.PictureBox
    Friend WithEvents PalavraPasseConfNova As System.Windows.Forms.TextBox
    Friend WithEvents PnlPalavraPasseNova As System.Windows.Forms.Panel
    Friend WithEvents PBPalavraPasseNova As System.Windows.Forms.PictureBox
    Friend WithEvents PalavraPasseNova As System.Windows.Forms.TextBox
    Friend WithEvents LBComplexidade As System.Windows.Forms.Label
    Friend WithEvents OK As Button
    Friend WithEvents Cancelar As Button
End Class
