<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LegOT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LegOT))
        Me.GBLegenda = New System.Windows.Forms.GroupBox()
        Me.LB3 = New System.Windows.Forms.Label()
        Me.PB3 = New System.Windows.Forms.PictureBox()
        Me.LB11 = New System.Windows.Forms.Label()
        Me.PB11 = New System.Windows.Forms.PictureBox()
        Me.LB10 = New System.Windows.Forms.Label()
        Me.PB10 = New System.Windows.Forms.PictureBox()
        Me.LB9 = New System.Windows.Forms.Label()
        Me.PB9 = New System.Windows.Forms.PictureBox()
        Me.LB6 = New System.Windows.Forms.Label()
        Me.PB6 = New System.Windows.Forms.PictureBox()
        Me.LB5 = New System.Windows.Forms.Label()
        Me.PB5 = New System.Windows.Forms.PictureBox()
        Me.LB4 = New System.Windows.Forms.Label()
        Me.PB4 = New System.Windows.Forms.PictureBox()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.PB2 = New System.Windows.Forms.PictureBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.PB7 = New System.Windows.Forms.PictureBox()
        Me.PB8 = New System.Windows.Forms.PictureBox()
        Me.LB7 = New System.Windows.Forms.Label()
        Me.LB8 = New System.Windows.Forms.Label()
        Me.GBLegenda.SuspendLayout()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBLegenda
        '
        Me.GBLegenda.Controls.Add(Me.LB8)
        Me.GBLegenda.Controls.Add(Me.LB7)
        Me.GBLegenda.Controls.Add(Me.PB8)
        Me.GBLegenda.Controls.Add(Me.PB7)
        Me.GBLegenda.Controls.Add(Me.LB3)
        Me.GBLegenda.Controls.Add(Me.PB3)
        Me.GBLegenda.Controls.Add(Me.LB11)
        Me.GBLegenda.Controls.Add(Me.PB11)
        Me.GBLegenda.Controls.Add(Me.LB10)
        Me.GBLegenda.Controls.Add(Me.PB10)
        Me.GBLegenda.Controls.Add(Me.LB9)
        Me.GBLegenda.Controls.Add(Me.PB9)
        Me.GBLegenda.Controls.Add(Me.LB6)
        Me.GBLegenda.Controls.Add(Me.PB6)
        Me.GBLegenda.Controls.Add(Me.LB5)
        Me.GBLegenda.Controls.Add(Me.PB5)
        Me.GBLegenda.Controls.Add(Me.LB4)
        Me.GBLegenda.Controls.Add(Me.PB4)
        Me.GBLegenda.Controls.Add(Me.LB2)
        Me.GBLegenda.Controls.Add(Me.PB2)
        Me.GBLegenda.Controls.Add(Me.LB1)
        Me.GBLegenda.Controls.Add(Me.PB1)
        Me.GBLegenda.Location = New System.Drawing.Point(12, 12)
        Me.GBLegenda.Name = "GBLegenda"
        Me.GBLegenda.Size = New System.Drawing.Size(440, 470)
        Me.GBLegenda.TabIndex = 0
        Me.GBLegenda.TabStop = False
        '
        'LB3
        '
        Me.LB3.AutoSize = True
        Me.LB3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB3.Location = New System.Drawing.Point(60, 106)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(207, 20)
        Me.LB3.TabIndex = 2
        Me.LB3.Text = "Programada - Prazo Aceitável"
        '
        'PB3
        '
        Me.PB3.Image = CType(resources.GetObject("PB3.Image"), System.Drawing.Image)
        Me.PB3.Location = New System.Drawing.Point(12, 100)
        Me.PB3.Name = "PB3"
        Me.PB3.Size = New System.Drawing.Size(32, 32)
        Me.PB3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB3.TabIndex = 16
        Me.PB3.TabStop = False
        '
        'LB11
        '
        Me.LB11.AutoSize = True
        Me.LB11.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB11.Location = New System.Drawing.Point(60, 426)
        Me.LB11.Name = "LB11"
        Me.LB11.Size = New System.Drawing.Size(106, 20)
        Me.LB11.TabIndex = 10
        Me.LB11.Text = "Não Realizada"
        '
        'PB11
        '
        Me.PB11.ErrorImage = Nothing
        Me.PB11.Image = CType(resources.GetObject("PB11.Image"), System.Drawing.Image)
        Me.PB11.Location = New System.Drawing.Point(12, 420)
        Me.PB11.Name = "PB11"
        Me.PB11.Size = New System.Drawing.Size(32, 32)
        Me.PB11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB11.TabIndex = 14
        Me.PB11.TabStop = False
        '
        'LB10
        '
        Me.LB10.AutoSize = True
        Me.LB10.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB10.Location = New System.Drawing.Point(60, 386)
        Me.LB10.Name = "LB10"
        Me.LB10.Size = New System.Drawing.Size(75, 20)
        Me.LB10.TabIndex = 9
        Me.LB10.Text = "Encerrada"
        '
        'PB10
        '
        Me.PB10.Image = CType(resources.GetObject("PB10.Image"), System.Drawing.Image)
        Me.PB10.Location = New System.Drawing.Point(12, 380)
        Me.PB10.Name = "PB10"
        Me.PB10.Size = New System.Drawing.Size(32, 32)
        Me.PB10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB10.TabIndex = 12
        Me.PB10.TabStop = False
        '
        'LB9
        '
        Me.LB9.AutoSize = True
        Me.LB9.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB9.Location = New System.Drawing.Point(60, 346)
        Me.LB9.Name = "LB9"
        Me.LB9.Size = New System.Drawing.Size(79, 20)
        Me.LB9.TabIndex = 8
        Me.LB9.Text = "Terminada"
        '
        'PB9
        '
        Me.PB9.Image = CType(resources.GetObject("PB9.Image"), System.Drawing.Image)
        Me.PB9.Location = New System.Drawing.Point(12, 340)
        Me.PB9.Name = "PB9"
        Me.PB9.Size = New System.Drawing.Size(32, 32)
        Me.PB9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB9.TabIndex = 10
        Me.PB9.TabStop = False
        '
        'LB6
        '
        Me.LB6.AutoSize = True
        Me.LB6.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB6.Location = New System.Drawing.Point(60, 226)
        Me.LB6.Name = "LB6"
        Me.LB6.Size = New System.Drawing.Size(155, 20)
        Me.LB6.TabIndex = 5
        Me.LB6.Text = "Em Curso - Fora Prazo"
        '
        'PB6
        '
        Me.PB6.Image = CType(resources.GetObject("PB6.Image"), System.Drawing.Image)
        Me.PB6.Location = New System.Drawing.Point(12, 220)
        Me.PB6.Name = "PB6"
        Me.PB6.Size = New System.Drawing.Size(32, 32)
        Me.PB6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB6.TabIndex = 8
        Me.PB6.TabStop = False
        '
        'LB5
        '
        Me.LB5.AutoSize = True
        Me.LB5.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB5.Location = New System.Drawing.Point(60, 186)
        Me.LB5.Name = "LB5"
        Me.LB5.Size = New System.Drawing.Size(71, 20)
        Me.LB5.TabIndex = 4
        Me.LB5.Text = "Em Curso"
        '
        'PB5
        '
        Me.PB5.Image = CType(resources.GetObject("PB5.Image"), System.Drawing.Image)
        Me.PB5.Location = New System.Drawing.Point(12, 180)
        Me.PB5.Name = "PB5"
        Me.PB5.Size = New System.Drawing.Size(32, 32)
        Me.PB5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB5.TabIndex = 6
        Me.PB5.TabStop = False
        '
        'LB4
        '
        Me.LB4.AutoSize = True
        Me.LB4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB4.Location = New System.Drawing.Point(60, 146)
        Me.LB4.Name = "LB4"
        Me.LB4.Size = New System.Drawing.Size(175, 20)
        Me.LB4.TabIndex = 3
        Me.LB4.Text = "Programada - Fora Prazo"
        '
        'PB4
        '
        Me.PB4.Image = CType(resources.GetObject("PB4.Image"), System.Drawing.Image)
        Me.PB4.Location = New System.Drawing.Point(12, 140)
        Me.PB4.Name = "PB4"
        Me.PB4.Size = New System.Drawing.Size(32, 32)
        Me.PB4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB4.TabIndex = 4
        Me.PB4.TabStop = False
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.Location = New System.Drawing.Point(60, 66)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(204, 20)
        Me.LB2.TabIndex = 1
        Me.LB2.Text = "Programada - Terminar Prazo"
        '
        'PB2
        '
        Me.PB2.Image = CType(resources.GetObject("PB2.Image"), System.Drawing.Image)
        Me.PB2.Location = New System.Drawing.Point(12, 60)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(32, 32)
        Me.PB2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB2.TabIndex = 2
        Me.PB2.TabStop = False
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1.Location = New System.Drawing.Point(60, 26)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(192, 20)
        Me.LB1.TabIndex = 0
        Me.LB1.Text = "Programada - Dentro Prazo"
        '
        'PB1
        '
        Me.PB1.Image = CType(resources.GetObject("PB1.Image"), System.Drawing.Image)
        Me.PB1.Location = New System.Drawing.Point(12, 20)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(32, 32)
        Me.PB1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB1.TabIndex = 0
        Me.PB1.TabStop = False
        '
        'Fechar
        '
        Me.Fechar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fechar.Location = New System.Drawing.Point(377, 488)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'PB7
        '
        Me.PB7.Image = CType(resources.GetObject("PB7.Image"), System.Drawing.Image)
        Me.PB7.Location = New System.Drawing.Point(12, 260)
        Me.PB7.Name = "PB7"
        Me.PB7.Size = New System.Drawing.Size(32, 32)
        Me.PB7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB7.TabIndex = 17
        Me.PB7.TabStop = False
        '
        'PB8
        '
        Me.PB8.Image = CType(resources.GetObject("PB8.Image"), System.Drawing.Image)
        Me.PB8.Location = New System.Drawing.Point(12, 300)
        Me.PB8.Name = "PB8"
        Me.PB8.Size = New System.Drawing.Size(32, 32)
        Me.PB8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB8.TabIndex = 18
        Me.PB8.TabStop = False
        '
        'LB7
        '
        Me.LB7.AutoSize = True
        Me.LB7.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB7.Location = New System.Drawing.Point(60, 266)
        Me.LB7.Name = "LB7"
        Me.LB7.Size = New System.Drawing.Size(77, 20)
        Me.LB7.TabIndex = 6
        Me.LB7.Text = "Executada"
        '
        'LB8
        '
        Me.LB8.AutoSize = True
        Me.LB8.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB8.Location = New System.Drawing.Point(60, 306)
        Me.LB8.Name = "LB8"
        Me.LB8.Size = New System.Drawing.Size(74, 20)
        Me.LB8.TabIndex = 7
        Me.LB8.Text = "Aprovada"
        '
        'LegOT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(464, 521)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GBLegenda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LegOT"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Legenda Estados"
        Me.GBLegenda.ResumeLayout(False)
        Me.GBLegenda.PerformLayout()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBLegenda As System.Windows.Forms.GroupBox
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
    Friend WithEvents LB6 As System.Windows.Forms.Label
    Friend WithEvents PB6 As System.Windows.Forms.PictureBox
    Friend WithEvents LB5 As System.Windows.Forms.Label
    Friend WithEvents PB5 As System.Windows.Forms.PictureBox
    Friend WithEvents LB4 As System.Windows.Forms.Label
    Friend WithEvents PB4 As System.Windows.Forms.PictureBox
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents PB2 As System.Windows.Forms.PictureBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents LB11 As System.Windows.Forms.Label
    Friend WithEvents PB11 As System.Windows.Forms.PictureBox
    Friend WithEvents LB10 As System.Windows.Forms.Label
    Friend WithEvents PB10 As System.Windows.Forms.PictureBox
    Friend WithEvents LB9 As System.Windows.Forms.Label
    Friend WithEvents PB9 As System.Windows.Forms.PictureBox
    Friend WithEvents LB3 As System.Windows.Forms.Label
    Friend WithEvents PB3 As System.Windows.Forms.PictureBox
    Friend WithEvents LB8 As System.Windows.Forms.Label
    Friend WithEvents LB7 As System.Windows.Forms.Label
    Friend WithEvents PB8 As System.Windows.Forms.PictureBox
    Friend WithEvents PB7 As System.Windows.Forms.PictureBox
End Class
