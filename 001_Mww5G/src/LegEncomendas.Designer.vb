<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LegEncomendas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LegEncomendas))
        Me.GBLegenda = New System.Windows.Forms.GroupBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.LB7 = New System.Windows.Forms.Label()
        Me.PB7 = New System.Windows.Forms.PictureBox()
        Me.LB6 = New System.Windows.Forms.Label()
        Me.PB6 = New System.Windows.Forms.PictureBox()
        Me.LB5 = New System.Windows.Forms.Label()
        Me.PB5 = New System.Windows.Forms.PictureBox()
        Me.LB4 = New System.Windows.Forms.Label()
        Me.PB4 = New System.Windows.Forms.PictureBox()
        Me.LB3 = New System.Windows.Forms.Label()
        Me.PB3 = New System.Windows.Forms.PictureBox()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.PB2 = New System.Windows.Forms.PictureBox()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.GBLegenda.SuspendLayout()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBLegenda
        '
        Me.GBLegenda.Controls.Add(Me.LB1)
        Me.GBLegenda.Controls.Add(Me.PB1)
        Me.GBLegenda.Controls.Add(Me.LB7)
        Me.GBLegenda.Controls.Add(Me.PB7)
        Me.GBLegenda.Controls.Add(Me.LB6)
        Me.GBLegenda.Controls.Add(Me.PB6)
        Me.GBLegenda.Controls.Add(Me.LB5)
        Me.GBLegenda.Controls.Add(Me.PB5)
        Me.GBLegenda.Controls.Add(Me.LB4)
        Me.GBLegenda.Controls.Add(Me.PB4)
        Me.GBLegenda.Controls.Add(Me.LB3)
        Me.GBLegenda.Controls.Add(Me.PB3)
        Me.GBLegenda.Controls.Add(Me.LB2)
        Me.GBLegenda.Controls.Add(Me.PB2)
        Me.GBLegenda.Location = New System.Drawing.Point(12, 12)
        Me.GBLegenda.Name = "GBLegenda"
        Me.GBLegenda.Size = New System.Drawing.Size(440, 310)
        Me.GBLegenda.TabIndex = 0
        Me.GBLegenda.TabStop = False
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1.Location = New System.Drawing.Point(60, 26)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(191, 20)
        Me.LB1.TabIndex = 0
        Me.LB1.Text = "Encomenda Em Preparação"
        '
        'PB1
        '
        Me.PB1.Image = CType(resources.GetObject("PB1.Image"), System.Drawing.Image)
        Me.PB1.Location = New System.Drawing.Point(12, 20)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(32, 32)
        Me.PB1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB1.TabIndex = 12
        Me.PB1.TabStop = False
        '
        'LB7
        '
        Me.LB7.AutoSize = True
        Me.LB7.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB7.Location = New System.Drawing.Point(60, 266)
        Me.LB7.Name = "LB7"
        Me.LB7.Size = New System.Drawing.Size(146, 20)
        Me.LB7.TabIndex = 6
        Me.LB7.Text = "Encomenda Anulada"
        '
        'PB7
        '
        Me.PB7.Image = CType(resources.GetObject("PB7.Image"), System.Drawing.Image)
        Me.PB7.Location = New System.Drawing.Point(12, 260)
        Me.PB7.Name = "PB7"
        Me.PB7.Size = New System.Drawing.Size(32, 32)
        Me.PB7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB7.TabIndex = 10
        Me.PB7.TabStop = False
        '
        'LB6
        '
        Me.LB6.AutoSize = True
        Me.LB6.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB6.Location = New System.Drawing.Point(60, 226)
        Me.LB6.Name = "LB6"
        Me.LB6.Size = New System.Drawing.Size(153, 20)
        Me.LB6.TabIndex = 5
        Me.LB6.Text = "Encomenda Recebida"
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
        Me.LB5.Size = New System.Drawing.Size(242, 20)
        Me.LB5.TabIndex = 4
        Me.LB5.Text = "Encomenda Parcialmente Recebida"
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
        Me.LB4.Size = New System.Drawing.Size(281, 20)
        Me.LB4.TabIndex = 3
        Me.LB4.Text = "Encomenda Emitida - Fora Prazo Entrega"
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
        'LB3
        '
        Me.LB3.AutoSize = True
        Me.LB3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB3.Location = New System.Drawing.Point(60, 106)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(142, 20)
        Me.LB3.TabIndex = 2
        Me.LB3.Text = "Encomenda Emitida"
        '
        'PB3
        '
        Me.PB3.Image = CType(resources.GetObject("PB3.Image"), System.Drawing.Image)
        Me.PB3.Location = New System.Drawing.Point(12, 100)
        Me.PB3.Name = "PB3"
        Me.PB3.Size = New System.Drawing.Size(32, 32)
        Me.PB3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB3.TabIndex = 2
        Me.PB3.TabStop = False
        '
        'LB2
        '
        Me.LB2.AutoSize = True
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.Location = New System.Drawing.Point(60, 66)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(159, 20)
        Me.LB2.TabIndex = 1
        Me.LB2.Text = "Encomenda Preparada"
        '
        'PB2
        '
        Me.PB2.Image = CType(resources.GetObject("PB2.Image"), System.Drawing.Image)
        Me.PB2.Location = New System.Drawing.Point(12, 60)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(32, 32)
        Me.PB2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PB2.TabIndex = 0
        Me.PB2.TabStop = False
        '
        'Fechar
        '
        Me.Fechar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fechar.Location = New System.Drawing.Point(377, 328)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'LegEncomendas
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(464, 361)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GBLegenda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LegEncomendas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Legenda Estados"
        Me.GBLegenda.ResumeLayout(False)
        Me.GBLegenda.PerformLayout()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBLegenda As GroupBox
    Friend WithEvents LB2 As Label
    Friend WithEvents PB2 As PictureBox
    Friend WithEvents LB6 As Label
    Friend WithEvents PB6 As PictureBox
    Friend WithEvents LB5 As Label
    Friend WithEvents PB5 As PictureBox
    Friend WithEvents LB4 As Label
    Friend WithEvents PB4 As PictureBox
    Friend WithEvents LB3 As Label
    Friend WithEvents PB3 As PictureBox
    Friend WithEvents Fechar As Button
    Friend WithEvents LB7 As Label
    Friend WithEvents PB7 As PictureBox
    Friend WithEvents LB1 As Label
    Friend WithEvents PB1 As PictureBox
End Class
