<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LegObjectos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LegObjectos))
        Me.GBLegenda = New System.Windows.Forms.GroupBox()
        Me.LB5 = New System.Windows.Forms.Label()
        Me.PB5 = New System.Windows.Forms.PictureBox()
        Me.LB4 = New System.Windows.Forms.Label()
        Me.PB4 = New System.Windows.Forms.PictureBox()
        Me.LB3 = New System.Windows.Forms.Label()
        Me.PB3 = New System.Windows.Forms.PictureBox()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.PB2 = New System.Windows.Forms.PictureBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.GBLegenda.SuspendLayout()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBLegenda
        '
        Me.GBLegenda.Controls.Add(Me.LB5)
        Me.GBLegenda.Controls.Add(Me.PB5)
        Me.GBLegenda.Controls.Add(Me.LB4)
        Me.GBLegenda.Controls.Add(Me.PB4)
        Me.GBLegenda.Controls.Add(Me.LB3)
        Me.GBLegenda.Controls.Add(Me.PB3)
        Me.GBLegenda.Controls.Add(Me.LB2)
        Me.GBLegenda.Controls.Add(Me.PB2)
        Me.GBLegenda.Controls.Add(Me.LB1)
        Me.GBLegenda.Controls.Add(Me.PB1)
        Me.GBLegenda.Location = New System.Drawing.Point(12, 12)
        Me.GBLegenda.Name = "GBLegenda"
        Me.GBLegenda.Size = New System.Drawing.Size(440, 230)
        Me.GBLegenda.TabIndex = 0
        Me.GBLegenda.TabStop = False
        '
        'LB5
        '
        Me.LB5.AutoSize = True
        Me.LB5.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB5.Location = New System.Drawing.Point(60, 186)
        Me.LB5.Name = "LB5"
        Me.LB5.Size = New System.Drawing.Size(61, 20)
        Me.LB5.TabIndex = 4
        Me.LB5.Text = "Inactivo"
        '
        'PB5
        '
        Me.PB5.Image = CType(resources.GetObject("PB5.Image"), System.Drawing.Image)
        Me.PB5.Location = New System.Drawing.Point(12, 180)
        Me.PB5.Name = "PB5"
        Me.PB5.Size = New System.Drawing.Size(32, 32)
        Me.PB5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB5.TabIndex = 8
        Me.PB5.TabStop = False
        '
        'LB4
        '
        Me.LB4.AutoSize = True
        Me.LB4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB4.Location = New System.Drawing.Point(60, 146)
        Me.LB4.Name = "LB4"
        Me.LB4.Size = New System.Drawing.Size(266, 20)
        Me.LB4.TabIndex = 3
        Me.LB4.Text = "Activo / Indisponível / Em Manutenção"
        '
        'PB4
        '
        Me.PB4.Image = CType(resources.GetObject("PB4.Image"), System.Drawing.Image)
        Me.PB4.Location = New System.Drawing.Point(12, 140)
        Me.PB4.Name = "PB4"
        Me.PB4.Size = New System.Drawing.Size(32, 32)
        Me.PB4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB4.TabIndex = 6
        Me.PB4.TabStop = False
        '
        'LB3
        '
        Me.LB3.AutoSize = True
        Me.LB3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB3.Location = New System.Drawing.Point(60, 106)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(145, 20)
        Me.LB3.TabIndex = 2
        Me.LB3.Text = "Activo / Indisponível"
        '
        'PB3
        '
        Me.PB3.Image = CType(resources.GetObject("PB3.Image"), System.Drawing.Image)
        Me.PB3.Location = New System.Drawing.Point(12, 100)
        Me.PB3.Name = "PB3"
        Me.PB3.Size = New System.Drawing.Size(32, 32)
        Me.PB3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB3.TabIndex = 4
        Me.PB3.TabStop = False
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.Location = New System.Drawing.Point(60, 66)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(256, 20)
        Me.LB2.TabIndex = 1
        Me.LB2.Text = "Activo / Disponível / Em Manutenção"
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
        Me.LB1.Size = New System.Drawing.Size(135, 20)
        Me.LB1.TabIndex = 0
        Me.LB1.Text = "Activo / Disponível"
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
        Me.Fechar.Location = New System.Drawing.Point(376, 248)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LegObjectos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(464, 281)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GBLegenda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LegObjectos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Legenda Estados"
        Me.GBLegenda.ResumeLayout(False)
        Me.GBLegenda.PerformLayout()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBLegenda As System.Windows.Forms.GroupBox
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
    Friend WithEvents LB5 As System.Windows.Forms.Label
    Friend WithEvents PB5 As System.Windows.Forms.PictureBox
    Friend WithEvents LB4 As System.Windows.Forms.Label
    Friend WithEvents PB4 As System.Windows.Forms.PictureBox
    Friend WithEvents LB3 As System.Windows.Forms.Label
    Friend WithEvents PB3 As System.Windows.Forms.PictureBox
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents PB2 As System.Windows.Forms.PictureBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
End Class
