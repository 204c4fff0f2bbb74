<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConsolidarArtigo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConsolidarArtigo))
        Me.LVErro = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBErro = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Detalhes = New System.Windows.Forms.Button()
        Me.LBRegistos = New System.Windows.Forms.Label()
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LVErro
        '
        Me.LVErro.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVErro.FullRowSelect = True
        Me.LVErro.HideSelection = False
        Me.LVErro.Location = New System.Drawing.Point(12, 130)
        Me.LVErro.MultiSelect = False
        Me.LVErro.Name = "LVErro"
        Me.LVErro.ShowItemToolTips = True
        Me.LVErro.Size = New System.Drawing.Size(780, 300)
        Me.LVErro.SmallImageList = Me.ImageList
        Me.LVErro.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVErro.TabIndex = 4
        Me.LVErro.UseCompatibleStateImageBehavior = False
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBErro
        '
        Me.LBErro.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBErro.Location = New System.Drawing.Point(70, 16)
        Me.LBErro.Name = "LBErro"
        Me.LBErro.Size = New System.Drawing.Size(722, 70)
        Me.LBErro.TabIndex = 0
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(700, 96)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(92, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Detalhes
        '
        Me.Detalhes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Detalhes.ImageIndex = 0
        Me.Detalhes.Location = New System.Drawing.Point(12, 96)
        Me.Detalhes.Name = "Detalhes"
        Me.Detalhes.Size = New System.Drawing.Size(92, 23)
        Me.Detalhes.TabIndex = 1
        Me.Detalhes.Text = "Detalhes"
        Me.Detalhes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Detalhes.UseVisualStyleBackColor = True
        '
        'LBRegistos
        '
        Me.LBRegistos.AutoSize = True
        Me.LBRegistos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegistos.Location = New System.Drawing.Point(120, 98)
        Me.LBRegistos.Name = "LBRegistos"
        Me.LBRegistos.Size = New System.Drawing.Size(71, 17)
        Me.LBRegistos.TabIndex = 2
        Me.LBRegistos.Text = "LBRegistos"
        '
        'PBImagem
        '
        Me.PBImagem.Image = CType(resources.GetObject("PBImagem.Image"), System.Drawing.Image)
        Me.PBImagem.Location = New System.Drawing.Point(12, 26)
        Me.PBImagem.Name = "PBImagem"
        Me.PBImagem.Size = New System.Drawing.Size(48, 48)
        Me.PBImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBImagem.TabIndex = 0
        Me.PBImagem.TabStop = False
        '
        'ConsolidarArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(804, 445)
        Me.Controls.Add(Me.LBRegistos)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Detalhes)
        Me.Controls.Add(Me.LBErro)
        Me.Controls.Add(Me.LVErro)
        Me.Controls.Add(Me.PBImagem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConsolidarArtigo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Movimentos Artigo"
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents LVErro As WindowsControl.ListViewMWW
    Friend WithEvents LBErro As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Detalhes As System.Windows.Forms.Button
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents LBRegistos As System.Windows.Forms.Label
End Class
