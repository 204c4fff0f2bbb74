<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjLimite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ObjLimite))
        Me.Fechar = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LBMsg02 = New System.Windows.Forms.Label()
        Me.LBMsg01 = New System.Windows.Forms.Label()
        Me.PBErro = New System.Windows.Forms.PictureBox()
        Me.LnkTorneLin = New System.Windows.Forms.LinkLabel()
        Me.Panel1.SuspendLayout()
        CType(Me.PBErro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.Location = New System.Drawing.Point(369, 86)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 2
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.LBMsg02)
        Me.Panel1.Controls.Add(Me.LBMsg01)
        Me.Panel1.Controls.Add(Me.PBErro)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(459, 80)
        Me.Panel1.TabIndex = 0
        '
        'LBMsg02
        '
        Me.LBMsg02.AutoSize = True
        Me.LBMsg02.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMsg02.Location = New System.Drawing.Point(72, 50)
        Me.LBMsg02.Name = "LBMsg02"
        Me.LBMsg02.Size = New System.Drawing.Size(342, 15)
        Me.LBMsg02.TabIndex = 1
        Me.LBMsg02.Text = "Por favor, entre em contacto com a Cyberen Management, Lda."
        '
        'LBMsg01
        '
        Me.LBMsg01.AutoSize = True
        Me.LBMsg01.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMsg01.Location = New System.Drawing.Point(72, 30)
        Me.LBMsg01.Name = "LBMsg01"
        Me.LBMsg01.Size = New System.Drawing.Size(269, 15)
        Me.LBMsg01.TabIndex = 0
        Me.LBMsg01.Text = "Atenção: Atingiu o limite máximo de 50 Objectos."
        '
        'PBErro
        '
        Me.PBErro.Image = CType(resources.GetObject("PBErro.Image"), System.Drawing.Image)
        Me.PBErro.Location = New System.Drawing.Point(16, 22)
        Me.PBErro.Name = "PBErro"
        Me.PBErro.Size = New System.Drawing.Size(48, 48)
        Me.PBErro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBErro.TabIndex = 4
        Me.PBErro.TabStop = False
        '
        'LnkTorneLin
        '
        Me.LnkTorneLin.AutoSize = True
        Me.LnkTorneLin.Location = New System.Drawing.Point(14, 90)
        Me.LnkTorneLin.Name = "LnkTorneLin"
        Me.LnkTorneLin.Size = New System.Drawing.Size(109, 13)
        Me.LnkTorneLin.TabIndex = 1
        Me.LnkTorneLin.TabStop = True
        Me.LnkTorneLin.Text = "www.support.example"
        '
        'ObjLimite
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(456, 116)
        Me.Controls.Add(Me.LnkTorneLin)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Fechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObjLimite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TorneLin"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PBErro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PBErro As System.Windows.Forms.PictureBox
    Friend WithEvents LBMsg02 As System.Windows.Forms.Label
    Friend WithEvents LBMsg01 As System.Windows.Forms.Label
    Friend WithEvents LnkTorneLin As System.Windows.Forms.LinkLabel
End Class
