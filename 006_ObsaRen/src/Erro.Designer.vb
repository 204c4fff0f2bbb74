<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Erro
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Erro))
        Me.PBErro = New System.Windows.Forms.PictureBox()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.Detalhes = New System.Windows.Forms.Button()
        Me.ImageListErro = New System.Windows.Forms.ImageList(Me.components)
        Me.OK = New System.Windows.Forms.Button()
        Me.CodErro = New System.Windows.Forms.TextBox()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.LBVersao = New System.Windows.Forms.Label()
        CType(Me.PBErro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBErro
        '
        Me.PBErro.Image = CType(resources.GetObject("PBErro.Image"), System.Drawing.Image)
        Me.PBErro.Location = New System.Drawing.Point(12, 24)
        Me.PBErro.Name = "PBErro"
        Me.PBErro.Size = New System.Drawing.Size(64, 64)
        Me.PBErro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBErro.TabIndex = 0
        Me.PBErro.TabStop = False
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB1.Location = New System.Drawing.Point(90, 26)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(121, 20)
        Me.LB1.TabIndex = 0
        Me.LB1.Text = "Ocorreu um Erro."
        '
        'Detalhes
        '
        Me.Detalhes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Detalhes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Detalhes.ImageKey = "Seta Abaixo.png"
        Me.Detalhes.ImageList = Me.ImageListErro
        Me.Detalhes.Location = New System.Drawing.Point(12, 110)
        Me.Detalhes.Name = "Detalhes"
        Me.Detalhes.Size = New System.Drawing.Size(92, 23)
        Me.Detalhes.TabIndex = 2
        Me.Detalhes.Text = "Detalhes"
        Me.Detalhes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Detalhes.UseVisualStyleBackColor = True
        '
        'ImageListErro
        '
        Me.ImageListErro.ImageStream = CType(resources.GetObject("ImageListErro.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListErro.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListErro.Images.SetKeyName(0, "Seta Abaixo.png")
        Me.ImageListErro.Images.SetKeyName(1, "Seta Cima.png")
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(330, 110)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(92, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'CodErro
        '
        Me.CodErro.BackColor = System.Drawing.Color.White
        Me.CodErro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodErro.Location = New System.Drawing.Point(12, 150)
        Me.CodErro.Multiline = True
        Me.CodErro.Name = "CodErro"
        Me.CodErro.ReadOnly = True
        Me.CodErro.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CodErro.Size = New System.Drawing.Size(410, 120)
        Me.CodErro.TabIndex = 4
        '
        'LB2
        '
        Me.LB2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB2.Location = New System.Drawing.Point(90, 48)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(313, 40)
        Me.LB2.TabIndex = 1
        Me.LB2.Text = "Clique em Detalhes para mais informações."
        '
        'LBVersao
        '
        Me.LBVersao.AutoSize = True
        Me.LBVersao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVersao.Location = New System.Drawing.Point(13, 276)
        Me.LBVersao.Name = "LBVersao"
        Me.LBVersao.Size = New System.Drawing.Size(54, 15)
        Me.LBVersao.TabIndex = 5
        Me.LBVersao.Text = "LBVersao"
        '
        'Erro
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(434, 301)
        Me.ControlBox = False
        Me.Controls.Add(Me.LBVersao)
        Me.Controls.Add(Me.CodErro)
        Me.Controls.Add(Me.LB2)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Detalhes)
        Me.Controls.Add(Me.LB1)
        Me.Controls.Add(Me.PBErro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Erro"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Erro"
        CType(Me.PBErro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBErro As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListErro As System.Windows.Forms.ImageList
    Public WithEvents CodErro As System.Windows.Forms.TextBox
    Friend WithEvents Detalhes As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents LBVersao As System.Windows.Forms.Label
End Class
