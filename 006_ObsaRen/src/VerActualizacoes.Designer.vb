<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerActualizacoes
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
        Me.LBVerActual = New System.Windows.Forms.Label()
        Me.PBProduto = New System.Windows.Forms.PictureBox()
        Me.LBServidor = New System.Windows.Forms.Label()
        Me.LnkInstalar = New System.Windows.Forms.LinkLabel()
        Me.LnkDonwloadCenter = New System.Windows.Forms.LinkLabel()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.PBProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBVerActual
        '
        Me.LBVerActual.AutoSize = True
        Me.LBVerActual.Location = New System.Drawing.Point(16, 16)
        Me.LBVerActual.Name = "LBVerActual"
        Me.LBVerActual.Size = New System.Drawing.Size(76, 13)
        Me.LBVerActual.TabIndex = 0
        Me.LBVerActual.Text = "Versão Actual:"
        '
        'PBProduto
        '
        Me.PBProduto.Location = New System.Drawing.Point(472, 8)
        Me.PBProduto.Name = "PBProduto"
        Me.PBProduto.Size = New System.Drawing.Size(32, 32)
        Me.PBProduto.TabIndex = 1
        Me.PBProduto.TabStop = False
        '
        'LBServidor
        '
        Me.LBServidor.AutoSize = True
        Me.LBServidor.Location = New System.Drawing.Point(16, 41)
        Me.LBServidor.Name = "LBServidor"
        Me.LBServidor.Size = New System.Drawing.Size(93, 13)
        Me.LBServidor.TabIndex = 1
        Me.LBServidor.Text = "Servidor Empresa:"
        '
        'LnkInstalar
        '
        Me.LnkInstalar.AutoSize = True
        Me.LnkInstalar.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LnkInstalar.Location = New System.Drawing.Point(150, 41)
        Me.LnkInstalar.Name = "LnkInstalar"
        Me.LnkInstalar.Size = New System.Drawing.Size(41, 13)
        Me.LnkInstalar.TabIndex = 2
        Me.LnkInstalar.TabStop = True
        Me.LnkInstalar.Text = "Instalar"
        '
        'LnkDonwloadCenter
        '
        Me.LnkDonwloadCenter.AutoSize = True
        Me.LnkDonwloadCenter.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LnkDonwloadCenter.Location = New System.Drawing.Point(16, 66)
        Me.LnkDonwloadCenter.Name = "LnkDonwloadCenter"
        Me.LnkDonwloadCenter.Size = New System.Drawing.Size(176, 13)
        Me.LnkDonwloadCenter.TabIndex = 3
        Me.LnkDonwloadCenter.TabStop = True
        Me.LnkDonwloadCenter.Text = "Visitar InnWinWin Download Center"
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.Location = New System.Drawing.Point(429, 106)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.LBVerActual)
        Me.Panel1.Controls.Add(Me.LBServidor)
        Me.Panel1.Controls.Add(Me.PBProduto)
        Me.Panel1.Controls.Add(Me.LnkDonwloadCenter)
        Me.Panel1.Controls.Add(Me.LnkInstalar)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(518, 98)
        Me.Panel1.TabIndex = 0
        '
        'VerActualizacoes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(516, 138)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VerActualizacoes"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Verificar Actualizações"
        CType(Me.PBProduto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBVerActual As System.Windows.Forms.Label
    Friend WithEvents PBProduto As System.Windows.Forms.PictureBox
    Friend WithEvents LBServidor As System.Windows.Forms.Label
    Friend WithEvents LnkInstalar As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkDonwloadCenter As System.Windows.Forms.LinkLabel
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
